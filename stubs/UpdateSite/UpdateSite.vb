' Stand-in for the vendor's update site, which can't be had here. It listens on 127.0.0.1 at the
' port named on its command line, and the installer reaches it as its HTTP proxy (http_proxy), so
' the installer's fixed addresses stay as they are. /updates/client/ and /updates/server/ redirect
' to a versioned setup file, which it serves from the setup file named on its command line, paced
' like a slow link so that progress shows; every other path, and a setup file that isn't there,
' gets 404.
' Usage: UpdateSite.exe <port> <setup file>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateSite
    Private Const Version As String = "1.0"

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Update site stand-in on 127.0.0.1:" & args(0) & ", serving " & args(1))
        Do
            Dim client = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(client, args(1)))
        Loop
    End Sub

    Private Sub Answer(ByVal client As TcpClient, ByVal setupFile As String)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim request = reader.ReadLine()
            While Not String.IsNullOrEmpty(reader.ReadLine())
            End While
            If request Is Nothing Then Return
            Console.WriteLine(request)
            ' Through a proxy the request names the whole address; asked directly, only the path.
            Dim path = New Uri(New Uri("http://localhost"), request.Split(" "c)(1)).AbsolutePath
            Dim setups = {"client", "server"}
            Dim kind = setups.FirstOrDefault(Function(k) path = "/updates/" & k & "/")
            Dim served = setups.FirstOrDefault(Function(k) path = "/updates/" & k & "/" & SetupName(k))
            Try
                If kind IsNot Nothing Then
                    Send(stream, "302 Found", "Location: /updates/" & kind & "/" & SetupName(kind), {})
                ElseIf served IsNot Nothing AndAlso File.Exists(setupFile) Then
                    Send(stream, "200 OK", "Content-Type: application/octet-stream", File.ReadAllBytes(setupFile))
                Else
                    Send(stream, "404 Not Found", "Content-Type: text/plain", Encoding.ASCII.GetBytes("Not found"))
                End If
            Catch ex As IOException
                ' The installer reads only the headers when it looks for the redirect, then hangs up.
            End Try
        End Using
    End Sub

    Private Function SetupName(ByVal kind As String) As String
        Return "Taltetra" & Char.ToUpper(kind(0)) & kind.Substring(1) & "Setup-" & Version & ".exe"
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal status As String, ByVal header As String, ByVal body As Byte())
        Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & header & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & "Proxy-Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        Dim piece = Math.Max(1, body.Length \ 20)
        For start = 0 To body.Length - 1 Step piece
            stream.Write(body, start, Math.Min(piece, body.Length - start))
            Threading.Thread.Sleep(50)
        Next
    End Sub
End Module

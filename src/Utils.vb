Public Class Utils

    ''' <summary>
    ''' Gets file name from a URL
    ''' </summary>
    Public Shared Function GetFileNameFromURL(ByVal URL As String) As String
        ' With no slash the whole string comes back, and a trailing slash gives an empty name.
        Return URL.Substring(URL.LastIndexOf("/") + 1)
    End Function
    ''' <summary>
    ''' Gets URL after redirects
    ''' </summary>
    Public Shared Function GetRedirectedURL(ByVal url As String) As String
        Dim ResponseURI As String
        ' Makes a real request, and ResponseUri is the address after any redirects that were
        ' followed.
        Dim myReq As System.Net.WebRequest = System.Net.HttpWebRequest.Create(url)
        Dim rsp As System.Net.WebResponse
        Try
            rsp = myReq.GetResponse
        Catch ex As System.Net.WebException
            ' A site that can't be reached gives Nothing, which Downloader.download checks for; an
            ' error page still names the address that the redirects led to.
            If ex.Response Is Nothing Then Return Nothing
            rsp = ex.Response
        End Try
        ResponseURI = rsp.ResponseUri.AbsoluteUri
        rsp.Close()
        Return ResponseURI
    End Function
    ''' <summary>
    ''' Formats a file size to One of KB, MB, GB depending on size
    ''' </summary>
    ''' <param name="Size">File size to be formatted (in bytes)</param>
    ''' <returns>The size in bytes if below 1024, otherwise in KB, MB or GB; the plain number if larger</returns>
    Public Shared Function FormatFileSize(ByVal Size As Long) As String
        Try
            Dim KB As Integer = 1024
            Dim MB As Integer = KB * KB

            'bytes
            If Size < KB Then
                Return (Size.ToString("D") & " bytes")
            End If

            'kilobytes
            Select Case (Size / KB)
                ' For example, 1536 bytes gives 1.50KB.
                Case Is < 1000
                    Return (Size / KB).ToString("N") & "KB"

                ' Sizes from 1000 to 1024 KB show below 1MB, so 1,024,000 bytes gives 0.98MB.
                Case Is < 1000000
                    Return (Size / MB).ToString("N") & "MB"

                Case Is < 10000000
                    Return (Size / MB / KB).ToString("N") & "GB"
            End Select
        Catch
        End Try
        ' From 10,000,000 KB upward, or on an error, the plain byte count is returned.
        Return Size.ToString
    End Function
End Class

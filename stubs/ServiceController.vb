' Stand-in for System.ServiceProcess.ServiceController, whose Windows service manager these
' machines lack (Mono's throws NotImplementedException). The program compiles it in place of the
' System.ServiceProcess reference when it is not built on Windows. It holds only the members that
' Downloader and the tests call: a service is Stopped until Start, and Running StartTime after it
' (at once, unless a test sets a slow service); no real service is started.
Namespace Global.System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        Running = 4
    End Enum

    Public Class TimeoutException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ServiceController
        Inherits ComponentModel.Component

        Friend Shared StartTime As TimeSpan = TimeSpan.Zero
        Private Shared ReadOnly runningFrom As New Collections.Generic.Dictionary(Of String, Date)
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                SyncLock runningFrom
                    If Not runningFrom.ContainsKey(name) Then Return ServiceControllerStatus.Stopped
                    Return If(Date.Now >= runningFrom(name), ServiceControllerStatus.Running, ServiceControllerStatus.StartPending)
                End SyncLock
            End Get
        End Property

        Public Sub Start()
            Console.WriteLine("Service " & name & " (stand-in) started")
            SyncLock runningFrom
                runningFrom(name) = Date.Now + StartTime
            End SyncLock
        End Sub

        Public Sub [Stop]()
            SyncLock runningFrom
                runningFrom.Remove(name)
            End SyncLock
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim deadline = Date.Now + timeout
            While Status <> desiredStatus
                If Date.Now > deadline Then Throw New TimeoutException("Service " & name & " did not reach " & desiredStatus.ToString())
                Threading.Thread.Sleep(100)
            End While
        End Sub
    End Class
End Namespace

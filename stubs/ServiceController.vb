' Stand-in for System.ServiceProcess.ServiceController, whose Windows service manager these
' machines lack (Mono's throws NotImplementedException). The program compiles it in place of the
' System.ServiceProcess reference when it is not built on Windows. It holds only the members that
' Downloader calls: a service is Stopped until Start sets it Running; no real service is started.
Namespace Global.System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Private Shared ReadOnly statuses As New Collections.Generic.Dictionary(Of String, ServiceControllerStatus)
        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                SyncLock statuses
                    Return If(statuses.ContainsKey(name), statuses(name), ServiceControllerStatus.Stopped)
                End SyncLock
            End Get
        End Property

        Public Sub Start()
            Console.WriteLine("Service " & name & " (stand-in) started")
            SyncLock statuses
                statuses(name) = ServiceControllerStatus.Running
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

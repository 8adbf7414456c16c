Imports System.Net
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.IO


''' <summary>
''' This is the main downloader class, it connects to the main taltetra site and downloads the client/server taltetra software, then runs the installer..
''' </summary>
Public Class Downloader
    ''' <summary>
    ''' The location of the client download
    ''' </summary>
    ''' <remarks></remarks>
    Private Const clientAddress As String = "http://www.software-vendor.example/updates/client/"
    ''' <summary>
    ''' The location of the server download
    ''' </summary>
    ''' <remarks></remarks>
    Private Const serverAddress As String = "http://www.software-vendor.example/updates/server/"
    ''' <summary>
    ''' message to be displayed in messagebox on upgrade when console window is open, informing user that console may be the reason the upgrade is failing
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TaltetraSetupRunning As String = "Please close the current Taltetra Setup process window and then click OK, to finish closing this installer."
    ''' <summary>
    ''' progress status when its finished
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Finished As String = "Finished"
    ''' <summary>
    ''' progress status when installation fails
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Failed As String = "A Part of this Install Failed, please contact Taltetra for Support."
    ''' <summary>
    ''' progress status displayed when actually installing (not during download)
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Installing As String = "Installing Taltetra Software"
    ''' <summary>
    ''' progres status when downloading
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const Downloading As String = "Downloading"
    ''' <summary>
    ''' client text to display when installing
    ''' </summary>
    ''' <remarks></remarks>
    Private Const clientStr As String = "client"
    ''' <summary>
    ''' server text to display when installing
    ''' </summary>
    ''' <remarks></remarks>
    Private Const serverStr As String = "server"
    ''' <summary>
    ''' message displayed before server starts!
    ''' </summary>
    ''' <remarks></remarks>
    Private Const WaitingForServiceStr As String = "Waiting for the Taltetra Server Service to start, please be patient as this can take up to 60 seconds"
    ''' <summary>
    ''' message displayed while server is starting
    ''' </summary>
    ''' <remarks></remarks>
    Private Const serverSetupStr As String = "Please Complete Console Management Interface Settings Window, While Taltetra finishes installing."
    ''' <summary>
    ''' message once server process is finished and before client runs
    ''' </summary>
    ''' <remarks></remarks>
    Friend Const startingInterfaceStr As String = "Starting Console Management Interface."

    ''' <summary>
    ''' One Second (I know not exact but will do as a timer counter)
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ASEC As Integer = 1000
    Public Const CLIENT As Integer = 1
    Public Const SERVER As Integer = 2
    Friend type As Integer
    Private fileName As String
    Private backEventsAdded As Boolean = False

    Friend Shared IMPEROLOCATION As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
    Friend Shared IMPEROSERVERDIRECTORY As String = "\Taltetra Solutions Ltd\Taltetra Server\"
    Private Shared ReadOnly IMPEROSERVERFILENAME As String = "TaltetraServer.exe"
    Friend Shared ReadOnly IMPEROCLIENTDIRECTORY As String = "\Taltetra Solutions Ltd\Taltetra Client\"
    Friend Shared ReadOnly IMPEROCLIENTFILENAME As String = "TaltetraConsoleShortcut.exe"

    'controls the central flow of the program, deciding when to display back to the user.
    Private Shared serverFinished As Boolean = False
    Private Shared clientFinished As Boolean = False
    'records the state of the server install
    'IF 1 IS SUCCSESS if -1 IS ERROR IF 0 started but not finished
    Private Shared serverInstalled As Integer
    Private Shared ReadOnly tempAddress As String = System.IO.Path.GetTempPath
    Private clientDownloader As Downloader
    'Raised when the background thread is completed
    Private backWorker As New BackgroundWorker
    Private form As TaltetraForm
    Private setupWebClient As System.Net.WebClient
    Private mytimer As New Timer
    Private showDownloadProgress As Boolean = True
    Public Sub New(ByRef formIn As TaltetraForm, ByVal typeIn As Integer)
        form = formIn
        type = typeIn
        'a new install run, so neither part of it has finished yet
        serverFinished = False
        clientFinished = False
        backWorker.WorkerSupportsCancellation = True
        If type = SERVER Then
            clientDownloader = New Downloader(formIn, CLIENT)
            clientDownloader.showDownloadProgress = False
            serverInstalled = 0
        Else
            serverInstalled = 1
        End If
    End Sub
    ''' <summary>
    ''' begins the download process for the taltetra sofware, retrieves versioned filename and other relevant information
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub download()
        Dim downloadURL As String

        If (type = CLIENT) Then
            downloadURL = clientAddress
        Else
            downloadURL = serverAddress
        End If
        'gets the actual installation file location from our url. Taltetra server puts the current version number in the original filename, used on the console for user convenience, which is cumbersome for automated install. 
        'results in the uniting the current file with the release version number.
        downloadURL = Utils.GetRedirectedURL(downloadURL)
        'if there is no version Url returned we don't attempt the taltetra install. THis is most likely to happen when there is no internet connectivity.
        If downloadURL = Nothing Then
            Exit Sub
        End If
        'get standard filename from the VersionURL
        fileName = Utils.GetFileNameFromURL(downloadURL)

        If showDownloadProgress Then
            form.progressText.Text = Downloading
            form.progressInstallBar.Style = ProgressBarStyle.Blocks
            form.progressInstallBar.Value = 0
            form.progressPercent.Text = "0%"
            form.showProgressInfo(True)
        End If



        If File.Exists(tempAddress & fileName) Then
            LogFile.LogMessage(type & "file exists- defere to runner", False)
            'if the file exists, defers to the runner to check the integrity of the file and run it / install it.
            downloadComplete(Nothing, Nothing)
            Exit Sub
        End If

        Try
            setupWebClient = New System.Net.WebClient
            AddHandler setupWebClient.DownloadFileCompleted, AddressOf Me.downloadComplete
            If showDownloadProgress Then
                AddHandler setupWebClient.DownloadProgressChanged, AddressOf downloadProgressChanged
            End If

            LogFile.LogMessage(type & " downloading", False)
            setupWebClient.DownloadFileAsync(New Uri(downloadURL), tempAddress & fileName)
        Catch ex As HttpListenerException
            LogFile.errorMessage(type & "Error accessing " & downloadURL & " - " & ex.Message)
        Catch ex As Exception
            LogFile.errorMessage(type & "Error accessing " & downloadURL & " - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' called when there is progress to report about the download. Checks that it should be updated and relays the information to the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub downloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        'reports 5% when 0% completed- this ensures that is is drawn
        If e.ProgressPercentage = 100 OrElse e.ProgressPercentage > form.progressInstallBar.Value + 5 Then
            LogFile.LogMessage(type & "progress=" & e.ProgressPercentage, False)
            If showDownloadProgress Then
                form.progressText.Text = "Downloading - " & Utils.FormatFileSize(e.BytesReceived) & " of " & Utils.FormatFileSize(e.TotalBytesToReceive)
                form.progressPercent.Text = e.ProgressPercentage & "%"
                form.progressInstallBar.Value = e.ProgressPercentage
            End If

        End If

    End Sub
    ''' <summary>
    ''' records the completion of the downloading and start of the background deployment
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub downloadComplete(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If (Not e Is Nothing) AndAlso (Not e.Error Is Nothing) Then
            If serverInstalled <> -1 Then
                LogFile.errorMessage(type & "ERROR installing - " & e.Error.Message)
            End If
            If showDownloadProgress Then
                form.progressText.Text = IIf(type = CLIENT, clientStr, serverStr) & Failed
                form.progressPercent.Text = "--"
                form.progressInstallBar.Value = 0
            End If

            'if possible delete the file so can be reattempted
            deleteincompleteFile(tempAddress & fileName)
            'this part has ended; a server that failed to download never fetches its client
            If type = SERVER Then serverInstalled = -1
            clientFinished = True
            checkFinished()
            Exit Sub
        End If
        LogFile.LogMessage(type & " download finished - installing", False)

        'gives time for the percentage to be updated in the form - otherwise is grey, yet this does not appear and is updated properly.
        If showDownloadProgress Then
            If type = SERVER Then
                LogFile.LogMessage(type & "ser - starting client", False)
                clientDownloader.download()
                LogFile.LogMessage(type & "ser - client finished", False)
            End If
            form.progressText.Text = Installing
            form.progressPercent.Text = String.Empty
            form.progressInstallBar.Style = ProgressBarStyle.Marquee
            form.progressInstallBar.Value = 0
        End If

        If Not backEventsAdded Then
            AddHandler backWorker.DoWork, AddressOf backgroundInstall
            'choose which installing version to start depending on the type
            If type = CLIENT Then
                AddHandler backWorker.RunWorkerCompleted, AddressOf backgroundInstallCompletedClient
            Else
                AddHandler backWorker.RunWorkerCompleted, AddressOf backgroundInstallCompletedServer
            End If
            backEventsAdded = True
        End If

        backWorker.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' when this is running the application will exit if the software is closed via the console, this greatly increases the value, as reliability of the server Port setting and therefore of the console installation.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub backgroundInstall()
        LogFile.LogMessage(type & "back install start", False)
        'loops until it is either terminated or until it has determined that the server has completed installing.
        Dim waitTime As Integer = 0

        If type = CLIENT Then


            Do

                If backWorker.CancellationPending Then
                    Exit Sub
                End If
                Select Case serverInstalled
                    Case 0
                        LogFile.LogMessage(type & "waiting", False)
                        System.Threading.Thread.Sleep(ASEC)
                    Case 1
                        LogFile.LogMessage(type & "back install success", False)
                        Exit Do
                    Case -1
                        LogFile.LogMessage(type & "back install failed", False)
                        Exit Sub
                End Select
            Loop
        End If


        If File.Exists(tempAddress & fileName) Then
            LogFile.LogMessage(type & "back installing=" & fileName, False)

            Dim Args As String
            'the folders end in \, which is doubled so that it doesn't escape the closing quote.
            If type = CLIENT Then

                'starts the client installer, based on the quiet option
                If Not showDownloadProgress Then
                    Args = "/qn APPDIR=""" & Downloader.IMPEROLOCATION & Downloader.IMPEROCLIENTDIRECTORY & "\"""
                Else
                    Args = "APPDIR=""" & Downloader.IMPEROLOCATION & Downloader.IMPEROCLIENTDIRECTORY & "\"""
                End If
            Else
                Args = "/passive APPDIR=""" & Downloader.IMPEROLOCATION & Downloader.IMPEROSERVERDIRECTORY & "\"""
            End If

            Dim installProcess As Process = Process.Start(tempAddress & fileName, Args)


            LogFile.LogMessage(type & "back waiting", False)
            'performs inteligent checking of the systems state and responds accordingly, checks every five seconds
            While Not installProcess.WaitForExit(5000)

                'will close the procces gracefully so the msi install can resume the next time.
                If backWorker.CancellationPending Then
                    Exit While
                End If
            End While
            'if users closed it probably didn't downloads properly!
            If installProcess.ExitCode <> 0 Then
                LogFile.LogMessage("server installer exitcode=" & installProcess.ExitCode, False)
                'install failed - so the user can install correctly
                serverInstalled = -1
            End If


            LogFile.LogMessage(type & "back finished", False)
        End If


    End Sub
    ''' <summary>
    ''' If server gets to this point, then we are sure that the installer exited normally, so we can unassume that it failed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub backgroundInstallCompletedServer(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        If Not e.Error Is Nothing Then
            LogFile.errorMessage("ERROR Installation Failed - " & e.Error.Message)
            form.progressText.Text = Failed
            form.progressPercent.Text = String.Empty
            form.progressInstallBar.Value = 0
            'if possible delete the file so can be reattempted
            deleteincompleteFile(tempAddress & fileName)
            serverInstalled = -1
        End If

        LogFile.LogMessage(type & "server install complete", False)
        'don't override a failure with a success!
        If serverInstalled <> -1 AndAlso System.IO.File.Exists(IMPEROLOCATION & IMPEROSERVERDIRECTORY & IMPEROSERVERFILENAME) Then

            'success
            serverInstalled = 1

            form.progressText.Text = WaitingForServiceStr
            form.progressInstallBar.Style = ProgressBarStyle.Marquee
            LogFile.LogMessage(type & "waiting for server service to start", False)
            'fresh taltetra installs do not run the server instantly.
            Dim serverController As New ServiceController("TaltetraServerSVC")
            Try
                If Not (serverController.Status = ServiceControllerStatus.Running) Then
                    serverController.Start()
                    serverController.WaitForStatus(ServiceControllerStatus.Running, New TimeSpan(0, 0, 60))
                End If
            Catch ex As System.ServiceProcess.TimeoutException
                'a service that hasn't started in the 60 seconds the message gives fails the install
                LogFile.errorMessage("ERROR Installation Failed - " & ex.Message)
                serverInstalled = -1
                serverFinished = True
                checkFinished()
                Exit Sub
            Finally
                serverController.Dispose()
            End Try

            backWorker.Dispose()
            backWorker = New BackgroundWorker
            backWorker.WorkerSupportsCancellation = True

            AddHandler backWorker.DoWork, AddressOf runServer
            AddHandler backWorker.RunWorkerCompleted, AddressOf runServerFinished

            form.progressText.Text = serverSetupStr
            LogFile.LogMessage(type & "starting server exe", False)
            backWorker.RunWorkerAsync()

        Else
            serverInstalled = -1
            serverFinished = True
            checkFinished()
        End If


    End Sub
    ''' <summary>
    ''' runs the server exe, blocks till completion and logs the exit code.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub runServer()
        Dim serverProcess As Process = Process.Start(IMPEROLOCATION & IMPEROSERVERDIRECTORY & IMPEROSERVERFILENAME)
        While Not serverProcess.WaitForExit(5000)

            'will close the procces gracefully so the msi install can resume the next time.
            If backWorker.CancellationPending Then
                Exit While
            End If
        End While
        LogFile.LogMessage("server setup exitcode=" & serverProcess.ExitCode, False)
    End Sub
    ''' <summary>
    ''' is called when the Server Exe finally completes.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub runServerFinished()
        LogFile.LogMessage("run server finished", False)
        serverFinished = True
        checkFinished()
    End Sub
    ''' <summary>
    ''' when the client is completed it should check that the server has had a chance to complete (ie should be completed - if any of this occurs or is rectifiable by the user)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub backgroundInstallCompletedClient(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        If Not e.Error Is Nothing Then
            If serverInstalled <> -1 Then
                LogFile.errorMessage(type & "ERROR installing failed - " & e.Error.Message)
            End If
            LogFile.LogMessage(type & "ERROR back install complete", False)
            form.progressText.Text = Failed
            form.progressPercent.Text = String.Empty
            'if possible delete the file so can be reattempted
            deleteincompleteFile(tempAddress & fileName)
            clientFinished = True
            checkFinished()
            Exit Sub
        End If
        LogFile.LogMessage(type & "client install complete", False)
        If showDownloadProgress Then
            form.progressText.Text = Finished
            form.progressPercent.Text = "100%"
            form.progressInstallBar.Value = 100
            form.progressInstallBar.Style = ProgressBarStyle.Blocks
        End If

        clientFinished = True
        checkFinished()
    End Sub
    'needs to be called by both the client and the server- tells the form that it has now finished and to display a message
    Private Sub checkFinished()
        If clientFinished AndAlso (serverFinished OrElse showDownloadProgress) Then
            LogFile.LogMessage("A - servercode=" & serverInstalled, False)
            form.FinishedRunning(serverInstalled = -1)
            LogFile.LogMessage("B - servercode=" & serverInstalled, False)
        End If
    End Sub
    ''' <summary>
    ''' Attempts to delete a file on a set period
    ''' </summary>
    ''' <param name="fileLocation"></param>
    ''' <remarks></remarks>
    Private Sub deleteincompleteFile(ByVal fileLocation As String)
        Dim count As Integer = 0

        While File.Exists(fileLocation)
            Try
                File.Delete(fileLocation)
                LogFile.LogMessage("Deleted=" & fileLocation, False)
            Catch ex As IO.IOException
                count += 1
                If count > 2 Then
                    LogFile.LogMessage("Deleted failed Giviing up=" & fileLocation, False)
                    Exit Sub
                End If
            End Try
        End While

    End Sub
    Friend Sub close()
        'if the server is running we alert the user to close the server window and then click ok. This hugely increases reliability of server service start (due to port) and in general reliability of client install.
        While backWorker.IsBusy
            TaltetraMessageBox.Show(TaltetraSetupRunning, Nothing, MessageBoxButtons.OK, Nothing)
            Threading.Thread.Sleep(ASEC)

        End While
        serverInstalled = -1


        If (Not clientDownloader Is Nothing) Then
            clientDownloader.close()
        End If

        If (Not setupWebClient Is Nothing) Then
            setupWebClient.CancelAsync()
            setupWebClient.Dispose()
        End If

        If Not backWorker Is Nothing Then
            backWorker.CancelAsync()
            backWorker.Dispose()
        End If

        'deletes incomplete current downloads so they aren't installed in the future.
        deleteincompleteFile(tempAddress & fileName)

    End Sub
End Class

Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Installs through the program's buttons against the stand-in update site and setup.</summary>
Public MustInherit Class InstallTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempPath ends in a directory separator, so the tests join it to a setup file name with
    ''' plain &amp; to get the path of the program's download.
    ''' </summary>
    Friend Shared ReadOnly Temp As String = Path.GetTempPath()
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Friend Shared ReadOnly Setup As String = Path.Combine(Bin, "VendorSetup.exe")
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test installs into its own empty folder,
    ''' which Dispose deletes with everything in it.
    ''' </summary>
    Friend ReadOnly InstallFolder As String = Path.Combine(Temp, "bellano-" & Guid.NewGuid().ToString("N"))
    Private site As Process

    ''' <summary>
    ''' Setup files left in Temp by an earlier test are deleted first, because a setup already there
    ''' is installed without a download (see SetupAlreadyInTempIsInstalledWithoutDownload) and would
    ''' hide the site's answers.
    ''' </summary>
    Public Sub New()
        For Each name In {"TaltetraClientSetup-1.0.exe", "TaltetraServerSetup-1.0.exe"}
            File.Delete(Temp & name)
        Next
        Directory.CreateDirectory(InstallFolder)
        ' Points the program's install root at the fresh folder; Installed expects the programs
        ' under its Taltetra Solutions Ltd subfolder.
        BellaNo.Downloader.IMPEROLOCATION = InstallFolder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' site stays Nothing in tests that never call StartSite, such as SiteDownStartsNoInstall.
        If site IsNot Nothing Then site.Kill()
        Directory.Delete(InstallFolder, True)
    End Sub

    ''' <summary>
    ''' Binding port 0 makes the system choose an unused port; the listener is stopped at once so
    ''' that the site process, or nothing at all, can take it.
    ''' </summary>
    Friend Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Starts the update site stand-in, serving setupFile, as the program's proxy.</summary>
    Friend Sub StartSite(ByVal setupFile As String)
        Dim port = FreePort()
        ' Runs UpdateSite.exe under mono with the port and the quoted setup path as its two
        ' arguments, and reads its standard output.
        site = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "UpdateSite.exe") & """ " & port & " """ & setupFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' UpdateSite prints this first line only after its listener has started, so waiting for it
        ' keeps the program's first request from reaching a closed port.
        site.StandardOutput.ReadLine()
        ' Every request the program makes through the default proxy now goes to the site, which
        ' takes the path from the full address in the request line.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
    End Sub

    Friend Function Installed(ByVal folder As String, ByVal program As String) As String
        Return Path.Combine(InstallFolder, "Taltetra Solutions Ltd", folder, program)
    End Function
End Class

''' <summary>The worker install and the download's error paths.</summary>
Public Class WorkerTests
    Inherits InstallTests

    <Fact>
    Public Sub WorkerInstallWithCustomFolderRunsToIdle()
        StartSite(Setup)
        Ui.OnMainForm(Sub(form)
                          ' With IMPEROLOCATION emptied, the folder later checked by Installed
                          ' reaches the program only through the address typed into the box.
                          BellaNo.Downloader.IMPEROLOCATION = ""
                          form.CustomRadBut.Checked = True
                          ' The handler is registered before the click because the location box is
                          ' shown modally; the form timer still ticks inside that modal loop.
                          Ui.WhenBoxShown(Sub(box)
                                              box.AddressBox.Text = InstallFolder
                                              box.NoBut.PerformClick()
                                          End Sub)
                          form.clientOnlyBut.PerformClick()
                          ' The bar is already up when the click returns, so the download goes on
                          ' while PumpUntil pumps messages.
                          Assert.True(form.progressInstallBar.Visible)
                          Ui.PumpUntil(Function() Not form.progressInstallBar.Visible)
                          Assert.Equal("Finished", form.progressText.Text)
                          Assert.True(File.Exists(Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")))
                          Assert.Equal(414, form.Height)
                      End Sub)
    End Sub

    <Fact>
    Public Sub FailedDownloadShowsFailureAndLeavesNoFile()
        ' For a setup path that does not exist, the site still redirects as usual and then answers
        ' 404 for the setup file itself.
        StartSite(Path.Combine(Temp, "no-such-setup.exe"))
        Ui.OnMainForm(Sub(form)
                          Dim errorShown = False
                          Ui.WhenBoxShown(Sub(box)
                                              errorShown = box.textArea.Text.StartsWith("Error - ")
                                              box.NoBut.PerformClick()
                                          End Sub)
                          form.clientOnlyBut.PerformClick()
                          Ui.PumpUntil(Function() form.progressText.Text.EndsWith("Install Failed, please contact Taltetra for Support."))
                          Assert.True(errorShown)
                          ' A failed download must leave nothing in Temp that a later install
                          ' would take as a ready setup.
                          Assert.False(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub SetupAlreadyInTempIsInstalledWithoutDownload()
        StartSite(Path.Combine(Temp, "no-such-setup.exe"))
        ' The site would only answer 404, so the install can succeed only from this copy; the
        ' constructor removed any old copy, so File.Copy without overwrite does not throw.
        File.Copy(Setup, Temp & "TaltetraClientSetup-1.0.exe")
        Ui.OnMainForm(Sub(form)
                          form.clientOnlyBut.PerformClick()
                          Ui.PumpUntil(Function() Not form.progressInstallBar.Visible)
                          Assert.True(File.Exists(Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")))
                      End Sub)
    End Sub

    <Fact>
    Public Sub SiteDownStartsNoInstall()
        ' Nothing listens on the free port, so the proxy connection is refused, and the test
        ' expects neither progress nor an install folder after the click.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
        Ui.OnMainForm(Sub(form)
                          form.clientOnlyBut.PerformClick()
                          Assert.False(form.progressInstallBar.Visible)
                          Assert.False(Directory.Exists(Path.Combine(InstallFolder, "Taltetra Solutions Ltd")))
                      End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWhileDownloadingLeavesNoPartialFile()
        StartSite(Setup)
        Ui.OnMainForm(Sub(form)
                          form.clientOnlyBut.PerformClick()
                          ' The site writes the body in pieces of body.Length \ 20 bytes (at least
                          ' 1), 50 ms apart; for example, a 100000-byte setup goes out as 20
                          ' writes of 5000 bytes over about a second, so the form can be closed
                          ' mid-download.
                          Ui.PumpUntil(Function() form.progressText.Text.StartsWith("Downloading - "))
                          Assert.True(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                          form.Close()
                          Dim downloadOver = Date.Now.AddSeconds(2)
                          ' Pumps for two seconds, longer than that paced transfer, before
                          ' checking that closing removed the partial file and started no install.
                          Ui.PumpUntil(Function() Date.Now > downloadOver)
                          Assert.False(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                          Assert.False(Directory.Exists(Path.Combine(InstallFolder, "Taltetra Solutions Ltd")))
                      End Sub)
    End Sub
End Class

''' <summary>The management install: server setup, service, server program, client, then the console.</summary>
Public Class ManagementTests
    Inherits InstallTests

    <Fact>
    Public Sub YesInstallsServerAndClientStartsConsoleAndCloses()
        StartSite(Setup)
        Ui.OnMainForm(Sub(form)
                          Ui.WhenBoxShown(Sub(box) box.YesBut.PerformClick())
                          form.serverAndclientBtn.PerformClick()
                          ' After Yes, the test waits for the program to close its own form, then
                          ' still reads progressText from the disposed form.
                          Ui.PumpUntil(Function() form.IsDisposed, 60)
                          Assert.Equal("Starting Console Management Interface.", form.progressText.Text)
                          Assert.True(File.Exists(Installed("Taltetra Server", "TaltetraServer.exe")))
                          Assert.True(File.Exists(Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")))
                      End Sub)
    End Sub

    <Fact>
    Public Sub NoStartsNothing()
        StartSite(Setup)
        Ui.OnMainForm(Sub(form)
                          Ui.WhenBoxShown(Sub(box) box.NoBut.PerformClick())
                          form.serverAndclientBtn.PerformClick()
                          Assert.False(form.progressInstallBar.Visible)
                          ' Answering No returns the button to the 200,200,200 colour the form
                          ' starts with, and nothing is downloaded.
                          Assert.Equal(Color.FromArgb(200, 200, 200), form.serverAndclientBtn.ForeColor)
                          Assert.False(File.Exists(Temp & "TaltetraServerSetup-1.0.exe"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub FailingServerSetupEndsIdleWithoutConsole()
        StartSite(Setup)
        ' A file with the install root's name makes the setup's Directory.CreateDirectory fail, so
        ' the setup exits 1 and the install must end idle with the form still open.
        File.WriteAllText(Path.Combine(InstallFolder, "Taltetra Solutions Ltd"), "a file in the way of the install folder")
        Ui.OnMainForm(Sub(form)
                          Ui.WhenBoxShown(Sub(box) box.YesBut.PerformClick())
                          form.serverAndclientBtn.PerformClick()
                          Assert.True(form.progressInstallBar.Visible)
                          Ui.PumpUntil(Function() Not form.progressInstallBar.Visible, 60)
                          Assert.False(form.IsDisposed)
                          Assert.NotEqual("Starting Console Management Interface.", form.progressText.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub BrokenServerSetupOverOldInstallFailsWithoutConsole()
        Dim broken = Path.Combine(InstallFolder, "broken-setup.exe")
        File.WriteAllText(broken, "not a setup")
        StartSite(broken)
        ' Copies of VendorSetup.exe under the installed programs' names make an earlier install;
        ' under a name without Setup, each one prints its name and exits 0.
        For Each program In {Installed("Taltetra Server", "TaltetraServer.exe"), Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")}
            Directory.CreateDirectory(Path.GetDirectoryName(program))
            File.Copy(Setup, program)
        Next
        Ui.OnMainForm(Sub(form)
                          Ui.WhenBoxShown(Sub(box) box.YesBut.PerformClick())
                          form.serverAndclientBtn.PerformClick()
                          Dim errors = 0
                          ' This second handler is registered after the click returns and counts
                          ' every box until the form closes; the test expects exactly one error
                          ' box for the text file served as the server setup.
                          Ui.WhenBoxShown(Sub(box)
                                              errors += 1
                                              box.NoBut.PerformClick()
                                          End Sub, True)
                          Ui.PumpUntil(Function() Not form.progressInstallBar.Visible, 60)
                          Assert.Equal(1, errors)
                          Assert.False(form.IsDisposed)
                      End Sub)
    End Sub

    <Fact>
    Public Sub ServiceStartingInSixSecondsStillStartsConsole()
        InstallWithService(TimeSpan.FromSeconds(6), Sub(form)
                                                        Ui.PumpUntil(Function() form.IsDisposed, 60)
                                                        Assert.Equal("Starting Console Management Interface.", form.progressText.Text)
                                                    End Sub)
    End Sub

    <Fact>
    Public Sub ServiceNotStartingInAMinuteFailsWithoutConsole()
        InstallWithService(TimeSpan.FromHours(1), Sub(form)
                                                      Dim errorShown = False
                                                      Ui.WhenBoxShown(Sub(box)
                                                                          errorShown = box.textArea.Text.StartsWith("Error - ")
                                                                          box.NoBut.PerformClick()
                                                                      End Sub)
                                                      ' The pump allows 90 seconds for the program to give
                                                      ' up on a service that stays StartPending.
                                                      Ui.PumpUntil(Function() Not form.progressInstallBar.Visible, 90)
                                                      Assert.True(errorShown)
                                                      Assert.False(form.IsDisposed)
                                                      Assert.NotEqual("Starting Console Management Interface.", form.progressText.Text)
                                                  End Sub)
    End Sub

    ''' <summary>Answers Yes to a management install whose service reaches Running startTime after
    ''' Start, then runs check.</summary>
    Private Sub InstallWithService(ByVal startTime As TimeSpan, ByVal check As Action(Of BellaNo.TaltetraForm))
        StartSite(Setup)
        ' runningFrom is shared by every ServiceController, so the service is stopped first; a
        ' Running entry left by an earlier test would otherwise report Running at once.
        Call New System.ServiceProcess.ServiceController("TaltetraServerSVC").Stop()
        ' Start records Now + StartTime, and Status stays StartPending until that time; six
        ' seconds means six seconds of StartPending, and one hour means the service never runs
        ' within the test.
        System.ServiceProcess.ServiceController.StartTime = startTime
        Try
            Ui.OnMainForm(Sub(form)
                              Ui.WhenBoxShown(Sub(box) box.YesBut.PerformClick())
                              form.serverAndclientBtn.PerformClick()
                              check(form)
                          End Sub)
        Finally
            ' StartTime is shared, so it is reset even when check fails; later tests then get a
            ' service that runs as soon as it starts.
            System.ServiceProcess.ServiceController.StartTime = TimeSpan.Zero
        End Try
    End Sub
End Class

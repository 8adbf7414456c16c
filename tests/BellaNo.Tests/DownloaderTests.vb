Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Installs through the program's buttons against the stand-in update site and setup.</summary>
Public Class DownloaderTests
    Implements IDisposable

    Friend Shared ReadOnly Temp As String = Path.GetTempPath()
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Friend Shared ReadOnly Setup As String = Path.Combine(Bin, "VendorSetup.exe")
    Friend ReadOnly InstallFolder As String = Path.Combine(Temp, "bellano-" & Guid.NewGuid().ToString("N"))
    Private site As Process

    Public Sub New()
        For Each name In {"TaltetraClientSetup-1.0.exe", "TaltetraServerSetup-1.0.exe"}
            File.Delete(Temp & name)
        Next
        Directory.CreateDirectory(InstallFolder)
        BellaNo.Downloader.IMPEROLOCATION = InstallFolder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If site IsNot Nothing Then site.Kill()
    End Sub

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Starts the update site stand-in, serving setupFile, as the program's proxy.</summary>
    Friend Sub StartSite(ByVal setupFile As String)
        Dim port = FreePort()
        site = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "UpdateSite.exe") & """ " & port & " """ & setupFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        site.StandardOutput.ReadLine()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
    End Sub

    Friend Function Installed(ByVal folder As String, ByVal program As String) As String
        Return Path.Combine(InstallFolder, "Taltetra Solutions Ltd", folder, program)
    End Function

    <Fact>
    Public Sub WorkerInstallWithCustomFolderRunsToIdle()
        StartSite(Setup)
        Ui.Run(Sub()
                   Dim form = FormTests.ShowMainForm()
                   Try
                       BellaNo.Downloader.IMPEROLOCATION = ""
                       form.CustomRadBut.Checked = True
                       Ui.WhenBoxShown(Sub(box)
                                           box.AddressBox.Text = InstallFolder
                                           box.NoBut.PerformClick()
                                       End Sub)
                       form.clientOnlyBut.PerformClick()
                       Assert.True(form.progressInstallBar.Visible)
                       Ui.PumpUntil(Function() Not form.progressInstallBar.Visible)
                       Assert.Equal("Finished", form.progressText.Text)
                       Assert.True(File.Exists(Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")))
                       Assert.Equal(414, form.Height)
                   Finally
                       FormTests.CloseMainForm()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FailedDownloadShowsFailureAndLeavesNoFile()
        StartSite(Path.Combine(Temp, "no-such-setup.exe"))
        Ui.Run(Sub()
                   Dim form = FormTests.ShowMainForm()
                   Try
                       Dim errorShown = False
                       Ui.WhenBoxShown(Sub(box)
                                           errorShown = box.textArea.Text.StartsWith("Error - ")
                                           box.NoBut.PerformClick()
                                       End Sub)
                       form.clientOnlyBut.PerformClick()
                       Ui.PumpUntil(Function() form.progressText.Text.EndsWith("Install Failed, please contact Taltetra for Support."))
                       Assert.True(errorShown)
                       Assert.False(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                   Finally
                       FormTests.CloseMainForm()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub SetupAlreadyInTempIsInstalledWithoutDownload()
        StartSite(Path.Combine(Temp, "no-such-setup.exe"))
        File.Copy(Setup, Temp & "TaltetraClientSetup-1.0.exe")
        Ui.Run(Sub()
                   Dim form = FormTests.ShowMainForm()
                   Try
                       form.clientOnlyBut.PerformClick()
                       Ui.PumpUntil(Function() Not form.progressInstallBar.Visible)
                       Assert.True(File.Exists(Installed("Taltetra Client", "TaltetraConsoleShortcut.exe")))
                   Finally
                       FormTests.CloseMainForm()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub SiteDownStartsNoInstall()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
        Ui.Run(Sub()
                   Dim form = FormTests.ShowMainForm()
                   Try
                       form.clientOnlyBut.PerformClick()
                       Assert.False(form.progressInstallBar.Visible)
                       Assert.False(Directory.Exists(Path.Combine(InstallFolder, "Taltetra Solutions Ltd")))
                   Finally
                       FormTests.CloseMainForm()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWhileDownloadingLeavesNoPartialFile()
        StartSite(Setup)
        Ui.Run(Sub()
                   Dim form = FormTests.ShowMainForm()
                   form.clientOnlyBut.PerformClick()
                   Ui.PumpUntil(Function() form.progressText.Text.StartsWith("Downloading - "))
                   Assert.True(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                   FormTests.CloseMainForm()
                   Dim downloadOver = Date.Now.AddSeconds(2)
                   Ui.PumpUntil(Function() Date.Now > downloadOver)
                   Assert.False(File.Exists(Temp & "TaltetraClientSetup-1.0.exe"))
                   Assert.False(Directory.Exists(Path.Combine(InstallFolder, "Taltetra Solutions Ltd")))
               End Sub)
    End Sub
End Class

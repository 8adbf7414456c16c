' Installer window that lets the user choose a management or worker install, confirms the choice
' through TaltetraMessageBox, and then hands the work to a Downloader built with this form and the
' chosen type. The running flag is shared by every handler: it blocks a second install, and it
' stops the hover handlers from repainting the chosen button while an install runs.
' FinishedRunning and showProgressInfo are Friend entry points for reporting progress and
' completion, and FinishedRunning reads down.type, so it must only run after a click handler has
' created down. Three display flags feed DisplayInfoPanel, which works out the info panel height
' and the form height from them. The form can be dragged by its body with the left mouse button.
Imports System.IO

Public Class TaltetraForm

    ''' <summary>
    ''' The colours are typed As Object, so assigning them to ForeColor and BorderColor relies on
    ''' late-bound conversion back to Color.
    ''' </summary>
    Private ReadOnly butStdCol As Object = Color.FromArgb(200, 200, 200)
    Private ReadOnly butHighlightCol As Object = Color.White
    Private ReadOnly butSelectCol As Object = Color.Orange
    Private ReadOnly progressBackCol As Object = Color.Transparent
    Private ReadOnly backCol As Object = Color.Black
    Private ReadOnly learnMoreHighlightCol As Object = Color.White
    Private ReadOnly learnMoreStdCol As Object = Color.GreenYellow

    Private Const TitleText As String = "Welcome to the Taltetra Corporate installer"
    Private Const TitleTwoText As String = "Please choose your installation type"
    Private Const serverButText As String = "I AM THE MANAGEMENT PC"
    Private Const clientButText As String = "I AM A WORKER PC"
    Private ReadOnly ServInfoText As Object = ""
    Private ReadOnly ClientInfoText As Object = ""

    Private Const serverCheckStr As String = "Are you sure this is the 1 PC on your network you wish to use as a management PC, installing this on more than 1 PC is not recommended."
    Private Const locationStr As String = "Please confirm the location you wish to install to?"
    Private Const serverCheckTitle As String = "Are you sure?"


    Private Const servInfoHeight As Integer = 140
    Private Const clientInfoHeight As Integer = 160
    Private Const progressInfoPanelHeight As Integer = 120
    ''' <summary>
    ''' Form heights: CollapsedSize is the bare chooser, and DisplayInfoPanel adds the info panel
    ''' height to it or switches to ExtendedSize when only progress is shown.
    ''' </summary>
    Private ReadOnly ExtendedSize As System.Drawing.Size = New System.Drawing.Size(598, 538)
    Private ReadOnly CollapsedSize As System.Drawing.Size = New System.Drawing.Size(598, 414)
    ''' <summary>
    ''' Set at the start of either install click and cleared on cancel or in FinishedRunning; while
    ''' it is True, the MouseEnter, MouseLeave and MouseDown handlers leave the button colours
    ''' alone.
    ''' </summary>
    Private running As Boolean

    Private down As Downloader

    ''' <summary>
    ''' Server and client info are mutually exclusive, while progress is independent of both;
    ''' DisplayInfoPanel turns every combination into a layout.
    ''' </summary>
    Private clientInfoDisplayed, serverInfoDisplayed, progressDisplayed As Boolean

    Private mouseDragging As Boolean
    ''' <summary>
    ''' Client-area point where the left button was pressed; TaltetraForm_MouseMove uses it as the
    ''' drag anchor.
    ''' </summary>
    Private mouseStartLocation As Point

    ''' <summary>
    ''' Management install: asks for confirmation, asks to confirm the location when Custom is
    ''' chosen, then starts the Downloader; every exit before that clears running and restores the
    ''' colour that MouseDown set.
    ''' </summary>
    Private Sub serverAndclientBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serverAndclientBtn.Click
        If Not running Then
            running = True
            If TaltetraMessageBox.Show(serverCheckStr, "nothing", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                LogFile.LogMessage("start server")
                If CustomRadBut.Checked Then
                    ' Only an OK result continues; any other dialog result aborts without creating
                    ' a Downloader.
                    If Not (TaltetraMessageBox.Show(locationStr, "Install Location", MessageBoxButtons.OK, Downloader.IMPEROLOCATION) = DialogResult.OK) Then
                        running = False
                        serverAndclientBtn.ForeColor = butStdCol
                        Exit Sub
                    End If
                End If
                ' SERVER marks a management install; FinishedRunning checks this value to decide
                ' whether to start the console.
                down = New Downloader(Me, Downloader.SERVER)
                down.download()
                LogFile.LogMessage("end server")
            Else
                running = False
                serverAndclientBtn.ForeColor = butStdCol
            End If
        Else
            ' A click during an install only logs, so at most one Downloader is started per run.
            LogFile.LogMessage("already one running")
        End If
    End Sub

    ''' <summary>
    ''' The selection colour set here persists during an install because the Enter and Leave
    ''' handlers skip repainting while running is True.
    ''' </summary>
    Private Sub serverAndclientBtn_MouseDown(ByVal sender As Object, ByVal s As System.EventArgs) Handles serverAndclientBtn.MouseDown
        If running = False Then
            serverAndclientBtn.ForeColor = butSelectCol
            serverAndclientBtn.FlatAppearance.BorderColor = backCol
        End If
    End Sub
    Private Sub serverAndclientBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles serverAndclientBtn.MouseEnter
        If running = False Then
            serverAndclientBtn.ForeColor = butHighlightCol
            serverAndclientBtn.FlatAppearance.BorderColor = backCol
        End If
    End Sub
    Private Sub serverAndclientBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles serverAndclientBtn.MouseLeave
        If running = False Then
            serverAndclientBtn.ForeColor = butStdCol
            serverAndclientBtn.FlatAppearance.BorderColor = backCol
        End If
    End Sub

    ''' <summary>
    ''' Worker install: same flow as the management button, but with no confirmation dialog before
    ''' the location check.
    ''' </summary>
    Private Sub clientOnlyBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clientOnlyBut.Click
        If Not running Then
            running = True
            LogFile.LogMessage("start client")
            If CustomRadBut.Checked Then
                If Not (TaltetraMessageBox.Show(locationStr, "Install Location", MessageBoxButtons.OK, Downloader.IMPEROLOCATION) = DialogResult.OK) Then
                    running = False
                    Exit Sub
                End If
            End If
            ' CLIENT marks a worker install, which never starts the console when it finishes.
            down = New Downloader(Me, Downloader.CLIENT)
            down.download()
            LogFile.LogMessage("end client")
        Else
            LogFile.LogMessage("already one running")
        End If
    End Sub
    Private Sub clientOnlyBut_MouseDown(ByVal sender As Object, ByVal s As System.EventArgs) Handles clientOnlyBut.MouseDown
        If running = False Then
            clientOnlyBut.ForeColor = butSelectCol
            clientOnlyBut.FlatAppearance.BorderColor = backCol
        End If
    End Sub
    Private Sub clientOnlyBut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles clientOnlyBut.MouseEnter
        If running = False Then
            clientOnlyBut.ForeColor = butHighlightCol
            clientOnlyBut.FlatAppearance.BorderColor = backCol
        End If
    End Sub
    Private Sub clientOnlyBut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles clientOnlyBut.MouseLeave
        If running = False Then
            clientOnlyBut.ForeColor = butStdCol
            clientOnlyBut.FlatAppearance.BorderColor = backCol
        End If
    End Sub

    ''' <summary>
    ''' Resets both buttons and hides progress for either outcome; only a successful management
    ''' install whose console file exists then launches it and closes the form.
    ''' </summary>
    Friend Sub FinishedRunning(ByVal failed As Boolean)
        running = False
        Dim location As String

        clientOnlyBut.ForeColor = butStdCol
        clientOnlyBut.FlatAppearance.BorderColor = backCol
        serverAndclientBtn.ForeColor = butStdCol
        serverAndclientBtn.FlatAppearance.BorderColor = backCol

        showProgressInfo(False)
        ' Built by plain concatenation, so the Downloader constants must carry their own path
        ' separators.
        location = Downloader.IMPEROLOCATION & Downloader.IMPEROCLIENTDIRECTORY & Downloader.IMPEROCLIENTFILENAME
        If down.type = Downloader.SERVER Then 'and file exists
            If Not failed Then
                ' If the file is missing, the form stays open and no message is shown.
                If File.Exists(location) Then
                    progressText.Text = Downloader.startingInterfaceStr
                    Process.Start(location)
                    ' Closing raises FormClosing, which also calls down.close().
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the form in its starting state: progress and info hidden, texts set, Typical selected,
    ''' and the window centred in the working area of its screen.
    ''' </summary>
    Private Sub TaltetraForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xPos, yPos As Integer
        Dim myScreen As System.Windows.Forms.Screen

        progressText.BackColor = progressBackCol
        progressText.Visible = False
        progressPercent.BackColor = progressBackCol
        progressPercent.Visible = False
        progressInstallBar.Visible = False

        infoPanel.Visible = False
        moreInfoText.Visible = False

        titleLabel.Text = TitleText
        titleTwoLabel.Text = TitleTwoText

        clientOnlyBut.ForeColor = butStdCol
        clientOnlyBut.Text = clientButText
        serverAndclientBtn.ForeColor = butStdCol
        serverAndclientBtn.Text = serverButText

        serverAndclientBtn.FlatAppearance.BorderColor = backCol
        clientOnlyBut.FlatAppearance.BorderColor = backCol

        servMore.ForeColor = learnMoreStdCol
        clientMore.ForeColor = learnMoreStdCol
        TypicalRadBut.Checked = True
        TypicalRadBut.ForeColor = butSelectCol

        myScreen = System.Windows.Forms.Screen.FromPoint(Me.Location)
        ' Division here gives a Double that is rounded into an Integer; for example, a working
        ' area 1920 wide with Left 0 and a 598-wide form gives (1920 - 598) / 2 = 661.
        xPos = (myScreen.WorkingArea.Width - Me.Width) / 2 + myScreen.WorkingArea.Left
        yPos = (myScreen.WorkingArea.Height - Me.Height) / 2 + myScreen.WorkingArea.Top
        Me.Location = New System.Drawing.Point(xPos, yPos)
        Me.Size = CollapsedSize
    End Sub

    ''' <summary>
    ''' Shared by both learn-more controls; sender is used late-bound, so each control wired here
    ''' must expose ForeColor and FlatAppearance.
    ''' </summary>
    Private Sub learnMore_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles servMore.MouseEnter, clientMore.MouseEnter
        sender.ForeColor = learnMoreHighlightCol
        sender.FlatAppearance.BorderColor = backCol
    End Sub
    Private Sub learnMore_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles servMore.MouseLeave, clientMore.MouseLeave
        sender.ForeColor = learnMoreStdCol
        sender.FlatAppearance.BorderColor = backCol
    End Sub

    Private Sub servMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles servMore.Click
        showServerInfo()
    End Sub

    Private Sub clientMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clientMore.Click
        showClientInfo()
    End Sub

    ''' <summary>
    ''' Toggles the server text: a first click shows it and clears the client flag, and a second
    ''' click hides it; the layout is recomputed in both cases.
    ''' </summary>
    Private Sub showServerInfo()
        If Not serverInfoDisplayed Then
            moreInfoText.Text = ServInfoText
            moreInfoText.Height = servInfoHeight
            serverInfoDisplayed = True
            clientInfoDisplayed = False
        Else
            serverInfoDisplayed = False
        End If
        DisplayInfoPanel()
    End Sub

    ''' <summary>
    ''' Mirror of showServerInfo for the worker text, with its own height.
    ''' </summary>
    Private Sub showClientInfo()
        If Not clientInfoDisplayed Then
            moreInfoText.Text = ClientInfoText
            moreInfoText.Height = clientInfoHeight
            serverInfoDisplayed = False
            clientInfoDisplayed = True
        Else
            clientInfoDisplayed = False
        End If
        DisplayInfoPanel()
    End Sub

    ''' <summary>
    ''' Changes only the progress flag and keeps whichever info text is showing, then relayouts.
    ''' </summary>
    Friend Sub showProgressInfo(ByVal show As Boolean)
        If show Then
            progressDisplayed = True
        Else
            progressDisplayed = False
        End If
        DisplayInfoPanel()
    End Sub

    ''' <summary>
    ''' Four layouts come from two questions: whether any info text is shown and whether progress is
    ''' shown.
    ''' </summary>
    Private Sub DisplayInfoPanel()
        If serverInfoDisplayed OrElse clientInfoDisplayed Then
            If progressDisplayed Then
                ' Progress sits below the text; for example, with the text at Y = 10 and 140 high,
                ' the panel is 120 + 140 + 10 = 270, and the form becomes 414 + 270 = 684.
                infoPanel.Height = progressInfoPanelHeight + moreInfoText.Height + moreInfoText.Location.Y
                DisplayProgressInfo(True)
            Else
                ' Uses the text's top offset as both top and bottom padding: with Y = 10 and a
                ' height of 160, the panel is 180.
                infoPanel.Height = moreInfoText.Height + moreInfoText.Location.Y * 2
                DisplayProgressInfo(False)
            End If
            infoPanel.Visible = True
            moreInfoText.Visible = True
            Me.Height = CollapsedSize.Height + infoPanel.Height
        Else
            If progressDisplayed Then
                infoPanel.Visible = True
                infoPanel.Height = progressInfoPanelHeight
                moreInfoText.Visible = False
                DisplayProgressInfo(True)
                ' With progress alone, the form uses the fixed ExtendedSize height rather than the
                ' collapsed height plus the panel.
                Me.Height = ExtendedSize.Height
            Else
                infoPanel.Visible = False
                Me.Height = CollapsedSize.Height
                moreInfoText.Visible = False
                DisplayProgressInfo(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The bar, the percent label and the text always share one visibility.
    ''' </summary>
    Private Sub DisplayProgressInfo(ByVal show As Boolean)
        progressInstallBar.Visible = show
        progressPercent.Visible = show
        progressText.Visible = show
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for the close button and for the close in FinishedRunning alike; down is Nothing until
    ''' an install has been started.
    ''' </summary>
    Private Sub TaltetraForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If down IsNot Nothing Then
            down.close()
        End If
    End Sub


    Private Sub CloseButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.MouseEnter
        CloseButton.ForeColor = butSelectCol
    End Sub

    Private Sub CloseButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.MouseLeave
        CloseButton.ForeColor = Drawing.Color.DimGray
    End Sub

    ''' <summary>
    ''' Both points are relative to the form, and the form moves with the pointer, so each event
    ''' shifts it by the pointer's offset from the press point; a press at (10,10) followed by a
    ''' move to (15,12) shifts the form by (5,2).
    ''' </summary>
    Private Sub TaltetraForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button.Equals(MouseButtons.Left) Then
            Me.Location = Me.Location + (e.Location - mouseStartLocation)
        End If
    End Sub

    ''' <summary>
    ''' Records the anchor only for the left button, matching the check in MouseMove.
    ''' </summary>
    Private Sub TaltetraForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button.Equals(MouseButtons.Left) Then
            mouseStartLocation = e.Location
            mouseDragging = True
        End If
    End Sub

    Private Sub TaltetraForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button.Equals(MouseButtons.Left) Then
            mouseDragging = False
        End If
    End Sub

    ''' <summary>
    ''' The colour shows the selected install type; Typical is checked on load.
    ''' </summary>
    Private Sub TypicalRadBut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypicalRadBut.CheckedChanged
        If TypicalRadBut.Checked Then
            TypicalRadBut.ForeColor = butSelectCol
        Else
            TypicalRadBut.ForeColor = butStdCol
        End If
    End Sub

    ''' <summary>
    ''' While Custom is checked, both install buttons ask the user to confirm the install location
    ''' first.
    ''' </summary>
    Private Sub CustomRadBut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomRadBut.CheckedChanged
        If CustomRadBut.Checked Then
            CustomRadBut.ForeColor = butSelectCol
        Else
            CustomRadBut.ForeColor = butStdCol
        End If
    End Sub

End Class

''' <summary>
''' A reusable modal message box that shows either a Yes/No pair or a lone OK, and can also show an
''' editable folder address with a browse button. Show sets up the buttons and folder controls,
''' blocks on ShowDialog, and the button handlers set DialogResult and close the form. Afterwards
''' the address box text is written back through the ByRef argument whenever checkGoodDirectory
''' accepts it. LogFile writes to the console and reports errors through this dialog.
''' </summary>
Public Class TaltetraMessageBox

    Private Sub YesBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesBut.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub NoBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoBut.Click
        ' NoBut is the OK button when it stands alone.
        Me.DialogResult = If(YesBut.Visible, System.Windows.Forms.DialogResult.No, System.Windows.Forms.DialogResult.OK)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the dialog modally and returns its DialogResult. MessageBoxButtons.YesNo asks yes or
    ''' no and MessageBoxButtons.OK shows only OK, which answers DialogResult.OK; any other type
    ''' keeps the buttons as the last call left them.
    ''' </summary>
    Public Function Show(ByVal text As String, Optional ByVal title As String = Nothing, Optional ByVal type As Integer = MessageBoxButtons.OK, Optional ByRef installLocation As String = Nothing)
        textArea.Text = text
        AddressBox.Visible = False
        folderBut.Visible = False

        Select Case type
            Case MessageBoxButtons.YesNo 'is a yes or no question

                YesBut.Visible = True
                NoBut.Text = "No"
                ' Fixed spot beside YesBut for the two-button layout.
                NoBut.Location = New System.Drawing.Point(167, 216)
            Case MessageBoxButtons.OK ' just an Ok message

                YesBut.Visible = False
                NoBut.Text = "OK"
                ' Centres the lone button. With Width 400 and NoBut 75 wide this gives 200 - 37.5
                ' = 162.5, which the Integer conversion rounds to 162.
                NoBut.Location = New System.Drawing.Point(Me.Width / 2 - NoBut.Width / 2, NoBut.Location.Y)
        End Select
        If installLocation IsNot Nothing Then
            AddressBox.Text = installLocation
            AddressBox.Visible = True
            folderBut.Visible = True
            AutoSize = True
        End If


        Me.Text = "Taltetra Message"
        ' Mono keeps the last answer of this reused box, and closing it with X would return that again.
        DialogResult = DialogResult.None
        ShowDialog()
        ' This runs whichever button closed the dialog, so an invalid address leaves the caller's
        ' installLocation unchanged.
        If checkGoodDirectory(AddressBox.Text) Then
            installLocation = AddressBox.Text
        End If
        Return DialogResult
       
    End Function

    Private Sub folderBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folderBut.Click

        Dim folderBrowser As New FolderBrowserDialog

        Dim result As DialogResult
        folderBrowser.Description = "Select the Folder"

        LogFile.LogMessage(IO.Directory.Exists(Downloader.IMPEROLOCATION))
        ' Opens the browser at the current address if it is valid, otherwise at
        ' Downloader.IMPEROLOCATION.
        If checkGoodDirectory(AddressBox.Text) Then
            folderBrowser.SelectedPath = AddressBox.Text
        Else
            folderBrowser.SelectedPath = Downloader.IMPEROLOCATION
        End If

        result = folderBrowser.ShowDialog

        ' Reopens the browser until a valid folder is picked or the user cancels.
        While (result = DialogResult.OK)
            If checkGoodDirectory(folderBrowser.SelectedPath) Then
                AddressBox.Text = folderBrowser.SelectedPath
                Exit While
            Else
                result = folderBrowser.ShowDialog
            End If
        End While
    End Sub

    Private Function checkGoodDirectory(ByVal location As String)
        ' A path ending in a slash is rejected even if it exists: "C:\Games\" fails where
        ' "C:\Games" passes. Any exception also counts as not good.
        If Not ((location.EndsWith("\") Or location.EndsWith("/"))) Then
            Try
                If IO.Directory.Exists(location) Then
                    Return True
                End If
            Catch ex As Exception
                'do nothing
            End Try
        End If

        Return False

    End Function

    Private Sub AddressBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressBox.LostFocus
        ' Downloader.IMPEROSERVERDIRECTORY is appended straight onto the typed address.
        FullDirectoryLabel.Text = "Install Location" & Environment.NewLine & AddressBox.Text & Downloader.IMPEROSERVERDIRECTORY

    End Sub
End Class
Public Class LogFile
    Friend Shared m_loggingEnabled = True

    Public Shared Sub LogMessage(ByVal text As String, Optional ByVal forcePrint As Boolean = False)
        ' forcePrint writes even when m_loggingEnabled is off.
        If forcePrint OrElse m_loggingEnabled Then
            Console.WriteLine(text)
        End If
    End Sub

    Public Shared Sub errorMessage(ByVal text As String)
        ' Uses the default OK type, so only an OK button is shown.
        TaltetraMessageBox.Show("Error - " & text)
    End Sub
End Class

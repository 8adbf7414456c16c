Imports System.IO

Public Class MessageBoxTests

    ''' <summary>
    ''' The answer is registered before Show because Show blocks until the modal box closes;
    ''' location is passed ByRef so that the chosen folder comes back through it.
    ''' </summary>
    Private Shared Function AskLocation(ByVal typed As String, ByVal answer As Action(Of BellaNo.TaltetraMessageBox), ByRef location As String) As DialogResult
        Ui.WhenBoxShown(Sub(box)
                            box.AddressBox.Text = typed
                            answer(box)
                        End Sub)
        Return BellaNo.My.Forms.TaltetraMessageBox.Show("Please confirm the location you wish to install to?", "Install Location", MessageBoxButtons.OK, location)
    End Function

    <Fact>
    Public Sub LocationPromptTakesGoodFolderOnOkAndAbortsOnX()
        Ui.Run(Sub()
                   Dim folder = Path.Combine(Path.GetTempPath(), "bellano-location")
                   Directory.CreateDirectory(folder)
                   Dim location = "start"
                   Assert.Equal(DialogResult.OK, AskLocation(folder, Sub(box) box.NoBut.PerformClick(), location))
                   Assert.Equal(folder, location)

                   location = "start"
                   ' A trailing slash on an existing folder still gives OK but leaves location
                   ' unchanged, unlike the plain path above.
                   Assert.Equal(DialogResult.OK, AskLocation(folder & "/", Sub(box) box.NoBut.PerformClick(), location))
                   Assert.Equal("start", location)

                   ' Closing the box itself, rather than pressing a button, gives a result other
                   ' than OK.
                   Assert.NotEqual(DialogResult.OK, AskLocation(folder, Sub(box) box.Close(), location))
               End Sub)
    End Sub
End Class

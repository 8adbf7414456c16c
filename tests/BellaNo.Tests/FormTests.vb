''' <summary>
''' Both tests run through Ui.OnMainForm, which runs them on the test worker thread, closes the form
''' afterwards and clears its default instance, so each test gets a fresh, collapsed form 414 pixels
''' high. The first test reads the start-up titles, colours and Typical choice, and the second
''' drives the two learn-more buttons.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartShowsCollapsedFormWithTitlesAndReadableButtons()
        Ui.OnMainForm(Sub(form)
                          Assert.Equal(New Size(598, 414), form.Size)
                          Assert.Equal("Welcome to the Taltetra Corporate installer", form.titleLabel.Text)
                          Assert.Equal("Please choose your installation type", form.titleTwoLabel.Text)
                          Assert.Equal("I AM A WORKER PC", form.clientOnlyBut.Text)
                          Assert.Equal("I AM THE MANAGEMENT PC", form.serverAndclientBtn.Text)
                          Assert.Equal(Color.FromArgb(200, 200, 200), form.clientOnlyBut.ForeColor)
                          Assert.Equal(Color.FromArgb(200, 200, 200), form.serverAndclientBtn.ForeColor)
                          Assert.Equal(Color.Black, form.clientOnlyBut.FlatAppearance.BorderColor)
                          Assert.Equal(Color.GreenYellow, form.servMore.ForeColor)
                          Assert.True(form.TypicalRadBut.Checked)
                          Assert.NotEqual(Color.FromArgb(200, 200, 200), form.TypicalRadBut.ForeColor)
                          Assert.NotEqual(Color.Black, form.TypicalRadBut.ForeColor)
                          Assert.False(form.infoPanel.Visible)
                      End Sub)
    End Sub

    <Fact>
    Public Sub LearnMoreOpensClosesAndSwapsTheInfoPanel()
        Ui.OnMainForm(Sub(form)
                          form.servMore.PerformClick()
                          Assert.True(form.infoPanel.Visible)
                          Assert.Equal(140, form.moreInfoText.Height)
                          ' Opening the panel grows the form by exactly the panel's height above
                          ' the collapsed 414.
                          Assert.Equal(414 + form.infoPanel.Height, form.Height)
                          form.clientMore.PerformClick()
                          Assert.True(form.infoPanel.Visible)
                          Assert.Equal(160, form.moreInfoText.Height)
                          ' With the client text 160 high, the form is 414 + 160 + 22 = 596, so
                          ' the panel is expected to be its text height plus 22.
                          Assert.Equal(414 + 160 + 22, form.Height)
                          ' A second click on the button whose text is showing closes the panel.
                          form.clientMore.PerformClick()
                          Assert.False(form.infoPanel.Visible)
                          Assert.Equal(414, form.Height)
                      End Sub)
    End Sub
End Class

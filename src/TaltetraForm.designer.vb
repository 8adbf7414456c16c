<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaltetraForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaltetraForm))
        Me.clientOnlyBut = New System.Windows.Forms.Button
        Me.progressInstallBar = New System.Windows.Forms.ProgressBar
        Me.titleLabel = New System.Windows.Forms.Label
        Me.serverAndclientBtn = New System.Windows.Forms.Button
        Me.progressText = New System.Windows.Forms.Label
        Me.titleTwoLabel = New System.Windows.Forms.Label
        Me.progressPercent = New System.Windows.Forms.Label
        Me.servMore = New System.Windows.Forms.Button
        Me.clientMore = New System.Windows.Forms.Button
        Me.moreInfoText = New System.Windows.Forms.Label
        Me.infoPanel = New System.Windows.Forms.Panel
        Me.CloseButton = New System.Windows.Forms.Button
        Me.TypicalRadBut = New System.Windows.Forms.RadioButton
        Me.CustomRadBut = New System.Windows.Forms.RadioButton
        Me.infoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'clientOnlyBut
        '
        Me.clientOnlyBut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clientOnlyBut.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.clientOnlyBut.BackColor = System.Drawing.Color.Transparent
        Me.clientOnlyBut.BackgroundImage = My.Resources.Resources.Button_BG
        Me.clientOnlyBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.clientOnlyBut.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.clientOnlyBut.FlatAppearance.BorderSize = 0
        Me.clientOnlyBut.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.clientOnlyBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.clientOnlyBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.clientOnlyBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.clientOnlyBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.clientOnlyBut.Location = New System.Drawing.Point(392, 345)
        Me.clientOnlyBut.Name = "clientOnlyBut"
        Me.clientOnlyBut.Size = New System.Drawing.Size(194, 40)
        Me.clientOnlyBut.TabIndex = 0
        Me.clientOnlyBut.Text = "Client Only Install"
        Me.clientOnlyBut.UseVisualStyleBackColor = False
        '
        'progressInstallBar
        '
        Me.progressInstallBar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.progressInstallBar.Location = New System.Drawing.Point(53, 44)
        Me.progressInstallBar.MarqueeAnimationSpeed = 50
        Me.progressInstallBar.Name = "progressInstallBar"
        Me.progressInstallBar.Size = New System.Drawing.Size(479, 28)
        Me.progressInstallBar.TabIndex = 3
        Me.progressInstallBar.Visible = False
        '
        'titleLabel
        '
        Me.titleLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.titleLabel.AutoSize = True
        Me.titleLabel.BackColor = System.Drawing.Color.Transparent
        Me.titleLabel.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titleLabel.ForeColor = System.Drawing.Color.White
        Me.titleLabel.Location = New System.Drawing.Point(29, 244)
        Me.titleLabel.Name = "titleLabel"
        Me.titleLabel.Size = New System.Drawing.Size(320, 23)
        Me.titleLabel.TabIndex = 4
        Me.titleLabel.Text = "Welcome to Taltetra Corporate installer"
        '
        'serverAndclientBtn
        '
        Me.serverAndclientBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.serverAndclientBtn.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.serverAndclientBtn.BackColor = System.Drawing.Color.Transparent
        Me.serverAndclientBtn.BackgroundImage = My.Resources.Resources.Button_BG
        Me.serverAndclientBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.serverAndclientBtn.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.serverAndclientBtn.FlatAppearance.BorderSize = 0
        Me.serverAndclientBtn.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.serverAndclientBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.serverAndclientBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.serverAndclientBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.serverAndclientBtn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.serverAndclientBtn.Location = New System.Drawing.Point(12, 345)
        Me.serverAndclientBtn.Name = "serverAndclientBtn"
        Me.serverAndclientBtn.Size = New System.Drawing.Size(196, 39)
        Me.serverAndclientBtn.TabIndex = 6
        Me.serverAndclientBtn.Text = "Server And Client Install"
        Me.serverAndclientBtn.UseVisualStyleBackColor = False
        '
        'progressText
        '
        Me.progressText.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.progressText.BackColor = System.Drawing.Color.Transparent
        Me.progressText.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.progressText.ForeColor = System.Drawing.Color.DarkGray
        Me.progressText.Location = New System.Drawing.Point(102, 75)
        Me.progressText.Name = "progressText"
        Me.progressText.Size = New System.Drawing.Size(430, 40)
        Me.progressText.TabIndex = 7
        Me.progressText.Text = "Waiting for the Taltetra Server Service to start, please be patient as this can ta" & _
            "ke up to 60 seconds"
        Me.progressText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.progressText.Visible = False
        '
        'titleTwoLabel
        '
        Me.titleTwoLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.titleTwoLabel.AutoSize = True
        Me.titleTwoLabel.BackColor = System.Drawing.Color.Transparent
        Me.titleTwoLabel.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titleTwoLabel.ForeColor = System.Drawing.Color.White
        Me.titleTwoLabel.Location = New System.Drawing.Point(29, 281)
        Me.titleTwoLabel.Name = "titleTwoLabel"
        Me.titleTwoLabel.Size = New System.Drawing.Size(247, 19)
        Me.titleTwoLabel.TabIndex = 8
        Me.titleTwoLabel.Text = "Please choose your installation type."
        '
        'progressPercent
        '
        Me.progressPercent.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.progressPercent.BackColor = System.Drawing.Color.Transparent
        Me.progressPercent.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.progressPercent.ForeColor = System.Drawing.Color.White
        Me.progressPercent.Location = New System.Drawing.Point(49, 75)
        Me.progressPercent.Name = "progressPercent"
        Me.progressPercent.Size = New System.Drawing.Size(47, 36)
        Me.progressPercent.TabIndex = 9
        Me.progressPercent.Text = "10%"
        Me.progressPercent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.progressPercent.Visible = False
        '
        'servMore
        '
        Me.servMore.BackColor = System.Drawing.Color.Transparent
        Me.servMore.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.servMore.FlatAppearance.BorderSize = 0
        Me.servMore.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.servMore.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.servMore.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.servMore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.servMore.ForeColor = System.Drawing.Color.GreenYellow
        Me.servMore.Location = New System.Drawing.Point(12, 390)
        Me.servMore.Name = "servMore"
        Me.servMore.Size = New System.Drawing.Size(75, 23)
        Me.servMore.TabIndex = 10
        Me.servMore.Text = "Learn more"
        Me.servMore.UseVisualStyleBackColor = False
        '
        'clientMore
        '
        Me.clientMore.BackColor = System.Drawing.Color.Transparent
        Me.clientMore.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.clientMore.FlatAppearance.BorderSize = 0
        Me.clientMore.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.clientMore.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.clientMore.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.clientMore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.clientMore.ForeColor = System.Drawing.Color.GreenYellow
        Me.clientMore.Location = New System.Drawing.Point(392, 390)
        Me.clientMore.Name = "clientMore"
        Me.clientMore.Size = New System.Drawing.Size(75, 23)
        Me.clientMore.TabIndex = 11
        Me.clientMore.Text = "Learn more"
        Me.clientMore.UseVisualStyleBackColor = False
        '
        'moreInfoText
        '
        Me.moreInfoText.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.moreInfoText.BackColor = System.Drawing.Color.Transparent
        Me.moreInfoText.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.moreInfoText.ForeColor = System.Drawing.Color.White
        Me.moreInfoText.Location = New System.Drawing.Point(10, 11)
        Me.moreInfoText.Name = "moreInfoText"
        Me.moreInfoText.Size = New System.Drawing.Size(574, 20)
        Me.moreInfoText.TabIndex = 12
        Me.moreInfoText.Text = "this is where the full text will go for more information."
        Me.moreInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.moreInfoText.Visible = False
        '
        'infoPanel
        '
        Me.infoPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.infoPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(39, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.infoPanel.Controls.Add(Me.progressPercent)
        Me.infoPanel.Controls.Add(Me.moreInfoText)
        Me.infoPanel.Controls.Add(Me.progressText)
        Me.infoPanel.Controls.Add(Me.progressInstallBar)
        Me.infoPanel.Location = New System.Drawing.Point(2, 414)
        Me.infoPanel.Name = "infoPanel"
        Me.infoPanel.Size = New System.Drawing.Size(595, 121)
        Me.infoPanel.TabIndex = 13
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CloseButton.BackColor = System.Drawing.Color.Transparent
        Me.CloseButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CloseButton.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.CloseButton.FlatAppearance.BorderSize = 0
        Me.CloseButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.CloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.CloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloseButton.ForeColor = System.Drawing.Color.DimGray
        Me.CloseButton.Location = New System.Drawing.Point(575, 1)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(22, 19)
        Me.CloseButton.TabIndex = 14
        Me.CloseButton.Text = "X"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'TypicalRadBut
        '
        Me.TypicalRadBut.AutoSize = True
        Me.TypicalRadBut.BackColor = System.Drawing.Color.Transparent
        Me.TypicalRadBut.Checked = True
        Me.TypicalRadBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.TypicalRadBut.Location = New System.Drawing.Point(273, 345)
        Me.TypicalRadBut.Name = "TypicalRadBut"
        Me.TypicalRadBut.Size = New System.Drawing.Size(59, 17)
        Me.TypicalRadBut.TabIndex = 15
        Me.TypicalRadBut.TabStop = True
        Me.TypicalRadBut.Text = "Typical"
        Me.TypicalRadBut.UseVisualStyleBackColor = False
        '
        'CustomRadBut
        '
        Me.CustomRadBut.AutoSize = True
        Me.CustomRadBut.BackColor = System.Drawing.Color.Transparent
        Me.CustomRadBut.ForeColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.CustomRadBut.Location = New System.Drawing.Point(273, 368)
        Me.CustomRadBut.Name = "CustomRadBut"
        Me.CustomRadBut.Size = New System.Drawing.Size(60, 17)
        Me.CustomRadBut.TabIndex = 16
        Me.CustomRadBut.Text = "Custom"
        Me.CustomRadBut.UseVisualStyleBackColor = False
        '
        'TaltetraForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = My.Resources.Resources.Loading_Form_bgNEW
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(598, 538)
        Me.Controls.Add(Me.CustomRadBut)
        Me.Controls.Add(Me.TypicalRadBut)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.infoPanel)
        Me.Controls.Add(Me.clientMore)
        Me.Controls.Add(Me.servMore)
        Me.Controls.Add(Me.titleTwoLabel)
        Me.Controls.Add(Me.serverAndclientBtn)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.clientOnlyBut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TaltetraForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Taltetra Corporate"
        Me.infoPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents clientOnlyBut As System.Windows.Forms.Button
    Friend WithEvents progressInstallBar As System.Windows.Forms.ProgressBar
    Friend WithEvents titleLabel As System.Windows.Forms.Label
    Friend WithEvents serverAndclientBtn As System.Windows.Forms.Button
    Friend WithEvents progressText As System.Windows.Forms.Label
    Friend WithEvents titleTwoLabel As System.Windows.Forms.Label
    Friend WithEvents progressPercent As System.Windows.Forms.Label
    Friend WithEvents servMore As System.Windows.Forms.Button
    Friend WithEvents clientMore As System.Windows.Forms.Button
    Friend WithEvents moreInfoText As System.Windows.Forms.Label
    Friend WithEvents infoPanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents TypicalRadBut As System.Windows.Forms.RadioButton
    Friend WithEvents CustomRadBut As System.Windows.Forms.RadioButton

End Class

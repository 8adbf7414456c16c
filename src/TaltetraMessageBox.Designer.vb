<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaltetraMessageBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaltetraMessageBox))
        Me.textArea = New System.Windows.Forms.Label()
        Me.YesBut = New System.Windows.Forms.Button()
        Me.NoBut = New System.Windows.Forms.Button()
        Me.AddressBox = New System.Windows.Forms.TextBox()
        Me.folderBut = New System.Windows.Forms.Button()
        Me.FullDirectoryLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'textArea
        '
        Me.textArea.BackColor = System.Drawing.Color.Transparent
        Me.textArea.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textArea.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.textArea.Location = New System.Drawing.Point(106, 40)
        Me.textArea.Name = "textArea"
        Me.textArea.Size = New System.Drawing.Size(211, 112)
        Me.textArea.TabIndex = 2
        Me.textArea.Text = "text"
        '
        'YesBut
        '
        Me.YesBut.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.YesBut.BackgroundImage = CType(resources.GetObject("YesBut.BackgroundImage"), System.Drawing.Image)
        Me.YesBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.YesBut.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.YesBut.FlatAppearance.BorderSize = 0
        Me.YesBut.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.YesBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.YesBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.YesBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.YesBut.ForeColor = System.Drawing.Color.Silver
        Me.YesBut.Image = CType(resources.GetObject("YesBut.Image"), System.Drawing.Image)
        Me.YesBut.Location = New System.Drawing.Point(94, 216)
        Me.YesBut.Name = "YesBut"
        Me.YesBut.Size = New System.Drawing.Size(67, 23)
        Me.YesBut.TabIndex = 0
        Me.YesBut.Text = "Yes"
        '
        'NoBut
        '
        Me.NoBut.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.NoBut.BackgroundImage = CType(resources.GetObject("NoBut.BackgroundImage"), System.Drawing.Image)
        Me.NoBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.NoBut.DialogResult = System.Windows.Forms.DialogResult.No
        Me.NoBut.FlatAppearance.BorderSize = 0
        Me.NoBut.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.NoBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.NoBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.NoBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NoBut.ForeColor = System.Drawing.Color.Silver
        Me.NoBut.Image = CType(resources.GetObject("NoBut.Image"), System.Drawing.Image)
        Me.NoBut.Location = New System.Drawing.Point(167, 216)
        Me.NoBut.Name = "NoBut"
        Me.NoBut.Size = New System.Drawing.Size(67, 23)
        Me.NoBut.TabIndex = 1
        Me.NoBut.Text = "No"
        '
        'AddressBox
        '
        Me.AddressBox.Location = New System.Drawing.Point(13, 165)
        Me.AddressBox.Name = "AddressBox"
        Me.AddressBox.Size = New System.Drawing.Size(279, 20)
        Me.AddressBox.TabIndex = 3
        Me.AddressBox.Visible = False
        '
        'folderBut
        '
        Me.folderBut.Location = New System.Drawing.Point(298, 165)
        Me.folderBut.Name = "folderBut"
        Me.folderBut.Size = New System.Drawing.Size(19, 20)
        Me.folderBut.TabIndex = 4
        Me.folderBut.Text = "..."
        Me.folderBut.UseVisualStyleBackColor = True
        Me.folderBut.Visible = False
        '
        'FullDirectoryLabel
        '
        Me.FullDirectoryLabel.BackColor = System.Drawing.Color.Transparent
        Me.FullDirectoryLabel.ForeColor = System.Drawing.Color.LightGray
        Me.FullDirectoryLabel.Location = New System.Drawing.Point(10, 189)
        Me.FullDirectoryLabel.Name = "FullDirectoryLabel"
        Me.FullDirectoryLabel.Size = New System.Drawing.Size(306, 24)
        Me.FullDirectoryLabel.TabIndex = 5
        Me.FullDirectoryLabel.Text = "Label1"
        Me.FullDirectoryLabel.Visible = False
        '
        'TaltetraMessageBox
        '
        Me.AcceptButton = Me.YesBut
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BackgroundImage = My.Resources.Resources.Loading_Form_bgNEW
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.NoBut
        Me.ClientSize = New System.Drawing.Size(329, 261)
        Me.Controls.Add(Me.FullDirectoryLabel)
        Me.Controls.Add(Me.folderBut)
        Me.Controls.Add(Me.AddressBox)
        Me.Controls.Add(Me.textArea)
        Me.Controls.Add(Me.NoBut)
        Me.Controls.Add(Me.YesBut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TaltetraMessageBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents YesBut As System.Windows.Forms.Button
    Friend WithEvents NoBut As System.Windows.Forms.Button
    Friend WithEvents textArea As System.Windows.Forms.Label
    Friend WithEvents AddressBox As System.Windows.Forms.TextBox
    Friend WithEvents folderBut As System.Windows.Forms.Button
    Friend WithEvents FullDirectoryLabel As System.Windows.Forms.Label
End Class

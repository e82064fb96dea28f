<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox1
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

    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox1))
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.chkShowAgain = New System.Windows.Forms.CheckBox()
        Me.solsaTixLogo = New System.Windows.Forms.PictureBox()
        Me.txtLicenseCode = New System.Windows.Forms.TextBox()
        Me.RichTextBoxDescription = New System.Windows.Forms.RichTextBox()
        Me.lblLicenseCode = New System.Windows.Forms.Label()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        CType(Me.solsaTixLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = True
        Me.LabelProductName.Location = New System.Drawing.Point(15, 75)
        Me.LabelProductName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelProductName.MaximumSize = New System.Drawing.Size(0, 17)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(167, 13)
        Me.LabelProductName.TabIndex = 0
        Me.LabelProductName.Text = "[solsaTix Search name place-holder]"
        Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(15, 100)
        Me.LabelVersion.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelVersion.MaximumSize = New System.Drawing.Size(0, 17)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(109, 13)
        Me.LabelVersion.TabIndex = 0
        Me.LabelVersion.Text = "[Version place-holder]"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCopyright
        '
        Me.LabelCopyright.AutoSize = True
        Me.LabelCopyright.Location = New System.Drawing.Point(15, 125)
        Me.LabelCopyright.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCopyright.MaximumSize = New System.Drawing.Size(0, 17)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(118, 13)
        Me.LabelCopyright.TabIndex = 0
        Me.LabelCopyright.Text = "[Copyright place-holder]"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.AutoSize = True
        Me.LabelCompanyName.Location = New System.Drawing.Point(15, 149)
        Me.LabelCompanyName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelCompanyName.MaximumSize = New System.Drawing.Size(0, 17)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(160, 13)
        Me.LabelCompanyName.TabIndex = 0
        Me.LabelCompanyName.Text = "[solsaTix Software company name]"
        Me.LabelCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(200, 287)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'chkShowAgain
        '
        Me.chkShowAgain.AutoSize = True
        Me.chkShowAgain.Location = New System.Drawing.Point(18, 287)
        Me.chkShowAgain.Name = "chkShowAgain"
        Me.chkShowAgain.Size = New System.Drawing.Size(134, 17)
        Me.chkShowAgain.TabIndex = 1
        Me.chkShowAgain.Text = "Do not show this again"
        Me.chkShowAgain.UseVisualStyleBackColor = True
        '
        'solsaTixLogo
        '
        Me.solsaTixLogo.Image = CType(resources.GetObject("solsaTixLogo.Image"), System.Drawing.Image)
        Me.solsaTixLogo.Location = New System.Drawing.Point(18, 13)
        Me.solsaTixLogo.Name = "solsaTixLogo"
        Me.solsaTixLogo.Size = New System.Drawing.Size(149, 48)
        Me.solsaTixLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.solsaTixLogo.TabIndex = 1
        Me.solsaTixLogo.TabStop = False
        '
        'txtLicenseCode
        '
        Me.txtLicenseCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtLicenseCode.Location = New System.Drawing.Point(18, 339)
        Me.txtLicenseCode.Name = "txtLicenseCode"
        Me.txtLicenseCode.Size = New System.Drawing.Size(257, 20)
        Me.txtLicenseCode.TabIndex = 2
        Me.txtLicenseCode.Visible = False
        '
        'RichTextBoxDescription
        '
        Me.RichTextBoxDescription.BackColor = System.Drawing.Color.LightGreen
        Me.RichTextBoxDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxDescription.Location = New System.Drawing.Point(188, 13)
        Me.RichTextBoxDescription.Name = "RichTextBoxDescription"
        Me.RichTextBoxDescription.ReadOnly = True
        Me.RichTextBoxDescription.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBoxDescription.Size = New System.Drawing.Size(257, 106)
        Me.RichTextBoxDescription.TabIndex = 4
        Me.RichTextBoxDescription.Text = resources.GetString("RichTextBoxDescription.Text")
        Me.RichTextBoxDescription.Visible = False
        '
        'lblLicenseCode
        '
        Me.lblLicenseCode.AutoSize = True
        Me.lblLicenseCode.Location = New System.Drawing.Point(15, 323)
        Me.lblLicenseCode.Name = "lblLicenseCode"
        Me.lblLicenseCode.Size = New System.Drawing.Size(216, 13)
        Me.lblLicenseCode.TabIndex = 6
        Me.lblLicenseCode.Text = "Enter your license code below and click OK:"
        Me.lblLicenseCode.Visible = False
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.BackColor = System.Drawing.Color.White
        Me.TextBoxDescription.Location = New System.Drawing.Point(18, 195)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.ReadOnly = True
        Me.TextBoxDescription.Size = New System.Drawing.Size(257, 86)
        Me.TextBoxDescription.TabIndex = 7
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(15, 179)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 8
        Me.lblDescription.Text = "Description:"
        '
        'AboutBox1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(292, 363)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.lblLicenseCode)
        Me.Controls.Add(Me.RichTextBoxDescription)
        Me.Controls.Add(Me.txtLicenseCode)
        Me.Controls.Add(Me.chkShowAgain)
        Me.Controls.Add(Me.solsaTixLogo)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelCompanyName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox1"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "[solsaTix Product name & version]"
        Me.TopMost = True
        CType(Me.solsaTixLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkShowAgain As System.Windows.Forms.CheckBox
    Friend WithEvents solsaTixLogo As System.Windows.Forms.PictureBox
    Friend WithEvents txtLicenseCode As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBoxDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents lblLicenseCode As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label

End Class

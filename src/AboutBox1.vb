Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the About Box controls

        chkShowAgain.Enabled = False

        Me.Text = String.Format("About {0}", frmSearch.ucProductName)
        Me.LabelProductName.Text = frmSearch.ucProductName
        Me.LabelVersion.Text = "Version: " + frmSearch.ucProductVersion

        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
        TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Close()
    End Sub

    Private Sub chkShowAgain_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAgain.CheckedChanged
        lblLicenseCode.Visible = True
        txtLicenseCode.Visible = True
        TextBoxDescription.Visible = False
        lblDescription.Visible = False

        'move Rich textbox down
        RichTextBoxDescription.Visible = True
        ' The position is fixed in pixels within the dialog, so changing the surrounding layout
        ' means updating these coordinates.
        RichTextBoxDescription.Location = New Point(15, 172)
    End Sub
End Class

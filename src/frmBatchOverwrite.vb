''' <summary>
''' A batch overwrite prompt whose five buttons each close the form with a distinct DialogResult for
''' the caller to act on. It opens compact with the settings panel collapsed, and the More button
''' expands it. Changes to the quiet, backup and stats options set SettingChanged. When the form
''' closes, those options are written back to frmSearch and its GeneralSettings.
''' </summary>
Public Class frmBatchOverwrite
    Public SettingChanged As Boolean

    Private Sub btnYes_Click(sender As System.Object, e As System.EventArgs) Handles btnYes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnYesAll_Click(sender As System.Object, e As System.EventArgs) Handles btnYesAll.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNo_Click(sender As System.Object, e As System.EventArgs) Handles btnNo.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub btnNoAll_Click(sender As System.Object, e As System.EventArgs) Handles btnNoAll.Click
        ' No to All returns DialogResult.Ignore and Yes to All returns OK, so callers must map these
        ' two results to the "all" choices.
        Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OverwriteDialog_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        SplitContainer1.Panel1Collapsed = True
        ' Reuses the handler to fill the file-name labels, but the handler does nothing while the
        ' form is not visible.
        chkBackup_CheckedChanged(sender, e)

        ' Set tooltips
        ToolTip1.SetToolTip(txtStatsFileFormula, ToolTip1.GetToolTip(txtBackupFileNameFormula).Replace("backup", "stats"))
        ' All the answer buttons share btnYes's tooltip text.
        ToolTip1.SetToolTip(btnYesAll, ToolTip1.GetToolTip(btnYes))
        ToolTip1.SetToolTip(btnNo, ToolTip1.GetToolTip(btnYes))
        ToolTip1.SetToolTip(btnNoAll, ToolTip1.GetToolTip(btnYes))
        ToolTip1.SetToolTip(btnCancel, ToolTip1.GetToolTip(btnYes))
        ' This height fits the collapsed layout; btnMore switches to the taller one.
        Me.Height = 215
    End Sub

    Private Sub btnMore_Click(sender As System.Object, e As System.EventArgs) Handles btnMore.Click
        btnMore.Hide()
        SplitContainer1.Panel1Collapsed = False
        Me.HelpButton = True
        Me.Height = 370
    End Sub

    Private Sub chkBackup_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBackup.CheckedChanged, chkStats.CheckedChanged, chkQuiet.CheckedChanged, btnBackupFileNameFormulaOk.Click, btnStatsFileNameOk.Click
        If Not Me.Visible Then Exit Sub ' The backup file name formula IS accurate during batch overwrite mode
        lblBackupFileName.Text = uCalcVBNET.ucEvalStr(txtBackupFileNameFormula.Text, 0, frmSearch.uCalcFMP)
        lblStatsFileName.Text = uCalcVBNET.ucEvalStr(txtStatsFileFormula.Text, 0, frmSearch.uCalcFMP)
        ' Any toggle or OK click marks the settings for saving, even if the values end up
        ' unchanged.
        SettingChanged = True
    End Sub

    Private Sub OverwriteDialog_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SettingChanged Then
            With frmSearch.GeneralSettings
                ' Uppercases the whole string and strips existing /Q, /B and /S flags, so "/Q /X
                ' /B" becomes " /X".
                .BatchParameters = System.Text.RegularExpressions.Regex.Replace(UCase(.BatchParameters), "(^| )/[QBS](?= |$)", "")

                .BackupFileNameFormula = txtBackupFileNameFormula.Text
                .StatsFileNameFormula = txtStatsFileFormula.Text

                frmSearch.Quiet = chkQuiet.Checked
                frmSearch.Backup = chkBackup.Checked
                frmSearch.StatsFile = chkStats.Checked

                ' Flags are re-appended only after stripping, so each appears at most once.
                If chkQuiet.Checked Then .BatchParameters &= " /Q"
                If chkBackup.Checked Then .BatchParameters &= " /B"
                If chkStats.Checked Then .BatchParameters &= " /S"
            End With
        End If
    End Sub
End Class

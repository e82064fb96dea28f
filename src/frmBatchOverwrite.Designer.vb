<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchOverwrite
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchOverwrite))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkQuiet = New System.Windows.Forms.CheckBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBackupFileNameFormulaOk = New System.Windows.Forms.Button()
        Me.txtBackupFileNameFormula = New System.Windows.Forms.TextBox()
        Me.btnStatsFileNameOk = New System.Windows.Forms.Button()
        Me.chkStats = New System.Windows.Forms.CheckBox()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblBackupFileName = New System.Windows.Forms.Label()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.btnMore = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblStatsFileName = New System.Windows.Forms.Label()
        Me.txtStatsFileFormula = New System.Windows.Forms.TextBox()
        Me.lblTransformFile = New System.Windows.Forms.Label()
        Me.lblOutputFile = New System.Windows.Forms.Label()
        Me.lblInputFile = New System.Windows.Forms.Label()
        Me.btnYesAll = New System.Windows.Forms.Button()
        Me.btnNoAll = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(292, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "already exists.  Do you want to overwrite it?"
        '
        'chkQuiet
        '
        Me.chkQuiet.AutoSize = True
        Me.chkQuiet.Location = New System.Drawing.Point(9, 3)
        Me.chkQuiet.Name = "chkQuiet"
        Me.chkQuiet.Size = New System.Drawing.Size(213, 17)
        Me.chkQuiet.TabIndex = 2
        Me.chkQuiet.Text = "Do not ask this again (always overwrite)"
        Me.ToolTip1.SetToolTip(Me.chkQuiet, "If this option is checkmarked, the /Q (quiet mode) option will" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "be saved in Setup.cnf.  You may remove /Q f" & _
        "rom Setup.cnf at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "any time in order to revert back to showing this" & _
        " question.")
        Me.chkQuiet.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(22, 61)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(76, 18)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "[Filename]"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ToolTipTitle = "Note"
        '
        'btnBackupFileNameFormulaOk
        '
        Me.btnBackupFileNameFormulaOk.Location = New System.Drawing.Point(354, 49)
        Me.btnBackupFileNameFormulaOk.Name = "btnBackupFileNameFormulaOk"
        Me.btnBackupFileNameFormulaOk.Size = New System.Drawing.Size(29, 23)
        Me.btnBackupFileNameFormulaOk.TabIndex = 17
        Me.btnBackupFileNameFormulaOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.btnBackupFileNameFormulaOk, "Click Ok for a preview of what the file name will actually look like.")
        Me.btnBackupFileNameFormulaOk.UseVisualStyleBackColor = True
        '
        'txtBackupFileNameFormula
        '
        Me.txtBackupFileNameFormula.Location = New System.Drawing.Point(11, 51)
        Me.txtBackupFileNameFormula.Name = "txtBackupFileNameFormula"
        Me.txtBackupFileNameFormula.Size = New System.Drawing.Size(337, 20)
        Me.txtBackupFileNameFormula.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtBackupFileNameFormula, resources.GetString("txtBackupFileNameFormula.ToolTip"))
        '
        'btnStatsFileNameOk
        '
        Me.btnStatsFileNameOk.Location = New System.Drawing.Point(354, 124)
        Me.btnStatsFileNameOk.Name = "btnStatsFileNameOk"
        Me.btnStatsFileNameOk.Size = New System.Drawing.Size(29, 23)
        Me.btnStatsFileNameOk.TabIndex = 21
        Me.btnStatsFileNameOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.btnStatsFileNameOk, "Click Ok for a preview of what the file name will actually look like.")
        Me.btnStatsFileNameOk.UseVisualStyleBackColor = True
        '
        'chkStats
        '
        Me.chkStats.AutoSize = True
        Me.chkStats.Checked = True
        Me.chkStats.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStats.Location = New System.Drawing.Point(11, 88)
        Me.chkStats.Name = "chkStats"
        Me.chkStats.Size = New System.Drawing.Size(113, 17)
        Me.chkStats.TabIndex = 20
        Me.chkStats.Text = "Save stats to a file"
        Me.ToolTip1.SetToolTip(Me.chkStats, "A stats file contains such info as:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Name of file(s) modified" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Numbe" & _
        "r of modifications" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Name of backup file(s)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Timestamp" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "etc.")
        Me.chkStats.UseVisualStyleBackColor = True
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(24, 101)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(70, 23)
        Me.btnYes.TabIndex = 10
        Me.btnYes.Text = "&Yes"
        Me.ToolTip1.SetToolTip(Me.btnYes, resources.GetString("btnYes.ToolTip"))
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(176, 101)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(70, 23)
        Me.btnNo.TabIndex = 11
        Me.btnNo.Text = "&No"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(326, 101)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblBackupFileName
        '
        Me.lblBackupFileName.AutoSize = True
        Me.lblBackupFileName.Location = New System.Drawing.Point(10, 35)
        Me.lblBackupFileName.Name = "lblBackupFileName"
        Me.lblBackupFileName.Size = New System.Drawing.Size(95, 13)
        Me.lblBackupFileName.TabIndex = 14
        Me.lblBackupFileName.Text = "[Backup file name]"
        '
        'chkBackup
        '
        Me.chkBackup.AutoSize = True
        Me.chkBackup.Checked = True
        Me.chkBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBackup.Location = New System.Drawing.Point(13, 15)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(96, 17)
        Me.chkBackup.TabIndex = 13
        Me.chkBackup.Tag = ""
        Me.chkBackup.Text = "Create backup"
        Me.chkBackup.UseVisualStyleBackColor = True
        '
        'btnMore
        '
        Me.btnMore.Image = CType(resources.GetObject("btnMore.Image"), System.Drawing.Image)
        Me.btnMore.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMore.Location = New System.Drawing.Point(322, 21)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(59, 22)
        Me.btnMore.TabIndex = 18
        Me.btnMore.Text = "More  "
        Me.btnMore.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(13, 130)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblStatsFileName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnStatsFileNameOk)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkStats)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtStatsFileFormula)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkBackup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtBackupFileNameFormula)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnBackupFileNameFormulaOk)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblBackupFileName)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkQuiet)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnMore)
        Me.SplitContainer1.Size = New System.Drawing.Size(389, 213)
        Me.SplitContainer1.SplitterDistance = 160
        Me.SplitContainer1.TabIndex = 18
        '
        'lblStatsFileName
        '
        Me.lblStatsFileName.AutoSize = True
        Me.lblStatsFileName.Location = New System.Drawing.Point(8, 110)
        Me.lblStatsFileName.Name = "lblStatsFileName"
        Me.lblStatsFileName.Size = New System.Drawing.Size(77, 13)
        Me.lblStatsFileName.TabIndex = 22
        Me.lblStatsFileName.Text = "[Stat file name]"
        '
        'txtStatsFileFormula
        '
        Me.txtStatsFileFormula.Location = New System.Drawing.Point(9, 126)
        Me.txtStatsFileFormula.Name = "txtStatsFileFormula"
        Me.txtStatsFileFormula.Size = New System.Drawing.Size(339, 20)
        Me.txtStatsFileFormula.TabIndex = 19
        '
        'lblTransformFile
        '
        Me.lblTransformFile.AutoSize = True
        Me.lblTransformFile.Location = New System.Drawing.Point(23, 9)
        Me.lblTransformFile.Name = "lblTransformFile"
        Me.lblTransformFile.Size = New System.Drawing.Size(57, 13)
        Me.lblTransformFile.TabIndex = 20
        Me.lblTransformFile.Text = "Transform:"
        '
        'lblOutputFile
        '
        Me.lblOutputFile.AutoSize = True
        Me.lblOutputFile.Location = New System.Drawing.Point(23, 35)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(58, 13)
        Me.lblOutputFile.TabIndex = 21
        Me.lblOutputFile.Text = "Output file:"
        '
        'lblInputFile
        '
        Me.lblInputFile.AutoSize = True
        Me.lblInputFile.Location = New System.Drawing.Point(23, 22)
        Me.lblInputFile.Name = "lblInputFile"
        Me.lblInputFile.Size = New System.Drawing.Size(50, 13)
        Me.lblInputFile.TabIndex = 22
        Me.lblInputFile.Text = "Input file:"
        '
        'btnYesAll
        '
        Me.btnYesAll.Location = New System.Drawing.Point(100, 101)
        Me.btnYesAll.Name = "btnYesAll"
        Me.btnYesAll.Size = New System.Drawing.Size(70, 23)
        Me.btnYesAll.TabIndex = 23
        Me.btnYesAll.Text = "Yes &All"
        Me.btnYesAll.UseVisualStyleBackColor = True
        '
        'btnNoAll
        '
        Me.btnNoAll.Location = New System.Drawing.Point(252, 101)
        Me.btnNoAll.Name = "btnNoAll"
        Me.btnNoAll.Size = New System.Drawing.Size(70, 23)
        Me.btnNoAll.TabIndex = 24
        Me.btnNoAll.Text = "N&o All"
        Me.btnNoAll.UseVisualStyleBackColor = True
        '
        'frmBatchOverwrite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(409, 386)
        Me.Controls.Add(Me.btnNoAll)
        Me.Controls.Add(Me.btnYesAll)
        Me.Controls.Add(Me.lblInputFile)
        Me.Controls.Add(Me.lblOutputFile)
        Me.Controls.Add(Me.lblTransformFile)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchOverwrite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "solsaTix Transform Status"
        Me.ToolTip1.SetToolTip(Me, "You may either use the /Q option (quiet mode) in the command line" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to avoid this question next time, o" & _
        "r else checkmark ""Do not ask again""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to use quiet mode in all sessions.")
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkQuiet As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnBackupFileNameFormulaOk As System.Windows.Forms.Button
    Friend WithEvents txtBackupFileNameFormula As System.Windows.Forms.TextBox
    Friend WithEvents lblBackupFileName As System.Windows.Forms.Label
    Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnStatsFileNameOk As System.Windows.Forms.Button
    Friend WithEvents chkStats As System.Windows.Forms.CheckBox
    Friend WithEvents txtStatsFileFormula As System.Windows.Forms.TextBox
    Friend WithEvents lblStatsFileName As System.Windows.Forms.Label
    Friend WithEvents lblTransformFile As System.Windows.Forms.Label
    Friend WithEvents lblOutputFile As System.Windows.Forms.Label
    Friend WithEvents lblInputFile As System.Windows.Forms.Label
    Friend WithEvents btnYesAll As System.Windows.Forms.Button
    Friend WithEvents btnNoAll As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchStatus))
        Me.lblInputFile = New System.Windows.Forms.Label()
        Me.lblOutputFile = New System.Windows.Forms.Label()
        Me.lblTransformFile = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblInputFile
        '
        Me.lblInputFile.AutoSize = True
        Me.lblInputFile.Location = New System.Drawing.Point(12, 22)
        Me.lblInputFile.Name = "lblInputFile"
        Me.lblInputFile.Size = New System.Drawing.Size(50, 13)
        Me.lblInputFile.TabIndex = 25
        Me.lblInputFile.Text = "Input file:"
        '
        'lblOutputFile
        '
        Me.lblOutputFile.AutoSize = True
        Me.lblOutputFile.Location = New System.Drawing.Point(12, 35)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(58, 13)
        Me.lblOutputFile.TabIndex = 24
        Me.lblOutputFile.Text = "Output file:"
        '
        'lblTransformFile
        '
        Me.lblTransformFile.AutoSize = True
        Me.lblTransformFile.Location = New System.Drawing.Point(12, 9)
        Me.lblTransformFile.Name = "lblTransformFile"
        Me.lblTransformFile.Size = New System.Drawing.Size(57, 13)
        Me.lblTransformFile.TabIndex = 23
        Me.lblTransformFile.Text = "Transform:"
        '
        'frmBatchStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(427, 61)
        Me.Controls.Add(Me.lblInputFile)
        Me.Controls.Add(Me.lblOutputFile)
        Me.Controls.Add(Me.lblTransformFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchStatus"
        Me.ShowInTaskbar = False
        Me.Text = "uCalc Trasnform Batch Status"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInputFile As System.Windows.Forms.Label
    Friend WithEvents lblOutputFile As System.Windows.Forms.Label
    Friend WithEvents lblTransformFile As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Editor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.rtbLineNumbers = New System.Windows.Forms.RichTextBox()
        Me.SplitLineNumberAndText = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.timerLineNumbers = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitLineNumberAndText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLineNumberAndText.Panel1.SuspendLayout()
        Me.SplitLineNumberAndText.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtbLineNumbers
        '
        Me.rtbLineNumbers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbLineNumbers.CausesValidation = False
        Me.rtbLineNumbers.DetectUrls = False
        Me.rtbLineNumbers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbLineNumbers.Location = New System.Drawing.Point(0, 0)
        Me.rtbLineNumbers.Name = "rtbLineNumbers"
        Me.rtbLineNumbers.ReadOnly = True
        Me.rtbLineNumbers.ShortcutsEnabled = False
        Me.rtbLineNumbers.Size = New System.Drawing.Size(44, 8020)
        Me.rtbLineNumbers.TabIndex = 0
        Me.rtbLineNumbers.TabStop = False
        Me.rtbLineNumbers.Text = ""
        Me.rtbLineNumbers.WordWrap = False
        '
        'SplitLineNumberAndText
        '
        Me.SplitLineNumberAndText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLineNumberAndText.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitLineNumberAndText.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitLineNumberAndText.IsSplitterFixed = True
        Me.SplitLineNumberAndText.Location = New System.Drawing.Point(0, 0)
        Me.SplitLineNumberAndText.Name = "SplitLineNumberAndText"
        '
        'SplitLineNumberAndText.Panel1
        '
        Me.SplitLineNumberAndText.Panel1.Controls.Add(Me.Panel1)
        Me.SplitLineNumberAndText.Size = New System.Drawing.Size(465, 340)
        Me.SplitLineNumberAndText.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.rtbLineNumbers)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(44, 8020)
        Me.Panel1.TabIndex = 0
        '
        'timerLineNumbers
        '
        Me.timerLineNumbers.Interval = 350
        '
        'Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitLineNumberAndText)
        Me.Name = "Editor"
        Me.Size = New System.Drawing.Size(465, 340)
        Me.SplitLineNumberAndText.Panel1.ResumeLayout(False)
        CType(Me.SplitLineNumberAndText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLineNumberAndText.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbLineNumbers As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitLineNumberAndText As System.Windows.Forms.SplitContainer
    Friend WithEvents timerLineNumbers As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class

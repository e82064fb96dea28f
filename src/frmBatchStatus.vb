''' <summary>
''' When loaded, the form moves itself to the bottom-right corner of the primary screen's working
''' area, which excludes the taskbar.
''' </summary>
Public Class frmBatchStatus
    Private Sub frmBatchStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
    End Sub
End Class

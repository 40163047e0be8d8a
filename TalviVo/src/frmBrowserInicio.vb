''' <summary>
''' Form whose only code maximizes its window on load.
''' </summary>
Public Class frmBrowserInicio
    Private Sub frmBrowserInicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        Me.Cursor = Cursors.Default
    End Sub
End Class

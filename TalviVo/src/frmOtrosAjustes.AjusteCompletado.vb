' Shows the progress and outcome of the bgwAjustes background work: progress events copy the
' shared strMensaje into the label, and completion hides the progress controls and reports either
' an error or success.
Partial Public Class frmOtrosAjustes
    Inherits System.Windows.Forms.Form

    Private Sub bgwAjustes_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwAjustes.ProgressChanged
        ' The percentage in e is ignored; only the current strMensaje text is shown.
        lblAjustando.Text = strMensaje
    End Sub

    Private Sub bgwAjustes_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwAjustes.RunWorkerCompleted
        pbProgress.Visible = False
        lblAjustando.Visible = False
        lblAjustando.Text = "Ajustando.."
        ' An Exception placed in e.Result means failure; any other result, including Nothing, is
        ' reported as success.
        If TypeOf e.Result Is Exception Then
            MessageBox.Show("Ocurrió el siguiente error: '" & CType(e.Result, Exception).Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Los ajustes se realizaron correctamente.", "REALIZAR AJUSTES", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Lets the user proceed only by typing a fixed value; a match sets the dialog result to OK, while
''' any other input leaves it unchanged.
''' </summary>
Public Class frmConfiguracionAcceso
    Private Sub btnEntrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntrar.Click

        ' Empty input puts the focus back in the box and skips the check.
        If Len(txtConfiguracion.Text) = 0 Then
            txtConfiguracion.Focus()
            Exit Sub
        End If

        If txtConfiguracion.Text = "SoftConf" Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' A wrong entry shows no message and leaves the result unset.
            Exit Sub
        End If
    End Sub

    Private Sub frmConfiguracionAcceso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class

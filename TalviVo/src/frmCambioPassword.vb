Imports System.Data.SqlClient

Public Class frmCambioPassword

    ''' <summary>
    ''' Checks the two password boxes in order and stops at the first failure, showing a message and
    ''' focusing a box; only then does it write the new password to the usuario row whose usr_id is
    ''' ADMIN.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        If Len(Me.txtPassword.Text) = 0 Then
            MessageBox.Show("Falta especificar password.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtPassword.Focus()
            Exit Sub
        End If

        If Len(Me.txtConfirma.Text) = 0 Then
            MessageBox.Show("Falta especificar la confirmación.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtConfirma.Focus()
            Exit Sub
        End If

        If Me.txtConfirma.Text <> Me.txtPassword.Text Then
            MessageBox.Show("Ambos passwords deben ser iguales", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtConfirma.Focus()
            Exit Sub
        End If

        ' The comparison is ordinal and ignores case, so "Admin" is rejected too, but "admin "
        ' with a trailing space passes.
        If String.Equals(Me.txtPassword.Text, "admin", StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show("El password no puede ser admin", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtConfirma.Focus()
            Exit Sub
        End If

        Dim cnn As SqlConnection = modTalviVo.DbConn()
        Dim cmm As SqlCommand = New SqlCommand

        cmm.Connection = cnn

        Dim strSQL As String
        strSQL = "UPDATE usuario SET usr_password = "
        strSQL = strSQL & "@password "
        strSQL = strSQL & "WHERE usr_id = "
        strSQL = strSQL & "'ADMIN'"

        cmm.CommandText = strSQL
        ' The password goes in as a parameter, so any quotes it contains are not read as SQL.
        cmm.Parameters.AddWithValue("@password", Me.txtPassword.Text)

        Try
            cmm.ExecuteScalar()
        Catch ex As Exception
            ' On failure, the connection is closed and the form stays open with DialogResult
            ' unchanged.
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        cnn.Close()

        ' Setting OK closes a modally shown form and tells the caller that the update ran.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class

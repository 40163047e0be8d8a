Imports System.Data.SqlClient

''' <summary>
''' Personalización del sistema (tabla personalizacion, un solo renglón): el nombre del
''' licenciatario (per_razon_social) que muestra Acerca de. per_usuario_tech es el cliente con
''' que se filtran las actualizaciones de la base de datos; sólo se muestra y, si aún no hay
''' renglón, se da de alta con el cliente de la licencia (strTechUsuId).
''' </summary>
Public Class frmPersonalizacion

    ''' <summary>
    ''' True only when ObtenerInfo read a row from personalizacion. It decides whether saving runs
    ''' an UPDATE or an INSERT.
    ''' </summary>
    Private bExiste As Boolean = False

    Private Sub frmPersonalizacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        ObtenerInfo()
    End Sub

    Private Sub Idioma()
        ' Values other than 1 to 3 leave the designer's texts in place.
        Select Case intIdioma
            Case 1
                Me.Text = "Personalización"
                tslTitulo.Text = "Personalización"
                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbCerrar.Text = "Cerrar"
                lblRazonSocial.Text = "Licenciado a:"
                lblUsuarioTech.Text = "Cliente:"
            Case 2
                Me.Text = "Customization"
                tslTitulo.Text = "Customization"
                tsbGuardarCerrar.Text = "Save and close"
                tsbCerrar.Text = "Close"
                lblRazonSocial.Text = "Licensed to:"
                lblUsuarioTech.Text = "Customer:"
            Case 3
                Me.Text = "Personalização"
                tslTitulo.Text = "Personalização"
                tsbGuardarCerrar.Text = "Salvar e fechar"
                tsbCerrar.Text = "Fechar"
                lblRazonSocial.Text = "Licenciado a:"
                lblUsuarioTech.Text = "Cliente:"
        End Select
    End Sub

    Private Sub ObtenerInfo()
        txtRazonSocial.Text = ""
        txtUsuarioTech.Text = ""
        ' This is reset on every call, so a failed or empty read can't leave the save on the
        ' UPDATE path from an earlier read.
        bExiste = False

        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Sql As String
            dbC_Sql = "SELECT "
            dbC_Sql += "per_razon_social, "
            dbC_Sql += "per_usuario_tech "
            dbC_Sql += "FROM "
            dbC_Sql += "personalizacion"

            Dim dbC_Cmd As New SqlCommand(dbC_Sql, dbC_Con)
            Dim dbC_Rst As SqlDataReader
            Try
                dbC_Rst = dbC_Cmd.ExecuteReader
                ' Only the first row is read. Any further rows are ignored by this form.
                If dbC_Rst.Read Then
                    bExiste = True
                    ' Appending "" turns a DBNull column into an empty string before CStr, so a
                    ' null shows as a blank box instead of raising an error.
                    txtRazonSocial.Text = CStr(dbC_Rst.Item("per_razon_social") & "")
                    txtUsuarioTech.Text = CStr(dbC_Rst.Item("per_usuario_tech") & "")
                End If
                dbC_Rst.Close()
            Catch dbC_Exc As Exception
                dbC_Con.Close()
                ' Case Else covers Spanish as well as any unknown language value.
                Select Case intIdioma
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & dbC_Exc.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("Ocurrió el siguiente error: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try
            dbC_Con.Close()
        End If

        ' This also runs when DbConn returned Nothing. The session name and licence customer are
        ' then proposed, and a later save would INSERT.
        If Not bExiste Then
            'Se propone la razón social de la sesión y el cliente de la licencia
            txtRazonSocial.Text = strRazonSocial & ""
            txtUsuarioTech.Text = strTechUsuId & ""
        End If
    End Sub

    ''' <summary>
    ''' The order is confirm, then validate, then write. Answering No leaves the form open and
    ''' unchanged.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        Select Case intIdioma
            Case 2
                If MessageBox.Show("Do you want to save the information?", "SAVE", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Case 3
                If MessageBox.Show("Deseja salvar a informação?", "SALVAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Case Else
                If MessageBox.Show("Desea guardar la información?", "GUARDAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End Select

        ' Trim makes a name of only spaces count as missing.
        If Len(Trim(txtRazonSocial.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the licensee name.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar o nome do licenciado.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar el nombre del licenciatario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtRazonSocial.Focus()
            Exit Sub
        End If

        Dim dbC_Con As SqlConnection = DbConn()
        ' Without a connection nothing is saved and no message appears. The form stays open.
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            Dim dbC_Sql As String
            dbC_Cmd.Connection = dbC_Con

            ' The UPDATE has no WHERE, so it sets the name on every row, and per_usuario_tech is
            ' never changed once a row exists.
            If bExiste Then
                dbC_Sql = "UPDATE personalizacion "
                dbC_Sql += "SET "
                dbC_Sql += "per_razon_social = @per_razon_social"
            Else
                dbC_Sql = "INSERT INTO personalizacion("
                dbC_Sql += "per_razon_social, "
                dbC_Sql += "per_usuario_tech) "
                dbC_Sql += "VALUES("
                dbC_Sql += "@per_razon_social, "
                dbC_Sql += "@per_usuario_tech)"
                ' This parameter exists only on the INSERT path. Val reads the leading number and
                ' CInt rounds it, so "123abc" gives 123 and an empty box gives 0.
                dbC_Cmd.Parameters.AddWithValue("@per_usuario_tech", CInt(Val(txtUsuarioTech.Text)))
            End If
            ' The name is stored trimmed, so "  Acme  " is saved as "Acme".
            dbC_Cmd.Parameters.AddWithValue("@per_razon_social", Trim(txtRazonSocial.Text))
            dbC_Cmd.CommandText = dbC_Sql

            Try
                ' ExecuteScalar just runs the statement here, and its return value is ignored.
                dbC_Cmd.ExecuteScalar()
            Catch dbC_Exc As Exception
                ' After an error the form stays open with the typed values, so the user can retry.
                dbC_Con.Close()
                Select Case intIdioma
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & dbC_Exc.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("Ocurrió el siguiente error: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try
            dbC_Con.Close()

            Select Case intIdioma
                Case 2
                    MessageBox.Show("The information was saved.", "INFO. SAVED", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("A informação foi salva.", "INFO. SALVA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case Else
                    MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
            Me.Close()
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class

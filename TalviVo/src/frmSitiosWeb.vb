Imports System.Data.SqlClient

''' <summary>
''' Sitios web del usuario en sesión (tabla usuario_sitio_web, que frmUsuarios borra junto con el
''' usuario): dirección del sitio y, si el sitio lo pide, el usuario y password de acceso (p. ej.
''' BSPLink). Permite dar de alta, modificar, eliminar y abrir el sitio en el navegador.
''' Columnas: usr_id, usw_url, usw_usuario, usw_password.
''' </summary>
Public Class frmSitiosWeb

    ''' <summary>
    ''' Holds the URL of the list row loaded into the fields, or "" for a new capture. tsbGuardar
    ''' uses it to choose between insert and update and to exclude the current row from the
    ''' duplicate check. tsbEliminar uses it as the row to delete.
    ''' </summary>
    Private strUrlSel As String = ""
    ''' <summary>
    ''' A new table is created and bound to lstSitios on each call to Sitios. The selection handler
    ''' reads its rows through the list items.
    ''' </summary>
    Private dtSitios As DataTable

    ''' <summary>
    ''' NuevaCaptura runs before Sitios, so the fields and strUrlSel start empty and the list is
    ''' loaded with nothing selected.
    ''' </summary>
    Private Sub frmSitiosWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        NuevaCaptura()
        Sitios()
    End Sub

    Private Sub Idioma()
        ' Same mapping as elsewhere: 1, 2 and 3 are Spanish, English and Portuguese. Any other
        ' value keeps the designer texts.
        Select Case intIdioma
            Case 1
                Me.Text = "Sitios Web"
                tslTitulo.Text = "Sitios Web"
                tsbNuevo.Text = "Nuevo"
                tsbGuardar.Text = "Guardar"
                tsbEliminar.Text = "Eliminar"
                tsbAbrir.Text = "Abrir sitio"
                tsbCerrar.Text = "Cerrar"
                lblUrl.Text = "Sitio:"
                lblUsuario.Text = "Usuario:"
                lblPassword.Text = "Password:"
            Case 2
                Me.Text = "Web Sites"
                tslTitulo.Text = "Web Sites"
                tsbNuevo.Text = "New"
                tsbGuardar.Text = "Save"
                tsbEliminar.Text = "Delete"
                tsbAbrir.Text = "Open site"
                tsbCerrar.Text = "Close"
                lblUrl.Text = "Site:"
                lblUsuario.Text = "User:"
                lblPassword.Text = "Password:"
            Case 3
                Me.Text = "Sites Web"
                tslTitulo.Text = "Sites Web"
                tsbNuevo.Text = "Novo"
                tsbGuardar.Text = "Salvar"
                tsbEliminar.Text = "Excluir"
                tsbAbrir.Text = "Abrir site"
                tsbCerrar.Text = "Fechar"
                lblUrl.Text = "Site:"
                lblUsuario.Text = "Usuário:"
                lblPassword.Text = "Senha:"
        End Select
    End Sub

    ''' <summary>
    ''' Shared error box for every database and browser failure in this form. Languages 2 and 3 get
    ''' their own text, and any other value gets Spanish.
    ''' </summary>
    Private Sub MensajeError(ByVal strMensaje As String)
        Select Case intIdioma
            Case 2
                MessageBox.Show("The following error has occurred: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 3
                MessageBox.Show("O seguinte erro ocurriu: '" & strMensaje & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Else
                MessageBox.Show("Ocurrió el siguiente error: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    Private Sub NuevaCaptura()
        ' Clearing strUrlSel is what makes the next save an insert instead of an update.
        strUrlSel = ""
        cmbUrl.Text = ""
        txtUsuario.Text = ""
        txtPassword.Text = ""
        cmbUrl.Focus()
    End Sub

    'Lista de sitios del usuario
    Private Sub Sitios()
        ' The list is unbound before Items.Clear because Items cannot be changed while a
        ' DataSource is set.
        lstSitios.DataSource = Nothing
        lstSitios.Items.Clear()

        ' When DbConn gives Nothing, the list stays empty and unbound.
        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Sql As String
            dbC_Sql = "SELECT "
            dbC_Sql += "usw_url, "
            dbC_Sql += "usw_usuario, "
            dbC_Sql += "usw_password "
            dbC_Sql += "FROM "
            dbC_Sql += "usuario_sitio_web "
            dbC_Sql += "WHERE "
            dbC_Sql += "usr_id = @usr_id "
            dbC_Sql += "ORDER BY "
            dbC_Sql += "usw_url ASC"

            Dim dbC_Cmd As New SqlCommand(dbC_Sql, dbC_Con)
            dbC_Cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")

            Dim dbC_DtAd As New SqlDataAdapter
            dbC_DtAd.SelectCommand = dbC_Cmd
            ' A fresh table is used on each call, so rows from the previous load are not mixed
            ' with the new ones.
            dtSitios = New DataTable("Sitios")
            Try
                dbC_DtAd.Fill(dtSitios)
            Catch dbC_Exc As Exception
                ' On failure, the method exits before the handler is touched, so the handler's
                ' state is left as it was.
                dbC_Con.Close()
                MensajeError(dbC_Exc.Message)
                Exit Sub
            End Try
            dbC_Con.Close()

            ' The handler is detached while binding because binding and resetting the selection
            ' raise SelectedIndexChanged. Without this, the first row would be copied into the
            ' fields and strUrlSel set, turning the next save into an update. The handler has no
            ' Handles clause, so it is attached only here, after a successful load.
            RemoveHandler lstSitios.SelectedIndexChanged, AddressOf lstSitios_SelectedIndexChanged
            lstSitios.DisplayMember = "usw_url"
            lstSitios.DataSource = dtSitios
            ' No site starts selected, so the empty fields left by NuevaCaptura stay as they are.
            lstSitios.SelectedIndex = -1
            AddHandler lstSitios.SelectedIndexChanged, AddressOf lstSitios_SelectedIndexChanged
        End If
    End Sub

    Private Sub lstSitios_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Index -1 arrives from tsbNuevo and from Sitios. Or evaluates both sides, which is
        ' harmless here.
        If lstSitios.SelectedIndex < 0 Or dtSitios Is Nothing Then
            Exit Sub
        End If
        Dim drSitio As DataRowView = CType(lstSitios.SelectedItem, DataRowView)
        ' Null columns become "" through & "". The stored URL becomes the key for update and
        ' delete, even if the user later edits cmbUrl.
        strUrlSel = CStr(drSitio.Item("usw_url") & "")
        cmbUrl.Text = strUrlSel
        txtUsuario.Text = CStr(drSitio.Item("usw_usuario") & "")
        txtPassword.Text = CStr(drSitio.Item("usw_password") & "")
    End Sub

    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
        ' Clearing the selection raises the handler, which exits on -1. NuevaCaptura then empties
        ' the fields.
        lstSitios.SelectedIndex = -1
        NuevaCaptura()
    End Sub

    Private Sub tsbGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        ' Text made only of spaces counts as empty.
        If Len(Trim(cmbUrl.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the site address.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar o endereço do site.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar la dirección del sitio.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            cmbUrl.Focus()
            Exit Sub
        End If

        ' DbConn must return an open connection, since ExecuteScalar is called below without
        ' opening it.
        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            Dim dbC_Sql As String
            dbC_Cmd.Connection = dbC_Con
            ' The parameters are added once to one command and are shared by the duplicate check
            ' and by the insert or update that follows.
            dbC_Cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")
            dbC_Cmd.Parameters.AddWithValue("@usw_url", Trim(cmbUrl.Text))
            dbC_Cmd.Parameters.AddWithValue("@usw_usuario", Trim(txtUsuario.Text))
            ' The password is sent as typed, spaces included, while the URL and the user are
            ' trimmed.
            dbC_Cmd.Parameters.AddWithValue("@usw_password", txtPassword.Text)
            dbC_Cmd.Parameters.AddWithValue("@usw_url_ant", strUrlSel)

            Try
                'El mismo sitio no se registra dos veces para el usuario
                dbC_Sql = "SELECT COUNT(*) FROM usuario_sitio_web WHERE usr_id = @usr_id AND usw_url = @usw_url AND usw_url <> @usw_url_ant"
                dbC_Cmd.CommandText = dbC_Sql
                If CInt(dbC_Cmd.ExecuteScalar) > 0 Then
                    ' The connection is closed before the message, and the fields keep their text
                    ' so the user can correct the URL.
                    dbC_Con.Close()
                    Select Case intIdioma
                        Case 2
                            MessageBox.Show("The site is already registered.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O site já está registrado.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case Else
                            MessageBox.Show("El sitio ya está registrado.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    cmbUrl.Focus()
                    Exit Sub
                End If

                ' An empty strUrlSel means no list row was loaded, so a new row is inserted.
                ' Otherwise the loaded row is updated.
                If Len(strUrlSel) = 0 Then
                    dbC_Sql = "INSERT INTO usuario_sitio_web("
                    dbC_Sql += "usr_id, "
                    dbC_Sql += "usw_url, "
                    dbC_Sql += "usw_usuario, "
                    dbC_Sql += "usw_password) "
                    dbC_Sql += "VALUES("
                    dbC_Sql += "@usr_id, "
                    dbC_Sql += "@usw_url, "
                    dbC_Sql += "@usw_usuario, "
                    dbC_Sql += "@usw_password)"
                Else
                    dbC_Sql = "UPDATE usuario_sitio_web "
                    dbC_Sql += "SET "
                    dbC_Sql += "usw_url = @usw_url, "
                    dbC_Sql += "usw_usuario = @usw_usuario, "
                    dbC_Sql += "usw_password = @usw_password "
                    dbC_Sql += "WHERE "
                    dbC_Sql += "usr_id = @usr_id AND "
                    ' The row is matched by its previous URL, so a rename changes the URL of that
                    ' same row instead of creating another.
                    dbC_Sql += "usw_url = @usw_url_ant"
                End If
                dbC_Cmd.CommandText = dbC_Sql
                ' ExecuteScalar runs the insert or update, and its return value is not used.
                dbC_Cmd.ExecuteScalar()

            Catch dbC_Exc As Exception
                dbC_Con.Close()
                MensajeError(dbC_Exc.Message)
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
            ' The list is reloaded first and the capture reset after, so strUrlSel returns to ""
            ' and the next save inserts.
            Sitios()
            NuevaCaptura()
        End If
    End Sub

    Private Sub tsbEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEliminar.Click
        ' Only a site loaded from the list can be deleted. A new capture does nothing.
        If Len(strUrlSel) = 0 Then
            Exit Sub
        End If

        Dim rsp As DialogResult
        Select Case intIdioma
            Case 2
                rsp = MessageBox.Show("Do you want to delete the site '" & strUrlSel & "'?", "DELETE", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case 3
                rsp = MessageBox.Show("Deseja excluir o site '" & strUrlSel & "'?", "EXCLUIR", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case Else
                rsp = MessageBox.Show("Desea eliminar el sitio '" & strUrlSel & "'?", "ELIMINAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Select
        If rsp <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            dbC_Cmd.Connection = dbC_Con
            ' The row is chosen by strUrlSel, not by the text in cmbUrl, so edits in the field do
            ' not change which row is removed.
            dbC_Cmd.CommandText = "DELETE FROM usuario_sitio_web WHERE usr_id = @usr_id AND usw_url = @usw_url"
            dbC_Cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")
            dbC_Cmd.Parameters.AddWithValue("@usw_url", strUrlSel)
            Try
                dbC_Cmd.ExecuteScalar()
            Catch dbC_Exc As Exception
                dbC_Con.Close()
                MensajeError(dbC_Exc.Message)
                Exit Sub
            End Try
            dbC_Con.Close()
            Sitios()
            NuevaCaptura()
        End If
    End Sub

    'Abre el sitio en el navegador predeterminado
    Private Sub tsbAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbrir.Click
        ' The typed text is used, not strUrlSel, so an address can be opened before it is saved.
        Dim strUrl As String = Trim(cmbUrl.Text)
        If Len(strUrl) = 0 Then
            Exit Sub
        End If
        If InStr(strUrl, "://") = 0 Then
            strUrl = "http://" & strUrl
        End If
        Try
            ' Process.Start with a URL hands it to the shell's default handler. Any exception is
            ' shown through MensajeError instead of closing the form.
            Process.Start(strUrl)
        Catch ex As Exception
            MensajeError(ex.Message)
        End Try
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        ' Closing does not save, so any unsaved text in the fields is lost.
        Me.Close()
    End Sub

End Class

''' <summary>
''' Lists user profiles from the rol table in a FlexGrid and lets the user search, create, edit and
''' delete them, with captions in one of three languages chosen by intIdioma. On load the form sets
''' its captions and empties the grid. It then shows or hides the New, Edit and Delete actions from
''' the permission rows of the current user's role. Rows appear only after a search or after the
''' edit dialog closes, through ObtienePerfiles, which rebuilds the grid with ConfiguraPerfiles and
''' fills it from a query shaped by the filter combo and text box. Toolbar buttons and menu items
''' share Nuevo, Editar and Eliminar, and Eliminar removes the role's permissions and the role in
''' one transaction.
''' </summary>
Public Class frmPerfiles

    Private Sub frmPerfiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions come first so the filter combo already holds its language's entries before the
        ' grid and permissions are set up.
        Idioma()
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ' Only the empty grid is prepared here; no query runs on load, so the list stays empty
        ' until a search, a new profile or an edit reloads it.
        ConfiguraPerfiles()
        Me.Cursor = Cursors.Default
        ' Runs last, after the controls have their captions, and may hide New, Delete and Edit
        ' depending on what the database returns.
        Permisos()
    End Sub

    ' Asigna el idioma a las cadenas de texto del formulario.
    Private Sub Idioma()
        ' Any intIdioma other than 1, 2 or 3 leaves every caption and the filter combo as set in
        ' the designer.
        Select Case intIdioma
            ' Idioma español.
            Case 1
                Me.Text = "Perfiles"
                Me.lblBuscarPor.Text = "Buscar por:"
                Me.lblBuscar.Text = "Buscar:"
                Me.tsbFiltrar.Text = "Buscar ahora"
                Me.tslNomCat.Text = "Perfiles"
                Me.tsbNew.Text = "Nuevo"
                Me.tsbNew.ToolTipText = "Nuevo perfíl"
                Me.tsbEdit.Text = "Editar"
                Me.tsbEdit.ToolTipText = "Editar perfíl"
                Me.tsbDel.Text = "Eliminar"
                Me.tsbDel.ToolTipText = "Eliminar perfíl"
                Me.tsbSalir.Text = "Salir"
                Me.tsbSalir.ToolTipText = "Salir de perfiles"
                Me.tmiNew.Text = "Nuevo"
                Me.tmiNew.ToolTipText = "Nuevo perfíl"
                Me.tmiEdit.Text = "Editar"
                Me.tmiEdit.ToolTipText = "Editar perfíl"
                Me.tmiDel.Text = "Eliminar"
                Me.tmiDel.ToolTipText = "Eliminar perfíl"

                ' The combo is cleared before refilling so a repeated call does not duplicate
                ' entries; the entry texts must match the Case labels in
                ' tscmbFiltro_SelectedIndexChanged and ObtienePerfiles, which pick the filter by
                ' text, not by index.
                Me.tscmbFiltro.Items.Clear()
                Me.tscmbFiltro.Items.Add("Todos")
                Me.tscmbFiltro.Items.Add("Clave")
                Me.tscmbFiltro.Items.Add("Nombre")
                ' Starting on the no-filter entry means a first search lists every profile.
                Me.tscmbFiltro.Text = "Todos"

                ' Idioma inglés.
            Case 2
                Me.Text = "User Profiles"
                Me.lblBuscarPor.Text = "Search for:"
                Me.lblBuscar.Text = "Search:"
                Me.tsbFiltrar.Text = "Search now"
                Me.tslNomCat.Text = "User Profiles"
                Me.tsbNew.Text = "New"
                Me.tsbNew.ToolTipText = "New profile"
                Me.tsbEdit.Text = "Edit"
                Me.tsbEdit.ToolTipText = "Edit profile"
                Me.tsbDel.Text = "Delete"
                Me.tsbDel.ToolTipText = "Delete profile"
                Me.tsbSalir.Text = "Close"
                Me.tsbSalir.ToolTipText = "Close"
                Me.tmiNew.Text = "New"
                Me.tmiNew.ToolTipText = "New profile"
                Me.tmiEdit.Text = "Edit"
                Me.tmiEdit.ToolTipText = "Edit profile"
                Me.tmiDel.Text = "Delete"
                Me.tmiDel.ToolTipText = "Delete profile"

                Me.tscmbFiltro.Items.Clear()
                Me.tscmbFiltro.Items.Add("All")
                Me.tscmbFiltro.Items.Add("ID")
                Me.tscmbFiltro.Items.Add("Name")
                Me.tscmbFiltro.Text = "All"

                ' Idioma Portugues
            Case 3
                Me.Text = "Perfis"
                Me.lblBuscarPor.Text = "Buscar por:"
                Me.lblBuscar.Text = "Buscar:"
                Me.tsbFiltrar.Text = "Buscar ahora"
                Me.tslNomCat.Text = "Perfis"
                Me.tsbNew.Text = "Novo"
                Me.tsbNew.ToolTipText = "Novo perfil"
                Me.tsbEdit.Text = "Editar"
                Me.tsbEdit.ToolTipText = "Editar perfil"
                Me.tsbDel.Text = "Eliminar"
                Me.tsbDel.ToolTipText = "Eliminar perfil"
                Me.tsbSalir.Text = "Salir"
                Me.tsbSalir.ToolTipText = "Salir do perfis"
                Me.tmiNew.Text = "Novo"
                Me.tmiNew.ToolTipText = "Novo perfil"
                Me.tmiEdit.Text = "Editar"
                Me.tmiEdit.ToolTipText = "Editar perfil"
                Me.tmiDel.Text = "Eliminar"
                Me.tmiDel.ToolTipText = "Eliminar perfil"

                Me.tscmbFiltro.Items.Clear()
                Me.tscmbFiltro.Items.Add("Todos")
                Me.tscmbFiltro.Items.Add("Chave")
                Me.tscmbFiltro.Items.Add("Nome")
                Me.tscmbFiltro.Text = "Todos"
        End Select
    End Sub

    ' Prepara el FlexGrid de Perfiles.
    Private Sub ConfiguraPerfiles()
        ' Column 0 holds rol_id, column 1 rol_descripcion and column 2 the active flag;
        ' ObtienePerfiles, Editar and Eliminar read and write these positions by index.
        Select Case intIdioma
            ' Actualiza las descripciones.
            Case 1
                Me.fgCat.Cols(0).Caption = "Clave"
                Me.fgCat.Cols(1).Caption = "Nombre"
                Me.fgCat.Cols(2).Caption = "Activo"
            Case 2
                Me.fgCat.Cols(0).Caption = "ID"
                Me.fgCat.Cols(1).Caption = "Name"
                Me.fgCat.Cols(2).Caption = "Active"
            Case 3
                Me.fgCat.Cols(0).Caption = "Chave"
                Me.fgCat.Cols(1).Caption = "Nome"
                Me.fgCat.Cols(2).Caption = "Ativo"
        End Select

        ' Oculta la primer columna.
        Me.fgCat.Cols.Count = 3
        ' Dropping to one row discards the previous results and keeps only the caption row, so
        ' each ObtienePerfiles call starts from an empty list and AddItem appends after it.
        Me.fgCat.Rows.Count = 1
        ' The key stays hidden but still holds the value that Editar and Eliminar read back from
        ' the selected row.
        Me.fgCat.Cols(0).Visible = False
        ' Typing the column as Boolean matches the True and False values ObtienePerfiles writes
        ' into it.
        Me.fgCat.Cols(2).DataType = GetType(System.Boolean)
        Me.fgCat.AutoSizeCols()
        ' Freezing the first two columns keeps the hidden key and the name in place when the grid
        ' scrolls sideways.
        Me.fgCat.Cols.Frozen = 2
    End Sub

    ' Asigna los permisos.
    Private Sub Permisos()
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmCommand As SqlClient.SqlCommand
        Dim sSQL As String
        Dim drResult As SqlClient.SqlDataReader

        ' Obtiene la conexión.
        cnConnection = DbConn()
        ' When DbConn returns Nothing, the toolbar and menu keep their designer visibility and no
        ' permission is applied.
        If Not cnConnection Is Nothing Then
            ' Prepara el objeto SqlCommand.
            cmCommand = New SqlClient.SqlCommand
            cmCommand.Connection = cnConnection

            ' Los permisos se asocian por rol, módulo, opción y opción de menú.
            sSQL = "SELECT * "
            sSQL = sSQL & "FROM "
            sSQL = sSQL & "rol_modulo_opcion_nivel_dos "
            sSQL = sSQL & "WHERE "
            ' The role is looked up from strUsrId inside the same statement, so the user id is the
            ' only parameter; the product, module and option numbers fix which permission rows are
            ' read.
            sSQL = sSQL & "rol_id = " & "(SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
            sSQL = sSQL & "prod_id = " & intProducto & " AND "
            sSQL = sSQL & "mod_id = 1 AND "
            sSQL = sSQL & "op_id = 20"
            cmCommand.CommandText = sSQL
            cmCommand.Parameters.AddWithValue("@usr_id", strUsrId)
            Try
                drResult = cmCommand.ExecuteReader
                ' Each returned row sets one action, and an action with no row keeps its previous
                ' visibility. If two rows share a mond_id, the last one read wins; for example, a
                ' row with mond_id 20 and rmond_mostrar 0 hides Delete.
                While drResult.Read()
                    ' Identifica la opción de menú y asigna los permisos.
                    Select Case CInt(drResult("mond_id"))
                        Case 10
                            ' Only the value 1 shows the button; 0 or any other number hides it.
                            If CInt(drResult("rmond_mostrar")) = 1 Then
                                Me.tsbNew.Visible = True
                            Else
                                Me.tsbNew.Visible = False
                            End If
                        Case 20
                            If CInt(drResult("rmond_mostrar")) = 1 Then
                                Me.tsbDel.Visible = True
                            Else
                                Me.tsbDel.Visible = False
                            End If
                        Case 30
                            If CInt(drResult("rmond_mostrar")) = 1 Then
                                Me.tsbEdit.Visible = True
                            Else
                                Me.tsbEdit.Visible = False
                            End If
                    End Select
                End While

                drResult.Close()
            Catch ex As Exception
                ' Any failure while reading permissions leaves New, Delete and Edit hidden. The
                ' menu items tmiNew, tmiEdit and tmiDel follow the toolbar buttons after this
                ' block.
                Me.tsbNew.Visible = False
                Me.tsbDel.Visible = False
                Me.tsbEdit.Visible = False
            End Try
            ' The menu items copy the toolbar buttons' availability, so both ways to reach an
            ' action agree after either success or the Catch.
            Me.tmiNew.Available = Me.tsbNew.Available
            Me.tmiDel.Available = Me.tsbDel.Available
            Me.tmiEdit.Available = Me.tsbEdit.Available
            ' Closed here for both outcomes, because the Catch above does not return.
            cnConnection.Close()
        End If

    End Sub

    ' Manda habilitar el filtro.
    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        Select Case Me.tscmbFiltro.Text
            Case "Todos", "All", "Activos", "Inactivos"
                Me.tstxtFiltro.Text = ""
                Me.tstxtFiltro.Enabled = False
            Case "Clave", "Nombre", "ID", "Name", "Chave", "Nome"
                Me.tstxtFiltro.Enabled = True
        End Select
    End Sub

    ' Obtiene los datos de la bases de datos.
    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        ' The search runs only on this click, not while the user types.
        ObtienePerfiles()
    End Sub

    ' Obtiene los perfiles a listar de acuerdo al filtro escogido y sentencia 
    ' de búsqueda.
    Private Sub ObtienePerfiles()
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmCommand As SqlClient.SqlCommand
        Dim sSQL As String
        Dim drResult As SqlClient.SqlDataReader

        ' Configura el FlexGrid.
        ConfiguraPerfiles()

        ' Obtiene la conexión.
        cnConnection = DbConn()
        ' With no connection the grid stays empty, as ConfiguraPerfiles left it.
        If Not cnConnection Is Nothing Then
            ' Prepara el objeto SqlCommand.
            sSQL = "SELECT "
            sSQL = sSQL & "rol_id, "
            sSQL = sSQL & "rol_descripcion, "
            sSQL = sSQL & "rol_estatus "
            sSQL = sSQL & "FROM "
            sSQL = sSQL & "rol "

            ' Verifica el filtro de búsqueda.
            Select Case Me.tscmbFiltro.Text
                ' The search text may appear anywhere in the value; for example, with Name
                ' selected and "adm" typed, every description containing "adm" is returned. For
                ' the no-filter entries no WHERE clause is added and every role is listed.
                Case "Clave", "ID", "Chave"
                    sSQL = sSQL & "WHERE rol_id LIKE '%' + @filtro + '%'"
                Case "Nombre", "Name", "Nome"
                    sSQL = sSQL & "WHERE rol_descripcion LIKE '%' + @filtro + '%'"
                Case "Activos"
                    sSQL = sSQL & "WHERE rol_estatus = 1"
                Case "Inactivos"
                    sSQL = sSQL & "WHERE rol_estatus = 0"
            End Select

            cmCommand = New SqlClient.SqlCommand(sSQL, cnConnection)
            ' The parameter is always added, but the statement refers to it only for the key and
            ' name filters.
            cmCommand.Parameters.AddWithValue("@filtro", Me.tstxtFiltro.Text)
            Try
                drResult = cmCommand.ExecuteReader()
                ' Se recorren los registros obtenidos.
                While drResult.Read
                    ' A blank row is appended first so that Rows.Count - 1 points at it for the
                    ' three SetData calls.
                    Me.fgCat.AddItem("")
                    ' Obtiene los datos de la consulta
                    Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 0, drResult("rol_id"))
                    Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 1, drResult("rol_descripcion"))
                    ' A rol_estatus of 1 becomes True; any other value, including 0, becomes
                    ' False.
                    If CInt(drResult("rol_estatus")) = 1 Then
                        Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 2, True)
                    Else
                        Me.fgCat.SetData(Me.fgCat.Rows.Count - 1, 2, False)
                    End If
                End While
                drResult.Close()
            Catch ex As Exception
                ' On failure the connection is closed and the method returns early, so
                ' AutoSizeCols is skipped and any rows already added stay in the grid.
                cnConnection.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Return
            End Try

            ' Columns are resized to the loaded contents before the connection is closed.
            Me.fgCat.AutoSizeCols()

            ' Cierra el objeto Connection.
            cnConnection.Close()
        End If
    End Sub

    ' Carga el formulario para administrar perfiles.
    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Nuevo()
    End Sub
    Private Sub tmiNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiNew.Click
        Nuevo()
    End Sub
    ''' <summary>
    ''' Shared by the toolbar button and the menu item.
    ''' </summary>
    Private Sub Nuevo()
        Dim frmPer As New frmPerfilesMod()
        ' 0 is passed as Clave, whereas Editar passes the selected row's rol_id.
        frmPer.Clave = 0
        frmPer.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so the reload sees whatever it saved; the
        ' reload keeps the current filter, so a new profile is listed only if it matches.
        ObtienePerfiles()
    End Sub

    ' Carga el formulario para administrar perfiles.
    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Editar()
    End Sub
    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Editar()
    End Sub
    Private Sub Editar()
        ' Only a row below the caption row opens the dialog.
        If Me.fgCat.Row > 0 Then
            Dim frmPer As New frmPerfilesMod()
            ' Column 0 holds the hidden rol_id, which CInt converts for Clave.
            frmPer.Clave = CInt(Me.fgCat.GetData(Me.fgCat.Row, 0))
            frmPer.ShowDialog()
            ' Reloading after the dialog closes shows any change it made, still under the current
            ' filter.
            ObtienePerfiles()
        End If
    End Sub

    Private Sub tsbDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        Eliminar()
    End Sub
    Private Sub tmiDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiDel.Click
        Eliminar()
    End Sub
    ''' <summary>
    ''' Deletes the selected profile's rol_permiso rows first and then its rol row, both in one
    ''' transaction, so a failure in either step undoes both.
    ''' </summary>
    Private Sub Eliminar()
        ' Verifica que haya un perfil seleccionado.
        If Me.fgCat.Row > 0 Then
            ' A row whose hidden key is empty is ignored, so no delete runs for a blank row.
            If Len(Me.fgCat.GetData(Me.fgCat.Row, 0)) > 0 Then
                Dim cnConnection As SqlClient.SqlConnection
                Dim cmCommand As SqlClient.SqlCommand
                Dim sSQL As String
                Dim trTransaction As SqlClient.SqlTransaction

                ' Obtiene la conexión.
                cnConnection = DbConn()
                If Not cnConnection Is Nothing Then
                    trTransaction = cnConnection.BeginTransaction
                    ' Prepara el objeto SqlCommand.
                    cmCommand = New SqlClient.SqlCommand
                    cmCommand.Connection = cnConnection
                    ' A command on a connection with a pending local transaction must carry that
                    ' transaction, or SqlClient will not execute it.
                    cmCommand.Transaction = trTransaction

                    ' Se eliminan los permisos relacionados al rol.
                    sSQL = "DELETE FROM rol_permiso WHERE rol_id = @rol_id"
                    cmCommand.CommandText = sSQL
                    ' The same @rol_id parameter stays on the command and is reused by the second
                    ' DELETE.
                    cmCommand.Parameters.AddWithValue("@rol_id", Me.fgCat.GetData(Me.fgCat.Row, 0))
                    Try
                        ' ExecuteScalar is used only to run the DELETE; its result is ignored.
                        cmCommand.ExecuteScalar()
                    Catch ex As SqlClient.SqlException
                        ' Only SqlException is caught. The rollback comes before the connection is
                        ' closed, and Return leaves the grid unchanged.
                        trTransaction.Rollback()
                        cnConnection.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return
                    End Try

                    ' Se elimina el perfil.
                    sSQL = "DELETE FROM rol WHERE rol_id = @rol_id"
                    cmCommand.CommandText = sSQL
                    Try
                        cmCommand.ExecuteScalar()
                    Catch ex As SqlClient.SqlException
                        ' A failure here also rolls back the rol_permiso rows deleted above, so
                        ' the permissions are kept if the role cannot be removed.
                        trTransaction.Rollback()
                        cnConnection.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("No se puede eliminar el perfil debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return
                    End Try
                    ' Commits only after both deletes have succeeded.
                    trTransaction.Commit()
                    ' Cierra el objeto Connection.
                    cnConnection.Close()
                    ' The grid row is removed in place instead of reloading, so the other results
                    ' of the current filter stay as they are.
                    Me.fgCat.RemoveItem(Me.fgCat.Row)
                End If
            End If
        End If

    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

End Class

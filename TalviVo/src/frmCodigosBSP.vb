' Lists the IATA/BSP codes of the tsr_codigo_bsp table in a grid, filters them, and lets the user
' add, edit or delete them. On load the form applies the captions for the language in intIdioma
' and lays out an empty grid. It then shows or hides the New, Edit and Delete buttons from the
' role's rows in rol_modulo_opcion_nivel_dos; the grid stays empty until a search runs.
' ObtieneCodigos rebuilds the grid from the combo's field choice and the search text, and New and
' Edit reload it after the modal edit form closes. Delete removes one non-default row in a
' transaction and drops it from the grid without a reload.
Imports System.Data.SqlClient
Public Class frmCodigosBSP

    ''' <summary>
    ''' Idioma runs first so the English and Portuguese combo items exist before anything reads
    ''' them. Permisos runs after the cursor is reset, so the wait cursor covers only the grid
    ''' setup. No query of codes happens here; the grid holds only its caption row until the user
    ''' searches.
    ''' </summary>
    Private Sub frmCodigosBSP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        Cursor = Cursors.WaitCursor
        WindowState = FormWindowState.Maximized
        Call ConfiguraCodigos()
        Cursor = Cursors.Default
        Call Permisos()
    End Sub

    ''' <summary>
    ''' Reads the permission rows for the current user's role, the product in intProducto and fixed
    ''' module, option and menu ids, and maps each row onto a toolbar button's visibility. If no
    ''' connection is returned, nothing is queried and the buttons keep their designer state. The
    ''' connection is closed after the Try on both the success and the error path.
    ''' </summary>
    Private Sub Permisos()
        Dim DbConn As SqlConnection = modTalviVo.DbConn()

        If Not DbConn Is Nothing Then
            Dim command As New SqlCommand
            command.Connection = DbConn
            Dim strsql As String
            Dim result As SqlDataReader

            ' Each fragment ends in a space so the concatenated words stay apart.
            strsql = "SELECT * "
            strsql = strsql & "FROM "
            strsql = strsql & "rol_modulo_opcion_nivel_dos "
            strsql = strsql & "WHERE "
            ' Only the rows of the user's own role, as frmPerfiles reads them; without it any role's rows decided.
            strsql = strsql & "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
            strsql = strsql & "prod_id = " & intProducto & " AND "
            strsql = strsql & "mod_id = 1 AND "
            strsql = strsql & "op_id = 30 AND "
            strsql = strsql & "monu_id = 20"
            command.CommandText = strsql
            ' Appending an empty string turns a Nothing user id into an empty String, so the
            ' parameter always carries a string value.
            command.Parameters.AddWithValue("@usr_id", strUsrId & "")
            Try
                result = command.ExecuteReader()

                ' The buttons start visible from the designer. Only rows that are returned can
                ' hide them, so with no rows all three stay as designed. An error hides all three.
                ' mond_id 10, 20 and 30 drive New, Edit and Delete respectively.
                While result.Read
                    ' A mond_id outside the three handled values is ignored. An rmond_mostrar of 1
                    ' shows the button and any other value hides it. If two rows share a mond_id,
                    ' the last one read decides.
                    Select Case CInt(result("mond_id"))
                        Case 10
                            If CInt(result("rmond_mostrar")) = 1 Then
                                tsbNew.Visible = True
                            Else
                                tsbNew.Visible = False
                            End If
                        Case 20
                            If CInt(result("rmond_mostrar")) = 1 Then
                                tsbEdit.Visible = True
                            Else
                                tsbEdit.Visible = False
                            End If
                        Case 30
                            If CInt(result("rmond_mostrar")) = 1 Then
                                tsbDel.Visible = True
                            Else
                                tsbDel.Visible = False
                            End If
                    End Select
                End While
                result.Close()

            Catch ex As Exception
                tsbNew.Visible = False
                tsbEdit.Visible = False
                tsbDel.Visible = False
            End Try
            DbConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cases 2 and 3 replace the combo items and preselect the "all" entry. Case 1 leaves the combo
    ''' items and menu item texts as the designer set them. Combo texts must equal the literal
    ''' strings compared in tscmbFiltro_SelectedIndexChanged and ObtieneCodigos, because both
    ''' compare Text directly. An intIdioma outside 1 to 3 changes no caption.
    ''' </summary>
    Private Sub Idioma()
        'Formato del Formulario
        Select Case intIdioma
            Case 1 'Español
                Me.Text = "Directorio Códigos IATA"
                lblBuscarPor.Text = "Buscar por:"
                lblBuscar.Text = "Texto a buscar:"
                tsbFiltrar.Text = "Buscar ahora"
                tslNomCat.Text = "Directorio Códigos IATA"
                tsbNew.Text = "Nuevo"
                tsbNew.ToolTipText = "Nuevo código"
                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar código"
                tsbDel.Text = "Eliminar"
                tsbDel.ToolTipText = "Eliminar código"
                tsbSalir.Text = "Salir"
                tsbSalir.ToolTipText = "Salir de directorio códigos IATA"
            Case 2 'Inglés
                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("All")
                tscmbFiltro.Items.Add("IATA Code")
                tscmbFiltro.Items.Add("AirLine Code")
                tscmbFiltro.Items.Add("Description")
                ' Preselecting "All" matches no WHERE branch in ObtieneCodigos, so a search from
                ' this state returns every code.
                tscmbFiltro.Text = "All"
                Me.Text = "IATA Codes Directory"
                lblBuscarPor.Text = "Search for:"
                lblBuscar.Text = "Text to search for:"
                tsbFiltrar.Text = "Search now"
                tslNomCat.Text = "IATA Codes Directory"
                tsbNew.Text = "New"
                tsbNew.ToolTipText = "New code"
                tsbEdit.Text = "Edit"
                tsbEdit.ToolTipText = "Edit code"
                tsbDel.Text = "Delete"
                tsbDel.ToolTipText = "Delete code"
                tsbSalir.Text = "Exit"
                tsbSalir.ToolTipText = "Exit IATA Codes Directory"
                tmiNew.Text = "New code"
                tmiEdit.Text = "Edit code"
                tmiDel.Text = "Delete code"
            Case 3 'PT
                Me.Text = "Diretório dos Códigos IATA"
                lblBuscarPor.Text = "Procurar por:"
                lblBuscar.Text = "Procurar:"
                tsbFiltrar.Text = "Procurar agora"
                tslNomCat.Text = "Diretório dos Códigos IATA"
                tsbNew.Text = "Novo"
                tsbNew.ToolTipText = "Novo código"
                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar código"
                tsbDel.Text = "Eliminar"
                tsbDel.ToolTipText = "Eliminar código"
                tsbSalir.Text = "Fechar"
                tsbSalir.ToolTipText = "Fechar diretório dos códigos IATA"
                tmiNew.Text = "Novo"
                tmiNew.ToolTipText = "Novo código"
                tmiEdit.Text = "Editar"
                tmiEdit.ToolTipText = "Editar código"
                tmiDel.Text = "Eliminar"
                tmiDel.ToolTipText = "Eliminar código"
                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("Todos")
                tscmbFiltro.Items.Add("Código IATA")
                tscmbFiltro.Items.Add("LA")
                tscmbFiltro.Items.Add("Descrição")
                tscmbFiltro.Text = "Todos"
        End Select

    End Sub

    ''' <summary>
    ''' Setting the row count to 1 discards all data rows and keeps only row 0, the caption row that
    ''' the other methods skip with Row &gt; 0. Column 3 is hidden but holds the predeterminado flag
    ''' that Eliminar reads. Freezing one column keeps the code visible while scrolling sideways.
    ''' </summary>
    Private Sub ConfiguraCodigos()
        'Columnas
        fgCat.Cols.Count = 4

        'Renglones
        fgCat.Rows.Count = 1

        'Títulos
        Select Case intIdioma
            Case 1 'Español
                fgCat.Cols(0).Caption = "Clave"
                fgCat.Cols(1).Caption = "Clave L.A."
                fgCat.Cols(2).Caption = "Descripcion"
            Case 2 'Inglés
                fgCat.Cols(0).Caption = "IATA Code"
                fgCat.Cols(1).Caption = "AirLine code"
                fgCat.Cols(2).Caption = "Description"
            Case 3 'PT
                fgCat.Cols(0).Caption = "Chave"
                fgCat.Cols(1).Caption = "Chave L.A."
                fgCat.Cols(2).Caption = "Descrição"
        End Select
        fgCat.Cols(3).Visible = False
        fgCat.AutoSizeCols()

        'Freeze de columnas
        fgCat.Cols.Frozen = 1
        
    End Sub

    ''' <summary>
    ''' Choosing the "all" entry empties and disables the search box; choosing a field enables it.
    ''' Any other text leaves the box as it was.
    ''' </summary>
    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        Select Case intIdioma
            Case 1
                Select Case tscmbFiltro.Text
                    Case "Todos"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False

                    Case "Código", "Clave L.A.", "Descripción"
                        tstxtFiltro.Enabled = True
                End Select

            Case 2
                Select Case tscmbFiltro.Text
                    Case "All"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False

                    Case "IATA Code", "AirLine Code", "Description"
                        tstxtFiltro.Enabled = True
                End Select
            Case 3
                Select Case tscmbFiltro.Text
                    Case "Todos"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False

                    Case "Código IATA", "LA", "Descrição"
                        tstxtFiltro.Enabled = True
                End Select
        End Select
    End Sub

    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        Call ObtieneCodigos()
    End Sub

    ''' <summary>
    ''' Clears the grid first, so each call shows only the current result. The combo text picks the
    ''' column to filter on. With no connection the grid stays cleared.
    ''' </summary>
    Private Sub ObtieneCodigos()
        Call ConfiguraCodigos()
        Dim DbConn As SqlConnection = modTalviVo.DbConn()

        If Not DbConn Is Nothing Then
            Dim command As SqlCommand
            Dim strsql As String
            Dim result As SqlDataReader

            strsql = "SELECT * "
            strsql = strsql & "FROM "
            strsql = strsql & "tsr_codigo_bsp "

            ' Only a matching combo text adds a WHERE clause; any other text, including the "all"
            ' entry, leaves the query unfiltered. For example, in English with "AirLine Code" and
            ' text AB, the query becomes "SELECT * FROM tsr_codigo_bsp WHERE codbsp_clave_la LIKE
            ' @filtro".
            Select Case intIdioma
                Case 1
                    Select Case tscmbFiltro.Text
                        Case "Código"
                            strsql = strsql & "WHERE codbsp_codigo LIKE @filtro"
                        Case "Clave L.A."
                            strsql = strsql & "WHERE codbsp_clave_la LIKE @filtro"
                        Case "Descripción"
                            strsql = strsql & "WHERE codbsp_descripcion LIKE @filtro"
                    End Select
                Case 2
                    Select Case tscmbFiltro.Text
                        Case "IATA Code"
                            strsql = strsql & "WHERE codbsp_codigo LIKE @filtro"
                        Case "AirLine Code"
                            strsql = strsql & "WHERE codbsp_clave_la LIKE @filtro"
                        Case "Description"
                            strsql = strsql & "WHERE codbsp_descripcion LIKE @filtro"
                    End Select

                Case 3
                    Select Case tscmbFiltro.Text
                        Case "Código IATA"
                            strsql = strsql & "WHERE codbsp_codigo LIKE @filtro"
                        Case "LA"
                            strsql = strsql & "WHERE codbsp_clave_la LIKE @filtro"
                        Case "Descrição"
                            strsql = strsql & "WHERE codbsp_descripcion LIKE @filtro"
                    End Select
            End Select

            command = New SqlClient.SqlCommand(strsql, DbConn)
            ' The text is wrapped in % for a substring match: AB becomes %AB%, which matches XABY.
            ' The parameter is added even when no WHERE uses it; an empty box gives %%, which
            ' matches any non-null value.
            command.Parameters.AddWithValue("@filtro", "%" & tstxtFiltro.Text & "%")

            Try
                result = command.ExecuteReader()

                While result.Read
                    ' AddItem appends one row, so Rows.Count - 1 addresses the row just added.
                    ' Column 3 receives the default flag as an integer for Eliminar.
                    fgCat.AddItem("")
                    fgCat.SetData(fgCat.Rows.Count - 1, 0, result("codbsp_codigo"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 1, result("codbsp_clave_la"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, result("codbsp_descripcion"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 3, CInt(result("codbsp_predeterminado")))
                End While
                result.Close()

            Catch ex As Exception
                ' On a read or conversion error the connection is closed, the message is shown in
                ' the current language, and the method returns before AutoSizeCols. Rows read
                ' before the error stay in the grid.
                DbConn.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub

            End Try
            fgCat.AutoSizeCols()
            DbConn.Close()
        End If
    End Sub

    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Call Nuevo()
    End Sub

    Private Sub tmiNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiNew.Click
        Call Nuevo()
    End Sub

    ''' <summary>
    ''' An empty Clave is passed, where Editar passes the selected row's code. ShowDialog blocks
    ''' until the edit form closes. The grid then reloads with the current filter whether or not
    ''' anything was saved.
    ''' </summary>
    Private Sub Nuevo()
        Dim obj As New frmCodigosBSPMod
        obj.Clave = ""
        obj.ShowDialog()
        Call ObtieneCodigos()
    End Sub

    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Call Editar()
    End Sub

    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Call Editar()
    End Sub

    ''' <summary>
    ''' A double-click on the caption row (row 0) does nothing.
    ''' </summary>
    Private Sub fgCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgCat.DoubleClick
        If fgCat.Row > 0 Then Call Editar()
    End Sub

    ''' <summary>
    ''' Column 0 of the selected data row holds the code that is passed to the edit form. After the
    ''' form closes, the grid reloads so any change shows.
    ''' </summary>
    Private Sub Editar()
        If fgCat.Row > 0 Then
            Dim obj As New frmCodigosBSPMod
            obj.Clave = fgCat.GetData(fgCat.Row, 0)
            obj.ShowDialog()
            Call ObtieneCodigos()
        End If

    End Sub

    Private Sub tsbDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        Call Eliminar()
    End Sub

    Private Sub tmiDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiDel.Click
        Call Eliminar()
    End Sub

    ''' <summary>
    ''' A delete needs a selected data row and a code whose hidden flag in column 3 is 0. A non-zero
    ''' flag shows a warning and keeps the row. With no connection the method returns and the row
    ''' stays in the grid.
    ''' </summary>
    Private Sub Eliminar()
        If fgCat.Row > 0 Then
            ' A row with an empty code skips the database entirely and goes straight to RemoveItem
            ' below.
            If Len(fgCat.GetData(fgCat.Row, 0)) > 0 Then
                If CInt(fgCat.GetData(fgCat.Row, 3)) = 0 Then
                    Dim DbConn As SqlConnection = modTalviVo.DbConn()
                    If Not DbConn Is Nothing Then

                        Dim command As SqlCommand
                        Dim st As SqlTransaction
                        Dim strsql As String

                        ' The DELETE runs inside this transaction. A SqlException rolls it back,
                        ' closes the connection and exits before the grid is touched. Otherwise it
                        ' is committed.
                        st = DbConn.BeginTransaction()

                        command = New SqlCommand()
                        command.Connection = DbConn
                        command.Transaction = st

                        strsql = "DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo  = @codigo"

                        command.CommandText = strsql
                        command.Parameters.AddWithValue("@codigo", CStr(fgCat.GetData(fgCat.Row, 0)))

                        Try
                            ' The scalar result is unused. A DELETE that matches no row raises no
                            ' error, so the commit and the grid removal still happen.
                            command.ExecuteScalar()
                        Catch ex As SqlException
                            st.Rollback()
                            DbConn.Close()
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("No se puede eliminar el código debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("You can not delete this code due to the following reason: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("No se puede eliminar el código debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Sub
                        End Try

                        st.Commit()
                        DbConn.Close()
                    Else
                        Exit Sub
                    End If
                Else
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("No se puede eliminar este código ya que es predeterminado por el sistema.", "IMPOSIBLE ELIMINAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Case 2
                            MessageBox.Show("This is a predefined code and can not be deleted.", "IMPOSIBLE ELIMINAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Case 3
                            MessageBox.Show("No se puede eliminar este código ya que es predeterminado por el sistema.", "IMPOSIBLE ELIMINAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Select
                    Exit Sub

                End If
            End If

            ' The row is removed locally instead of reloading, so the rest of the grid still
            ' reflects the last search.
            fgCat.RemoveItem(fgCat.Row)
        End If
    End Sub

    ''' <summary>
    ''' Closing the form ends it.
    ''' </summary>
    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub


End Class

''' <summary>
''' Shows a searchable grid of the rows in table tsr_iata and opens an editor for a chosen row. On
''' load it applies captions for the language in intIdioma, sets up an empty three-column grid and
''' decides from the user's role whether editing is shown. Rows are loaded only when Search is
''' clicked, with an optional LIKE filter on one column picked from the combo box. The combo strings
''' set in Idioma must match, character for character, the strings tested in
''' tscmbFiltro_SelectedIndexChanged and ObtieneIatas. The toolbar button, the menu item and a
''' double-click all go through Editar, which reloads the grid after the editor closes.
''' </summary>
Public Class frmDirIatas

    Private Sub frmDirIatas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' The grid has only its header row here, so it stays empty until the user runs a search.
        ConfiguraIatas()

        Me.Cursor = Cursors.Default

        Permisos()
    End Sub

    ''' <summary>
    ''' Reads the permission rows for this product, module 1, option 30 and level 30. Only the row
    ''' with mond_id 10 matters, and it sets the visibility of both edit controls. If no such row
    ''' exists, the controls keep their designer visibility. If DbConn returns Nothing, nothing is
    ''' changed.
    ''' </summary>
    Private Sub Permisos()
        Dim cnn As SqlClient.SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim cmm As New SqlClient.SqlCommand
            cmm.Connection = cnn
            Dim dr As SqlClient.SqlDataReader
            Dim strSQL As String
            Dim intOpcion As Integer

            strSQL = "SELECT * "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "rol_modulo_opcion_nivel_dos "
            strSQL = strSQL & "WHERE "
            ' Only the rows of the user's own role, as frmPerfiles reads them; without it any role's rows decided.
            strSQL = strSQL & "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
            strSQL = strSQL & "prod_id = " & intProducto & " AND "
            strSQL = strSQL & "mod_id = 1 AND "
            strSQL = strSQL & "op_id = 30 AND "
            strSQL = strSQL & "monu_id = 30"

            cmm.CommandText = strSQL
            ' Concatenating "" turns a Nothing user id into an empty string, so the parameter
            ' always receives a string value.
            cmm.Parameters.AddWithValue("@usr_id", strUsrId & "")

            Try
                dr = cmm.ExecuteReader
                While dr.Read
                    intOpcion = CInt(dr("mond_id"))
                    Select Case intOpcion
                        Case 10
                            ' A value of 1 shows both edit controls, and any other value hides
                            ' them. The toolbar button and the menu item are kept in step.
                            If CInt(dr("rmond_mostrar")) = 1 Then
                                tsbEdit.Visible = True
                                tmiEdit.Visible = True
                            Else
                                tsbEdit.Visible = False
                                tmiEdit.Visible = False
                            End If

                    End Select
                End While
                dr.Close()
            Catch ex As Exception
                ' If the query fails, editing is denied by hiding both controls.
                tsbEdit.Visible = False
                tmiEdit.Visible = False
            End Try

            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions for intIdioma values 1 (Spanish), 2 (English) and 3 (Portuguese). Any other
    ''' value leaves the designer text and the combo items untouched.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1  'Español
                Me.Text = "Directorio IATAS"

                Me.lblBuscarPor.Text = "Buscar por:"
                Me.lblBuscar.Text = "Buscar:"
                Me.tsbFiltrar.Text = "Buscar ahora"

                tslNomCat.Text = "Directorio IATAS"

                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar IATA"
                tsbSalir.Text = "Salir"
                tsbSalir.ToolTipText = "Salir de directorio IATAS"

                tmiEdit.Text = "Editar"
                tmiEdit.ToolTipText = "Editar IATA"

                ' The list is cleared before it is filled, so calling this again does not
                ' duplicate the entries. The first entry means "all", and the other three name the
                ' searchable columns in this order: IATA number, name and cost center.
                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("Todas")
                tscmbFiltro.Items.Add("Número IATA")
                tscmbFiltro.Items.Add("Nombre IATA")
                tscmbFiltro.Items.Add("Centro Costo")
                tscmbFiltro.Text = "Todas"
            Case 2  'Inglés
                Me.Text = "IATA Directory"

                Me.lblBuscarPor.Text = "Search for:"
                Me.lblBuscar.Text = "Search:"
                Me.tsbFiltrar.Text = "Search now"

                tslNomCat.Text = "IATA Directory"

                tsbEdit.Text = "Edit"
                tsbEdit.ToolTipText = "Edit IATA"
                tsbSalir.Text = "Close"
                tsbSalir.ToolTipText = "Close"

                tmiEdit.Text = "Edit"
                tmiEdit.ToolTipText = "Edit IATA"

                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("All")
                tscmbFiltro.Items.Add("IATA Number")
                tscmbFiltro.Items.Add("IATA Name")
                tscmbFiltro.Items.Add("Cost Center")
                tscmbFiltro.Text = "All"
            Case 3  'Portugués
                Me.Text = "Diretório dos IATAS"

                Me.lblBuscarPor.Text = "Procurar por:"
                Me.lblBuscar.Text = "Procurar:"
                Me.tsbFiltrar.Text = "Procurar agora"

                tslNomCat.Text = "Diretório dos IATAS"

                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar IATAS"
                tsbSalir.Text = "Fechar"
                tsbSalir.ToolTipText = "Fechar"

                tmiEdit.Text = "Editar"
                tmiEdit.ToolTipText = "Editar IATAS"

                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("Todas")
                tscmbFiltro.Items.Add("IATA")
                tscmbFiltro.Items.Add("Nome IATA")
                tscmbFiltro.Items.Add("Centro de Custos")
                tscmbFiltro.Text = "Todas"

        End Select
    End Sub

    ''' <summary>
    ''' Resets the grid to three columns and the header row alone. This drops any earlier results,
    ''' so each load starts from an empty grid. Data rows therefore start at index 1, which is why
    ''' row 0 is rejected before editing.
    ''' </summary>
    Private Sub ConfiguraIatas()
        fgCat.Cols.Count = 3
        fgCat.Rows.Count = 1

        Select Case intIdioma
            Case 1  'Español
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Nombre"
                fgCat.Cols(2).Caption = "Centro Costo"
            Case 2  'Inglés
                fgCat.Cols(0).Caption = "IATA Number"
                fgCat.Cols(1).Caption = "IATA Name"
                fgCat.Cols(2).Caption = "Cost Center"
            Case 3  'Portugués
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Nome"
                fgCat.Cols(2).Caption = "Centro de Custos"
        End Select
        fgCat.AutoSizeCols()
        ' Freezing the first column keeps the IATA code in view while the user scrolls
        ' horizontally.
        fgCat.Cols.Frozen = 1
    End Sub

    ''' <summary>
    ''' The "all" entry empties and locks the filter box, since ObtieneIatas adds no WHERE clause
    ''' for it. Any of the three column entries unlocks the box.
    ''' </summary>
    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        Select Case intIdioma
            Case 1  'Español
                Select Case tscmbFiltro.Text
                    Case "Todas"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False
                    Case "Número IATA", "Nombre IATA", "Centro Costo"
                        tstxtFiltro.Enabled = True
                End Select
            Case 2  'Inglés
                Select Case tscmbFiltro.Text
                    Case "All"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False
                    Case "IATA Number", "IATA Name", "Cost Center"
                        tstxtFiltro.Enabled = True
                End Select
            Case 3  'Portugués
                Select Case tscmbFiltro.Text
                    Case "Todas"
                        tstxtFiltro.Text = ""
                        tstxtFiltro.Enabled = False
                    Case "IATA", "Nome IATA", "Centro de Custos"
                        tstxtFiltro.Enabled = True
                End Select
        End Select
    End Sub

    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        ObtieneIatas()
    End Sub

    Private Sub ObtieneIatas()
        ConfiguraIatas()
        Dim cnn As SqlClient.SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim strSQL As String
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_iata "

            Select Case intIdioma
                Case 1  'Español
                    Select Case tscmbFiltro.Text
                        Case "Número IATA"
                            strSQL = strSQL & "WHERE iata LIKE @filtro"
                        Case "Nombre IATA"
                            strSQL = strSQL & "WHERE iata_razon_social LIKE @filtro"
                        Case "Centro Costo"
                            strSQL = strSQL & "WHERE iata_centro_costo LIKE @filtro"
                    End Select
                Case 2  'Inglés
                    Select Case tscmbFiltro.Text
                        Case "IATA Number"
                            strSQL = strSQL & "WHERE iata LIKE @filtro"
                        Case "IATA Name"
                            strSQL = strSQL & "WHERE iata_razon_social LIKE @filtro"
                        Case "Cost Center"
                            strSQL = strSQL & "WHERE iata_centro_costo LIKE @filtro"
                    End Select
                Case 3  'Portugués
                    Select Case tscmbFiltro.Text
                        Case "IATA"
                            strSQL = strSQL & "WHERE iata LIKE @filtro"
                        Case "Nome IATA"
                            strSQL = strSQL & "WHERE iata_razon_social LIKE @filtro"
                        Case "Centro de Custos"
                            strSQL = strSQL & "WHERE iata_centro_costo LIKE @filtro"
                    End Select
            End Select

            Dim cmm As New SqlClient.SqlCommand(strSQL, cnn)
            ' Surrounding the text with % makes a contains-search. Empty text gives '%%', which
            ' matches every non-null value. A % or _ typed by the user also acts as a LIKE
            ' wildcard.
            cmm.Parameters.AddWithValue("@filtro", "%" & tstxtFiltro.Text & "%")
            Dim dr As SqlClient.SqlDataReader
            Try
                dr = cmm.ExecuteReader
                While dr.Read
                    ' AddItem appends a blank row, so Rows.Count - 1 is that new row's index, and
                    ' it is filled one column at a time.
                    fgCat.AddItem("")
                    fgCat.SetData(fgCat.Rows.Count - 1, 0, dr("iata"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 1, dr("iata_razon_social"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, dr("iata_centro_costo"))
                End While
                dr.Close()
            Catch ex As Exception
                ' Rows read before the failure stay in the grid. Exit Sub skips the column
                ' autosize and the second Close below.
                cnn.Close()
                Select Case intIdioma
                    Case 1  'Español
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2  'Inglés
                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3  'Portugués
                        MessageBox.Show("Ocorreu o seguinte erro: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try
            ' Autosizing after filling fits the column widths to the data, not just to the headers
            ' set in ConfiguraIatas.
            fgCat.AutoSizeCols()
            cnn.Close()
        End If
    End Sub

    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Editar()
    End Sub

    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Editar()
    End Sub

    Private Sub fgCat_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgCat.DoubleClick
        ' A double-click on the header row (row 0) is ignored.
        If fgCat.Row > 0 Then
            Editar()
        End If
    End Sub

    Private Sub Editar()
        ' Available turns False when Permisos hides tsbEdit, so this check also blocks the
        ' double-click route for users without the edit permission.
        If fgCat.Row > 0 AndAlso tsbEdit.Available Then
            Dim frmDirIatasMod As New frmDirIatasMod
            ' The key is set on the dialog before it is shown, so it opens on the selected IATA.
            frmDirIatasMod.Clave = CStr(fgCat.GetData(fgCat.Row, 0))
            frmDirIatasMod.ShowDialog()
            ' Reloads with the same filter once the modal dialog closes, so any changes appear in
            ' the grid.
            ObtieneIatas()
        End If
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub
End Class

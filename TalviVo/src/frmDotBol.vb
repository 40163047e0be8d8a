' Shows ticket stock allocations from tsr_dotacion_boleto in the grid fgCat, and for each one
' works out how many tickets are still available from the ranges reported in tsr_reporte_boleto.
' Users can filter the list and open frmDotBolMod to add or edit an allocation, and can delete one
' here. On load, Idioma sets the texts and filter choices for the language in intIdioma,
' ConfiguraDotaciones lays out an empty grid, and Permisos shows or hides the New, Edit and Delete
' toolbar buttons for the user's role. The grid is filled only by ObtieneDotaciones, which runs on
' "search now" and after each dialog closes.
Imports System.Data.SqlClient

Public Class frmDotBol

    ''' <summary>
    ''' The grid is laid out empty here and no allocation rows are read until the user searches. The
    ''' wait cursor covers only the grid setup, and the permission query runs after the cursor is
    ''' restored.
    ''' </summary>
    Private Sub frmCodigosBSP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ConfiguraDotaciones()
        Cursor = Cursors.Default
        Permisos()
    End Sub

    ''' <summary>
    ''' Reads the permission rows for this screen (module 1, option 30, level 10) and maps level-two
    ''' ids 10, 20 and 30 to the New, Edit and Delete toolbar buttons. rmond_mostrar = 1 shows a
    ''' button and any other value hides it. A button with no matching row keeps the visibility it
    ''' had before.
    ''' </summary>
    Private Sub Permisos()
        Dim dbCon As SqlConnection
        dbCon = DbConn()
        If Not dbCon Is Nothing Then
            Dim dbCmd As New SqlCommand
            dbCmd.Connection = dbCon
            Dim strQuery As String
            Dim dbRead As SqlDataReader
            Dim N As Integer
            strQuery = "SELECT * "
            strQuery += "FROM "
            strQuery += "rol_modulo_opcion_nivel_dos "
            strQuery += "WHERE "
            ' Only the rows of the user's own role, as frmPerfiles reads them; without it any role's rows decided.
            strQuery += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
            strQuery += "prod_id = " & intProducto & " AND "
            strQuery += "mod_id = 1 AND "
            strQuery += "op_id = 30 AND "
            strQuery += "monu_id = 10"
            dbCmd.CommandText = strQuery
            ' Appending "" turns a Nothing user id into an empty string, so the parameter always
            ' carries a string value.
            dbCmd.Parameters.AddWithValue("@usr_id", strUsrId & "")
            Try
                dbRead = dbCmd.ExecuteReader
                Do While dbRead.Read
                    ' N holds the level-two id that picks which button this row controls; ids
                    ' other than 10, 20 and 30 are ignored.
                    N = dbRead.Item("mond_id")
                    If N = 10 Then
                        If CInt(dbRead.Item("rmond_mostrar")) = 1 Then
                            tsbNew.Visible = True
                        Else
                            tsbNew.Visible = False
                        End If
                    ElseIf N = 20 Then
                        If CInt(dbRead.Item("rmond_mostrar")) = 1 Then
                            tsbEdit.Visible = True
                        Else
                            tsbEdit.Visible = False
                        End If
                    ElseIf N = 30 Then
                        If CInt(dbRead.Item("rmond_mostrar")) = 1 Then
                            tsbDel.Visible = True
                        Else
                            tsbDel.Visible = False
                        End If
                    End If
                Loop
                dbRead.Close()
            Catch ex As Exception
                ' Any failure, including a lost connection or a missing column, hides all three
                ' buttons rather than leaving them as designed.
                tsbNew.Visible = False
                tsbEdit.Visible = False
                tsbDel.Visible = False
            End Try
            dbCon.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets the captions and filter choices for intIdioma 1, 2 or 3; other values leave the
    ''' designer texts. ObtieneDotaciones and tscmbFiltro_SelectedIndexChanged compare the filter
    ''' items by their literal text, so any wording changed here must be changed there too.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Dotación de Boletos"
                lblBuscarPor.Text = "Buscar por:"
                lblBuscar.Text = "Buscar:"
                tsbFiltrar.Text = "Buscar ahora"
                tslNomCat.Text = "Dotación de Boletos"
                tsbNew.Text = "Nueva"
                tsbNew.ToolTipText = "Nueva dotación"
                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar dotación"
                tsbDel.Text = "Eliminar"
                tsbDel.ToolTipText = "Eliminar dotación"
                tsbSalir.Text = "Salir"
                tsbSalir.ToolTipText = "Salir de dotación de boletos"
                tmiNew.Text = "Nueva"
                tmiNew.ToolTipText = "Nueva dotación"
                tmiEdit.Text = "Editar"
                tmiEdit.ToolTipText = "Editar dotación"
                tmiDel.Text = "Eliminar"
                tmiDel.ToolTipText = "Eliminar dotación"
                tscmbFiltro.Items.Clear()
                ' Only this list offers the two usage filters ("Dotaciones en uso" and "Dotaciones
                ' utilizadas"), which ObtieneDotaciones applies after it has read the rows.
                tscmbFiltro.Items.Add("Todas")
                tscmbFiltro.Items.Add("IATA")
                tscmbFiltro.Items.Add("Boleto")
                tscmbFiltro.Items.Add("Dotaciones en uso")
                tscmbFiltro.Items.Add("Dotaciones utilizadas")
                tscmbFiltro.Text = "Todas"
            Case 2
                Me.Text = "Ticket Stock"
                lblBuscarPor.Text = "Search for:"
                lblBuscar.Text = "Search:"
                tsbFiltrar.Text = "Search now"
                tslNomCat.Text = "Ticket Stock"
                tsbNew.Text = "New"
                tsbNew.ToolTipText = "New stock"
                tsbEdit.Text = "Edit"
                tsbEdit.ToolTipText = "Edit stock"
                tsbDel.Text = "Delete"
                tsbDel.ToolTipText = "Delete stock"
                tsbSalir.Text = "Close"
                tsbSalir.ToolTipText = "Close"
                tmiNew.Text = "New"
                tmiNew.ToolTipText = "New stock"
                tmiEdit.Text = "Edit"
                tmiEdit.ToolTipText = "Edit stock"
                tmiDel.Text = "Delete"
                tmiDel.ToolTipText = "Delete stock"

                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("All")
                tscmbFiltro.Items.Add("IATA")
                tscmbFiltro.Items.Add("Ticket Number")
                tscmbFiltro.Text = "All"
            Case 3
                Me.Text = "Dotação de Bilhetes"
                lblBuscarPor.Text = "Procurar por:"
                lblBuscar.Text = "Procurar:"
                tsbFiltrar.Text = "Procurar agora"
                tslNomCat.Text = "Dotação de Bilhetes"
                tsbNew.Text = "Novo"
                tsbNew.ToolTipText = "Novo dotação"
                tsbEdit.Text = "Editar"
                tsbEdit.ToolTipText = "Editar dotação"
                tsbDel.Text = "Eliminar"
                tsbDel.ToolTipText = "Eliminar dotação"
                tsbSalir.Text = "Fechar"
                tsbSalir.ToolTipText = "Fechar dotação de bilhetes"
                tmiNew.Text = "Novo"
                tmiNew.ToolTipText = "Novo dotação"
                tmiEdit.Text = "Editar"
                tmiEdit.ToolTipText = "Editar dotação"
                tmiDel.Text = "Eliminar"
                tmiDel.ToolTipText = "Eliminar dotação"

                tscmbFiltro.Items.Clear()
                tscmbFiltro.Items.Add("Todas")
                tscmbFiltro.Items.Add("IATA")
                tscmbFiltro.Items.Add("Bilhete")
                tscmbFiltro.Text = "Todas"
        End Select
    End Sub

   ''' <summary>
   ''' Resets the grid to the header row only, which also discards any loaded rows. It lays out six
   ''' columns in a fixed order: 0 IATA, 1 ticket type, 2 start number, 3 end number, 4 quantity, 5
   ''' available. ObtieneDotaciones, Editar and Eliminar read and write cells by these indexes.
   ''' </summary>
   Private Sub ConfiguraDotaciones()
        fgCat.Cols.Count = 6
        fgCat.Rows.Count = 1

        Select Case intIdioma
            Case 1
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Tipo Boleto"
                fgCat.Cols(2).Caption = "Número Inicia"
                ' Typing the range columns as Double makes them hold and sort numbers rather than
                ' text.
                fgCat.Cols(2).DataType = GetType(Double)
                fgCat.Cols(3).Caption = "Número Termina"
                fgCat.Cols(3).DataType = GetType(Double)
                fgCat.Cols(4).Caption = "Cantidad"
                fgCat.Cols(5).Caption = "Disponibles"
            Case 2
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Ticket Type"
                fgCat.Cols(2).Caption = "Initial Number"
                fgCat.Cols(2).DataType = GetType(Double)
                fgCat.Cols(3).Caption = "Final Number"
                fgCat.Cols(3).DataType = GetType(Double)
                fgCat.Cols(4).Caption = "Ticket Count"
                fgCat.Cols(5).Caption = "Available Tickets"
            Case 3
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Tipo de Bilhete"
                fgCat.Cols(2).Caption = "Número do Inicio"
                fgCat.Cols(2).DataType = GetType(Double)
                fgCat.Cols(3).Caption = "Número do Termo"
                fgCat.Cols(3).DataType = GetType(Double)
                fgCat.Cols(4).Caption = "Cantidade"
                fgCat.Cols(5).Caption = "Disponiveis"
        End Select

        fgCat.AutoSizeCols()
        ' Freezing one column keeps the IATA column in view while scrolling sideways.
        fgCat.Cols.Frozen = 1

    End Sub

    ''' <summary>
    ''' The "all" choices clear and disable the search box because no text filter applies. The IATA
    ''' and ticket choices enable it. The usage filters match neither case and leave the box as it
    ''' was.
    ''' </summary>
    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        Select Case tscmbFiltro.Text
            Case "Todos", "Todas", "All"
                tstxtFiltro.Text = ""
                tstxtFiltro.Enabled = False
            Case "IATA", "Boleto", "Ticket Number", "Bilhete"
                tstxtFiltro.Enabled = True
        End Select
    End Sub

    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        ObtieneDotaciones()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. Each allocation read on dbCon is checked against the
    ''' reported ranges through a second connection, dbCon2, because the first connection is busy
    ''' with its open reader. The count of reported tickets is subtracted from the size of the
    ''' allocation.
    ''' </summary>
    Private Sub ObtieneDotaciones()
        ConfiguraDotaciones()
        Dim dbCon As SqlConnection
        dbCon = DbConn()
        If Not dbCon Is Nothing Then
            Dim dbComm As SqlCommand
            Dim strQuery As String
            Dim dbRead As SqlDataReader
            Dim dbCon2 As SqlConnection = DbConn()
            Dim dbComm2 As SqlCommand
            Dim dbRead2 As SqlDataReader
            Dim dbl As Double
            Dim banTrasl As Boolean
            banTrasl = False

            strQuery = "SELECT * "
            strQuery += "FROM "
            strQuery += "tsr_dotacion_boleto "

            ' IATA does a substring match. The ticket choices find allocations whose start-to-end
            ' range contains the typed number. Every other choice adds no WHERE clause, so all
            ' allocations are read.
            Select Case tscmbFiltro.Text
                Case "IATA"
                    strQuery += "WHERE iata LIKE '%' + @filtro + '%'"
                Case "Boleto", "Ticket Number", "Bilhete"
                    strQuery += "WHERE @filtro BETWEEN dotbol_numero_inicia AND dotbol_numero_termina"
            End Select

            dbComm = New SqlCommand(strQuery, dbCon)
            ' The parameter is added in every case; when the query has no WHERE clause it is
            ' simply not referenced.
            dbComm.Parameters.AddWithValue("@filtro", tstxtFiltro.Text)

            Try
                dbRead = dbComm.ExecuteReader
                Do While dbRead.Read
                    dbl = 0
                    strQuery = "SELECT "
                    strQuery += "(repbol_numero_termina - repbol_numero_inicia) AS numbols "
                    strQuery += "FROM "
                    strQuery += "tsr_reporte_boleto "
                    strQuery += "WHERE "
                    strQuery += "iata = @iata AND "
                    ' A report counts against this allocation when its start number falls inside
                    ' the allocation's range; where the report ends is not checked.
                    strQuery += "repbol_numero_inicia BETWEEN @inicia AND @termina"

                    dbComm2 = New SqlCommand(strQuery, dbCon2)
                    dbComm2.Parameters.AddWithValue("@iata", CStr(dbRead.Item("iata")))
                    dbComm2.Parameters.AddWithValue("@inicia", dbRead.Item("dotbol_numero_inicia"))
                    dbComm2.Parameters.AddWithValue("@termina", dbRead.Item("dotbol_numero_termina"))
                    dbRead2 = dbComm2.ExecuteReader
                    ' The total is reset for each allocation so that sums never carry over between
                    ' rows.
                    dbl = 0
                    Do While dbRead2.Read
                        If IsNumeric(dbRead2.Item("numbols")) Then
                            If CDbl(dbRead2.Item("numbols")) >= 0 Then
                                ' Ranges are inclusive, so 1 is added back to the difference. For
                                ' example, a report of 1001 to 1010 gives numbols 9 and counts as
                                ' 10 tickets, and a one-ticket report (difference 0) counts 1. Null
                                ' or non-numeric results, and negative differences, add nothing.
                                dbl = dbl + (CDbl(dbRead2.Item("numbols")) + 1)
                            End If
                        End If
                    Loop
                    dbRead2.Close()

                    ' Available equals end minus start plus 1 minus reported. For example, with
                    ' allocation 1001 to 1100 (100 tickets) and 40 reported, 60 are available, so
                    ' the row appears under "en uso" but not "utilizadas". With 100 reported, 0
                    ' are available and the opposite holds. Every other filter shows the row.
                    Select Case tscmbFiltro.Text
                        Case "Dotaciones en uso"
                            If CDbl(dbRead.Item("dotbol_numero_termina")) - CDbl(dbRead.Item("dotbol_numero_inicia")) + 1 - dbl = 0 Then
                                banTrasl = False
                            Else
                                banTrasl = True
                            End If
                        Case "Dotaciones utilizadas"
                            If CDbl(dbRead.Item("dotbol_numero_termina")) - CDbl(dbRead.Item("dotbol_numero_inicia")) + 1 - dbl = 0 Then
                                banTrasl = True
                            Else
                                banTrasl = False
                            End If
                        Case Else
                            banTrasl = True
                    End Select

                    If banTrasl = True Then
                        ' AddItem appends a row at the bottom, so Rows.Count - 1 is the index of
                        ' the row just added.
                        fgCat.AddItem("")
                        fgCat.SetData(fgCat.Rows.Count - 1, 0, dbRead.Item("iata"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 1, dbRead.Item("tipbol_tipo"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 2, dbRead.Item("dotbol_numero_inicia"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, dbRead.Item("dotbol_numero_termina"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, dbRead.Item("dotbol_cantidad"))
                        ' The available column is computed here rather than read, using the same
                        ' formula as the usage filters above.
                        fgCat.SetData(fgCat.Rows.Count - 1, 5, CDbl(dbRead.Item("dotbol_numero_termina")) - CDbl(dbRead.Item("dotbol_numero_inicia")) + 1 - dbl)
                    End If
                Loop
                dbRead.Close()
            Catch ex As Exception
                ' On any error the message appears in the current language and the method returns
                ' before autosizing. Rows added before the failure stay in the grid.
                dbCon.Close()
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
            dbCon.Close()
        End If
    End Sub

    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Nuevo()
    End Sub

    Private Sub tmiNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiNew.Click
        Nuevo()
    End Sub

    ''' <summary>
    ''' Empty IATA and type with zero start and end open the dialog with no allocation loaded. The
    ''' list is reloaded after the dialog closes, whatever the user did, using the filter that is
    ''' currently selected.
    ''' </summary>
    Private Sub Nuevo()
        Dim frmDot As frmDotBolMod
        frmDot = New frmDotBolMod
        frmDot.Iata = ""
        frmDot.TipBol = ""
        frmDot.BolIni = 0
        frmDot.BolFin = 0
        frmDot.ShowDialog()
        ObtieneDotaciones()
    End Sub

    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Editar()
    End Sub

    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Editar()
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so a double click there does nothing.
    ''' </summary>
    Private Sub fgCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgCat.DoubleClick
        If fgCat.Row > 0 Then
            Editar()
        End If
    End Sub
    ''' <summary>
    ''' Passes the selected row's IATA, type, start and end to the dialog, then reloads the list
    ''' with the current filter once the dialog closes.
    ''' </summary>
    Private Sub Editar()
        If fgCat.Row > 0 Then
            Dim frmDot As frmDotBolMod
            frmDot = New frmDotBolMod
            frmDot.Iata = fgCat.GetData(fgCat.Row, 0)
            frmDot.TipBol = fgCat.GetData(fgCat.Row, 1)
            frmDot.BolIni = fgCat.GetData(fgCat.Row, 2)
            frmDot.BolFin = fgCat.GetData(fgCat.Row, 3)
            frmDot.ShowDialog()
            ObtieneDotaciones()
        End If
    End Sub

    Private Sub tsbDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        Eliminar()
    End Sub

    Private Sub tmiDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiDel.Click
        Eliminar()
    End Sub

    ''' <summary>
    ''' Deletes the selected allocation by matching all four of IATA, ticket type, start and end
    ''' inside a transaction. Only a SqlException is caught; it rolls back, closes the connection,
    ''' shows the server's message and returns, so the grid row stays.
    ''' </summary>
    Private Sub Eliminar()
        If fgCat.Row > 0 Then
            ' A row with an empty IATA cell skips the database step and is only removed from the
            ' grid below.
            If Len(fgCat.GetData(fgCat.Row, 0)) > 0 Then
                Dim dbCon As SqlConnection = DbConn()
                Dim dbComm As SqlCommand
                Dim dbTrans As SqlTransaction
                Dim strQuery As String
                Dim dbEx As SqlException
                If Not dbCon Is Nothing Then
                    dbTrans = dbCon.BeginTransaction
                    dbComm = New SqlCommand
                    dbComm.Connection = dbCon
                    dbComm.Transaction = dbTrans
                    strQuery = "DELETE FROM tsr_dotacion_boleto WHERE iata = @iata AND " & _
                        "tipbol_tipo = @tipo AND " & _
                        "dotbol_numero_inicia = @inicia AND " & _
                        "dotbol_numero_termina = @termina"
                    dbComm.CommandText = strQuery
                    dbComm.Parameters.AddWithValue("@iata", fgCat.GetData(fgCat.Row, 0))
                    dbComm.Parameters.AddWithValue("@tipo", fgCat.GetData(fgCat.Row, 1))
                    dbComm.Parameters.AddWithValue("@inicia", fgCat.GetData(fgCat.Row, 2))
                    dbComm.Parameters.AddWithValue("@termina", fgCat.GetData(fgCat.Row, 3))
                    Try
                        dbComm.ExecuteScalar()
                    Catch ex As SqlException
                        dbEx = ex
                        dbTrans.Rollback()
                        dbCon.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("No se puede eliminar la dotación debido a la siguiente causa: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("You can not delete this stock due to the following reason: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("No se puede eliminar la dotación debido a la siguiente causa: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Sub
                    End Try
                    dbTrans.Commit()
                    dbCon.Close()
                End If
            End If

            ' The row is removed from the grid directly instead of reloading, so the rest of the
            ' filtered list stays as it was.
            fgCat.RemoveItem(fgCat.Row)
        End If
    End Sub

    ''' <summary>
    ''' Closing the form needs no cleanup, because each method opens and closes its own connections.
    ''' </summary>
    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Lets the user choose which IATA codes and which period to open, and passes the choice back
''' through shared module-level variables and the form's DialogResult. On load it fills the IATA
''' tree, the year combo boxes and the calendar grid from the tsr_iata and tsr_conciliacion tables.
''' Checking tree nodes or changing the period year re-queries the period grid. Three panels share
''' the window (uploaded periods, IATA calendar and date range), and intModulo records which one is
''' in front so that the Consult button and the Closing handler apply the matching rules. The
''' handlers that accept a choice fill strIataConsulta, the dates and the ids before calling Close;
''' Closing then turns those values into OK or Cancel, and the Close button forces Cancel.
''' </summary>
Public Class frmConsulta
    ''' <summary>
    ''' Panel in front: 1 for the period list, 2 for the calendar, 3 for the date range. It selects
    ''' the branch taken by tsbConsultar_Click and by frmConsulta_Closing, and it starts on the list
    ''' panel.
    ''' </summary>
    Private intModulo As Integer = 1
    ''' <summary>
    ''' Toggle state for the mark-all IATA button. It tracks what the last click did, not the nodes'
    ''' actual check state, so the first click always checks every node.
    ''' </summary>
    Private bCheckedIata As Boolean = False
    ''' <summary>
    ''' Toggle state for the mark-all button of the period grid. Like bCheckedIata, it flips on each
    ''' click regardless of what the user ticked by hand.
    ''' </summary>
    Private bCheckedListado As Boolean = False
    ''' <summary>
    ''' True only when the Close button caused the closing. frmConsulta_Closing then reports Cancel
    ''' whatever was selected, and tsbConsultar_Click clears it before trying to accept.
    ''' </summary>
    Private bCancelar As Boolean = False
    ''' <summary>
    ''' Set when the calendar menu items or the range button choose dates. Closing needs it to
    ''' return OK in calendar and range modes.
    ''' </summary>
    Private bFechaSel As Boolean = False

    ''' <summary>
    ''' The order of steps matters. tscmbDomInt must hold "DOMESTICO" before Anios runs, because
    ''' Anios may call ConfiguraCalendario, which reads that combo box to choose weekly or
    ''' half-month blocks.
    ''' </summary>
    Private Sub frmConsulta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Idioma
        Idioma()

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' This current-year default is what ObtieneInfoListado filters by until the user picks
        ' another year. Anios later only adds items to the list and does not overwrite this text.
        tscmbPerAnio.Text = Year(Now)

        tscmbDomInt.Text = "DOMESTICO"

        'Obtiene IATAS
        Iatas()

        'Obtiene años
        Anios()

        'Configura listado
        ConfiguraListado()

        ' The domestic/international switch is shown only for Colombia. Elsewhere it stays hidden
        ' at "DOMESTICO", so the calendar always uses weekly blocks.
        Select Case strPais
            Case "COLOMBIA"
                tscmbDomInt.Visible = True
            Case Else
                tscmbDomInt.Visible = False
        End Select

        Me.Cursor = Cursors.Default
    End Sub
#Region "Funciones"
    ''' <summary>
    ''' Relabels the controls for the shared language code. 1 is Spanish and 2 is English. 3 only
    ''' changes the two calendar menu items, so the other controls keep the text they already had.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Consulta"
                tslTitulo.Text = "Consulta"
                tslTipo.Text = "Tipo de consulta:"
                tsbListado.Text = "Listado reportes"
                tsbListado.ToolTipText = "Listado reportes"
                tsbCalendario.Text = "Calendario IATA"
                tsbCalendario.ToolTipText = "Calendario IATA"
                tsbRangoFechas.Text = "Rango de fechas"
                tsbRangoFechas.ToolTipText = "Rango de fechas"
                tsbConsultar.Text = "Consultar"
                tsbSalir.Text = "Cerrar"
                tsbSalir.ToolTipText = "Cerrar"
                tslListado.Text = "Listado reportes"
                tslCalendario.Text = "Calendario"
                tslAnio.Text = "Año:"
                tsbActualizar.Text = "Actualizar"
                Label1.Text = "PRIMERA SEMANA DEL MES"
                Label2.Text = "SEGUNDA SEMANA DEL MES"
                Label3.Text = "TERCERA SEMANA DEL MES"
                Label4.Text = "CUARTA SEMANA DEL MES"
                Label5.Text = "QUINTA SEMANA DEL MES"

                lblFecIni.Text = "Fecha inicial:"
                lblFecFin.Text = "FEcha final:"

                tmiVtaDia.Text = "Venta del día"
                tmiVtaSem.Text = "Venta de la semana"

                tslPerAnio.Text = "Año:"
                tslTitNumRep.Text = "Número de reportes cargados en el año:"
            Case 2
                Me.Text = "Open"
                tslTitulo.Text = "Open"
                tslTipo.Text = "Show:"
                tsbListado.Text = "Uploaded periods"
                tsbListado.ToolTipText = "Uploaded periods"
                tsbCalendario.Text = "IATA Calendar"
                tsbCalendario.ToolTipText = "IATA Calendar"
                tsbRangoFechas.Text = "Dates"
                tsbRangoFechas.ToolTipText = "Dates"
                tsbConsultar.Text = "Open"
                tsbConsultar.ToolTipText = "Open"
                tsbSalir.Text = "Close"
                tsbSalir.ToolTipText = "Close"
                tslListado.Text = "Uploaded periods"
                tslCalendario.Text = "IATA Calendar"
                tslAnio.Text = "Year:"
                tsbActualizar.Text = "Update Calendar"
                Label1.Text = "FIRST WEEK OF THE MONTH"
                Label2.Text = "SECOND WEEK OF THE MONTH"
                Label3.Text = "THIRD WEEK OF THE MONTH"
                Label4.Text = "FOURTH WEEK OF THE MONTH"
                Label5.Text = "FIFTH WEEK OF THE MONTH"

                lblFecIni.Text = "Initial date:"
                lblFecFin.Text = "End date:"

                tmiVtaDia.Text = "This day sales"
                tmiVtaSem.Text = "Whole week sales"

                tslPerAnio.Text = "Year:"
                tslTitNumRep.Text = "Uploaded report count per year:"
            Case 3
                tmiVtaDia.Text = "Vendas do dia"
                tmiVtaSem.Text = "Vendas da semana"
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the IATA tree with one root node per code, storing the code in Tag as well as in
    ''' the text. The list comes from the country catalogue, or from every code that already has a
    ''' reconciliation when bIATAFree is set. If DbConn returns Nothing, the tree is simply left
    ''' empty.
    ''' </summary>
    Private Sub Iatas()
        tvIata.Nodes.Clear()

        Dim DbCon As SqlClient.SqlConnection = DbConn()
        Dim DbCmd As SqlClient.SqlCommand
        Dim DbRd As SqlClient.SqlDataReader
        Dim strQuery As String
        Dim tndNodo As TreeNode
        If Not DbCon Is Nothing Then
            DbCmd = New SqlClient.SqlCommand
            DbCmd.Connection = DbCon

            ' Restricted mode lists only the IATA codes registered for the current country. The
            ' country is passed as a parameter, and a Nothing country becomes an empty string.
            If bIATAFree = False Then
                strQuery = "SELECT "
                strQuery = strQuery + "iata "
                strQuery = strQuery + "FROM "
                strQuery = strQuery + "tsr_iata "
                strQuery = strQuery + "WHERE "
                strQuery = strQuery + "iata_pais = @pais "
                strQuery = strQuery + "ORDER BY "
                strQuery = strQuery + "iata ASC"
                DbCmd.Parameters.AddWithValue("@pais", If(strPais, ""))
            Else
                ' Unrestricted mode uses DISTINCT because tsr_conciliacion has one row per period,
                ' so the same code appears many times.
                strQuery = "SELECT DISTINCT "
                strQuery = strQuery + "iata "
                strQuery = strQuery + "FROM "
                strQuery = strQuery + "tsr_conciliacion "
                strQuery = strQuery + "ORDER BY "
                strQuery = strQuery + "iata ASC"
            End If

            DbCmd.CommandText = strQuery
            Try
                DbRd = DbCmd.ExecuteReader
                Do While DbRd.Read
                    tndNodo = tvIata.Nodes.Add(DbRd.Item("iata"))
                    ' The Tag copy is what IatasConsulta and ObtieneInfoListado read, so changing
                    ' the display text of the node does not change the filter.
                    tndNodo.Tag = DbRd.Item("iata")
                Loop
                DbRd.Close()
            Catch ex As Exception
                ' On a failed query the connection is closed here and the sub exits early, so the
                ' DbCon.Close call below runs only on success.
                DbCon.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following has occurred: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try
            DbCon.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets the period grid to just its header row and sets the column layout. Columns 0 to 3
    ''' hold the IATA code, name and start and end dates. Column 4 is a read-only check box, column
    ''' 5 is the hidden period id, and column 6 is the user's selection check box.
    ''' </summary>
    Private Sub ConfiguraListado()
        fgCat.Cols.Count = 7
        ' Setting Rows.Count to 1 drops every data row, which is how ObtieneInfoListado clears old
        ' results before loading new ones.
        fgCat.Rows.Count = 1

        Select Case intIdioma
            Case 1
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Nombre"
                fgCat.Cols(2).Caption = "Fecha Inicia"
                fgCat.Cols(3).Caption = "Fecha Termina"
                fgCat.Cols(4).Caption = "Info. Back Office Cargada"
                fgCat.Cols(4).DataType = GetType(Boolean)
                ' Column 5 carries concil_id. fgCat_DoubleClick and tsbConsultar_Click read it to
                ' pass the chosen periods on, so it must stay at this index even though it is
                ' hidden.
                fgCat.Cols(5).Visible = False
                fgCat.Cols(6).Caption = "Seleccionar"
                fgCat.Cols(6).DataType = GetType(Boolean)
            Case 2
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Name"
                fgCat.Cols(2).Caption = "Initial Date"
                fgCat.Cols(3).Caption = "End Date"
                fgCat.Cols(4).Caption = "Back Office Info. Uploaded"
                fgCat.Cols(4).DataType = GetType(Boolean)
                fgCat.Cols(5).Visible = False
                fgCat.Cols(6).Caption = "Select"
                fgCat.Cols(6).DataType = GetType(Boolean)
            Case 3
                fgCat.Cols(0).Caption = "IATA"
                fgCat.Cols(1).Caption = "Nombre"
                fgCat.Cols(2).Caption = "Fecha Inicia"
                fgCat.Cols(3).Caption = "Fecha Termina"
                fgCat.Cols(4).Caption = "Info. Back Office Cargada"
                fgCat.Cols(4).DataType = GetType(Boolean)
                fgCat.Cols(5).Visible = False
                fgCat.Cols(6).Caption = "Seleccionar"
                fgCat.Cols(6).DataType = GetType(Boolean)
        End Select

        fgCat.AutoSizeCols()
        ' Freezing two columns keeps the IATA code and the name in view while the other columns
        ' scroll.
        fgCat.Cols.Frozen = 2
    End Sub
    ''' <summary>
    ''' Reloads the period grid for every checked IATA node and, when the year combo holds a number,
    ''' for that start year only. It shows how many rows came back. With no node checked, the grid
    ''' is only cleared and no query runs.
    ''' </summary>
    Private Sub ObtieneInfoListado()
        ConfiguraListado()

        Dim nodTree As TreeNode
        Dim lstIatas As New List(Of Object)
        ' Only root nodes are read, which matches the flat tree that Iatas builds.
        For Each nodTree In tvIata.Nodes
            If nodTree.Checked = True Then
                lstIatas.Add(nodTree.Tag)
            End If
        Next
        If lstIatas.Count > 0 Then
            Dim DbCon As SqlClient.SqlConnection = DbConn()
            Dim DbCmd As SqlClient.SqlCommand
            Dim DbRd As SqlClient.SqlDataReader
            Dim strQuery As String
            Dim strParams As String = ""
            Dim intPar As Integer
            Dim lngInd As Integer

            If Not DbCon Is Nothing Then
                DbCmd = New SqlClient.SqlCommand
                DbCmd.Connection = DbCon

                ' Builds one parameter per code for the IN list. For example, three checked codes
                ' give "@iata0,@iata1,@iata2", each bound to its node's Tag.
                For intPar = 0 To lstIatas.Count - 1
                    If intPar > 0 Then strParams += ","
                    strParams += "@iata" & intPar
                    DbCmd.Parameters.AddWithValue("@iata" & intPar, lstIatas(intPar))
                Next

                strQuery = "SELECT * "
                strQuery += "FROM "
                strQuery += "tsr_conciliacion "
                strQuery += "WHERE "
                strQuery += "iata IN(" + strParams + ") "
                ' The year filter is skipped when the combo box text is empty or not numeric, so
                ' every year is listed for the chosen codes.
                If IsNumeric(tscmbPerAnio.Text) Then
                    strQuery += "AND YEAR(concil_fecha_inicia) = " + tscmbPerAnio.Text + " "
                End If
                strQuery += "ORDER BY "
                strQuery += "iata ASC, "
                strQuery += "concil_fecha_inicia ASC "

                DbCmd.CommandText = strQuery
                Try
                    DbRd = DbCmd.ExecuteReader
                    ' Counts the rows read so that tslNumRep can show how many periods were
                    ' loaded.
                    lngInd = 0
                    Do While DbRd.Read
                        lngInd += 1
                        fgCat.AddItem("")
                        fgCat.SetData(fgCat.Rows.Count - 1, 0, DbRd.Item("iata"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 1, DbRd.Item("concil_nombre"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 2, DbRd.Item("concil_fecha_inicia"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, DbRd.Item("concil_fecha_termina"))
                        ' concil_bo is stored as a number. Only the value 1 ticks the back-office
                        ' check box; any other value leaves it unticked.
                        If CInt(DbRd.Item("concil_bo")) = 1 Then
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, True)
                        Else
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, False)
                        End If
                        ' Column 6, the selection column, is not written here, so every loaded row
                        ' starts unselected.
                        fgCat.SetData(fgCat.Rows.Count - 1, 5, DbRd.Item("concil_id"))
                    Loop
                    DbRd.Close()
                    tslNumRep.Text = lngInd
                    fgCat.AutoSizeCols()
                Catch ex As Exception
                    DbCon.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try

                DbCon.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills both year combo boxes with the distinct start years found in tsr_conciliacion between
    ''' the years of fechaActIni and fechaActFin. It also selects the first returned year in the
    ''' calendar combo and draws the calendar for it. Any database error is swallowed and leaves the
    ''' combo boxes as they were.
    ''' </summary>
    Private Sub Anios()
        Dim DbCon As SqlClient.SqlConnection = DbConn()
        Dim DbCmd As SqlClient.SqlCommand
        Dim DbRd As SqlClient.SqlDataReader
        Dim strQuery As String
        Dim lngInd As Integer = 0
        Dim strAnio As String

        If Not DbCon Is Nothing Then
            strQuery = "SELECT DISTINCT "
            strQuery += "YEAR(concil_fecha_inicia) AS anio "
            strQuery += "FROM "
            strQuery += "tsr_conciliacion "
            strQuery += "WHERE "
            strQuery = strQuery & "YEAR(concil_fecha_inicia) BETWEEN " & Year(fechaActIni) & " AND " & Year(fechaActFin)
            DbCmd = New SqlClient.SqlCommand(strQuery, DbCon)
            strAnio = ""
            Try
                DbRd = DbCmd.ExecuteReader
                Do While DbRd.Read
                    lngInd += 1
                    ' Only the first row read is kept. The query has no ORDER BY, so which year is
                    ' chosen depends on the order the server returns.
                    If lngInd = 1 Then
                        strAnio = DbRd.Item("anio")
                    End If
                    tscmbAnio.Items.Add(CStr(DbRd.Item("anio")))
                    tscmbPerAnio.Items.Add(CStr(DbRd.Item("anio")))
                Loop
                DbRd.Close()
                ' If no year came back, strAnio stays empty and the calendar grid is not drawn
                ' until the user picks a year and presses the update button.
                If IsNumeric(strAnio) Then
                    tscmbAnio.Text = strAnio
                    ConfiguraCalendario(strAnio)
                End If
            Catch ex As Exception

            End Try
            DbCon.Close()
        End If
    End Sub
    ''' <summary>
    ''' Redraws the 12 by 31 calendar grid, with rows as months and columns as days. Each cell holds
    ''' the period text "dd/MM/yyyy-dd/MM/yyyy" of the block its day belongs to, and colour styles
    ''' mark the blocks. Domestic mode uses Monday-to-Sunday weeks; any other mode uses two
    ''' half-month blocks. tmiVtaDia_Click and tmiVtaSem_Click read the row, the column and that
    ''' cell text back.
    ''' </summary>
    Private Sub ConfiguraCalendario(ByVal dblAnio As Double)
        fgCal.Clear(C1.Win.C1FlexGrid.ClearFlags.All)
        ' Row 0 and column 0 are fixed headers, so the sizes are 13 and 32 to give 12 months and
        ' 31 days.
        fgCal.Rows.Count = 13
        fgCal.Cols.Count = 32

        Dim intInd As Integer
        Dim A As Integer, M As Integer, D As Integer
        Dim strA As String = "", strM As String = ""
        Dim strDI As String = "", strDF As String = ""
        Dim rgDias As C1.Win.C1FlexGrid.CellRange
        Dim x As Integer, y As Integer
        Dim rgSemanas As C1.Win.C1FlexGrid.CellRange
        Dim intSem As Integer

        ' The column captions are the day numbers 1 to 31, which tmiVtaDia_Click relies on when it
        ' turns the column index back into a day.
        For intInd = 1 To fgCal.Cols.Count - 1
            fgCal.Cols(intInd).Caption = intInd
        Next

        strM = ""
        strA = ""
        strDI = ""
        strDF = ""

        intSem = 0
        If tscmbDomInt.Text = "DOMESTICO" Then
            'Recorre meses
            For M = 1 To fgCal.Rows.Count - 1
                ' The week counter restarts each month. strDI and strDF are not cleared here, so a
                ' week that starts late in one month can close in the next.
                intSem = 0
                D = DateTime.DaysInMonth(CInt(dblAnio), M)

                'Recorre días
                For A = 1 To D
                    ' The day and month are padded to two digits so that Mid(…, 1, 2) below always
                    ' reads the day number. For example, day 7 becomes "07".
                    If Len(CStr(M)) = 1 Then
                        strM = "0" & M
                    Else
                        strM = CStr(M)
                    End If
                    If Len(CStr(A)) = 1 Then
                        strA = "0" & A
                    Else
                        strA = CStr(A)
                    End If

                    ' January 1 always opens the first week, whatever its weekday. In 2023 it
                    ' falls on a Sunday, so the first block runs from 01/01/2023 to 08/01/2023.
                    If M = 1 And A = 1 Then
                        strDI = strA & "/" & strM & "/" & dblAnio
                    Else
                        ' Weekday with Sunday first gives 2 for Monday and 1 for Sunday. A Monday
                        ' opens a week only if none is open, and each Sunday closes one. The date
                        ' text is built day first, so CDate needs a day-month-year culture to read
                        ' it correctly.
                        Select Case Weekday(CDate(strA & "/" & strM & "/" & dblAnio), FirstDayOfWeek.Sunday)
                            Case 2
                                If Len(strDI) = 0 Then
                                    strDI = strA & "/" & strM & "/" & dblAnio
                                End If
                            Case 1
                                strDF = strA & "/" & strM & "/" & dblAnio
                        End Select
                    End If
                    ' A block is painted only once both ends are known. Days after the year's last
                    ' Sunday therefore get no text or style, because their week never closes
                    ' within the loop.
                    If Len(strDI) > 0 And Len(strDF) > 0 Then
                        intSem += 1
                        ' The start day being greater than the end day means the week began in the
                        ' previous month. For example, in 2024 a start of 29/01 and an end of
                        ' 04/02 compare 29 with 4, which takes this branch.
                        If CInt(Mid(strDI, 1, 2)) > CInt(Mid(strDF, 1, 2)) Then
                            intSem = 1
                            ' The current month's part of the week is painted from day 1 to the
                            ' Sunday. It is counted as that month's first week, so it takes the
                            ' first-week style.
                            rgSemanas = fgCal.GetCellRange(M, 1, M, Mid(strDF, 1, 2))
                            rgSemanas.Style = fgCal.Styles("CustomStyle1")
                            For y = 1 To Mid(strDF, 1, 2)
                                fgCal.SetData(M, y, strDI + "-" + strDF)
                            Next

                            ' The previous month's row is filled from the start day through column
                            ' 31. rgSemanas is reassigned to that range, so the Select below also
                            ' gives it the first-week style.
                            rgSemanas = fgCal.GetCellRange(M - 1, Mid(strDI, 1, 2), M - 1, fgCal.Cols.Count - 1)
                            For y = Mid(strDI, 1, 2) To fgCal.Cols.Count - 1
                                fgCal.SetData(M - 1, y, strDI + "-" + strDF)
                            Next
                        Else
                            ' This is an ordinary week inside one month. Its cells run from the
                            ' Monday's column to the Sunday's column in the current row.
                            rgSemanas = fgCal.GetCellRange(M, Mid(strDI, 1, 2), M, Mid(strDF, 1, 2))
                            For x = Mid(strDI, 1, 2) To Mid(strDF, 1, 2)
                                fgCal.SetData(M, x, strDI + "-" + strDF)
                            Next
                        End If

                        ' The styles rotate by the week's position within the month. A month has
                        ' at most five Sundays, so the count never goes past the five styles here.
                        Select Case intSem
                            Case 1
                                'Primera semana
                                rgSemanas.Style = fgCal.Styles("CustomStyle1")
                            Case 2
                                'Segunda semana
                                rgSemanas.Style = fgCal.Styles("CustomStyle2")
                            Case 3
                                'Tercera semana
                                rgSemanas.Style = fgCal.Styles("CustomStyle3")
                            Case 4
                                'Cuarta semana
                                rgSemanas.Style = fgCal.Styles("CustomStyle4")
                            Case 5
                                'Quinta semana
                                rgSemanas.Style = fgCal.Styles("CustomStyle5")
                        End Select

                        ' Both ends are cleared so that the next Monday can open a new block.
                        strDI = ""
                        strDF = ""
                    End If
                Next

                ' The month row captions follow the language. Code 3 uses the same abbreviations
                ' as Spanish.
                Select Case intIdioma
                    Case 1
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "ENE"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "ABR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AGO"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DIC"
                        End Select
                    Case 2
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "JAN"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "APR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AUG"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DEC"
                        End Select
                    Case 3
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "ENE"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "ABR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AGO"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DIC"
                        End Select
                End Select
            Next
        Else
            'PARTE 1
            For M = 1 To fgCal.Rows.Count - 1
                ' In half-month mode the year in the cell text comes from tscmbAnio.Text, not from
                ' the dblAnio argument.
                If Len(CStr(M)) = 1 Then
                    strM = "0" & M
                Else
                    strM = CStr(M)
                End If
                ' The first half of every month is days 1 to 15, painted with the third style, and
                ' each cell reads "01/MM/yyyy-15/MM/yyyy".
                rgDias = fgCal.GetCellRange(M, 1, M, 15)
                rgDias.Style = fgCal.Styles("CustomStyle3")
                For D = 1 To 15
                    fgCal.SetData(M, D, "01/" + strM + "/" + tscmbAnio.Text + "-15/" + strM + "/" + tscmbAnio.Text)
                Next

                'PARTE 2
                rgDias = fgCal.GetCellRange(M, 16, M, DateTime.DaysInMonth(tscmbAnio.Text, M))
                ' The second half runs from day 16 to the month's real last day, so February 2024
                ' gives "16/02/2024-29/02/2024" in the fourth style.
                rgDias.Style = fgCal.Styles("CustomStyle4")
                For D = 16 To DateTime.DaysInMonth(tscmbAnio.Text, M)
                    fgCal.SetData(M, D, "16/" + strM + "/" + tscmbAnio.Text + "-" + CStr(DateTime.DaysInMonth(tscmbAnio.Text, M)) + "/" + strM + "/" + tscmbAnio.Text)
                Next

                Select Case intIdioma
                    Case 1
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "ENE"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "ABR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AGO"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DIC"
                        End Select
                    Case 2
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "JAN"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "APR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AUG"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DEC"
                        End Select
                    Case 3
                        Select Case M
                            Case 1
                                fgCal.Rows(M).Caption = "ENE"
                            Case 2
                                fgCal.Rows(M).Caption = "FEB"
                            Case 3
                                fgCal.Rows(M).Caption = "MAR"
                            Case 4
                                fgCal.Rows(M).Caption = "ABR"
                            Case 5
                                fgCal.Rows(M).Caption = "MAY"
                            Case 6
                                fgCal.Rows(M).Caption = "JUN"
                            Case 7
                                fgCal.Rows(M).Caption = "JUL"
                            Case 8
                                fgCal.Rows(M).Caption = "AGO"
                            Case 9
                                fgCal.Rows(M).Caption = "SEP"
                            Case 10
                                fgCal.Rows(M).Caption = "OCT"
                            Case 11
                                fgCal.Rows(M).Caption = "NOV"
                            Case 12
                                fgCal.Rows(M).Caption = "DIC"
                        End Select
                End Select
            Next
        End If
    End Sub
#End Region
#Region "Menu"
    'Tree view
    Private Sub tsbMarcarIatas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcarIatas.Click
        ' Checks or unchecks every root node in one step. Each change raises tvIata_AfterCheck, so
        ' the period grid is re-queried once per node.
        Dim nodTree As TreeNode

        For Each nodTree In tvIata.Nodes
            If bCheckedIata = True Then
                nodTree.Checked = False
            Else
                nodTree.Checked = True
            End If
        Next
        If bCheckedIata = True Then
            bCheckedIata = False
        Else
            bCheckedIata = True
        End If
    End Sub
    ''' <summary>
    ''' Brings the period list to the front and records mode 1, so the Consult button and the
    ''' Closing handler apply the period-list rules.
    ''' </summary>
    Private Sub tsbListado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbListado.Click
        pnlListado.BringToFront()
        intModulo = 1
    End Sub
    ''' <summary>
    ''' Brings the calendar to the front and records mode 2. In this mode the choice is made from
    ''' the grid's menu items, not from the Consult button.
    ''' </summary>
    Private Sub tsbCalendario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCalendario.Click
        pnlCalendario.BringToFront()
        intModulo = 2
    End Sub
    ''' <summary>
    ''' Brings the date range panel to the front and records mode 3, in which the Consult button
    ''' reads the two date pickers.
    ''' </summary>
    Private Sub tsbRangoFechas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRangoFechas.Click
        pnlRangoFechas.BringToFront()
        intModulo = 3
    End Sub
#End Region
#Region "TreeView - Iatas"
    ''' <summary>
    ''' Any change to a node's check box reloads the period list, so the grid always matches the
    ''' checked codes.
    ''' </summary>
    Private Sub tvIata_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvIata.AfterCheck
        ObtieneInfoListado()
    End Sub
#End Region
#Region "Listado"
    ''' <summary>
    ''' Changing the period year reloads the list with the new YEAR filter.
    ''' </summary>
    Private Sub tscmbPerAnio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscmbPerAnio.SelectedIndexChanged
        ObtieneInfoListado()
    End Sub
    ''' <summary>
    ''' Sets or clears the selection column on every data row, starting at row 1 to skip the header.
    ''' </summary>
    Private Sub tsbMarcarListado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcarListado.Click
        Dim x As Integer

        For x = 1 To fgCat.Rows.Count - 1
            If bCheckedListado = True Then
                fgCat.SetData(x, 6, False)
            Else
                fgCat.SetData(x, 6, True)
            End If
        Next
        If bCheckedListado = True Then
            bCheckedListado = False
        Else
            bCheckedListado = True
        End If
    End Sub
    ''' <summary>
    ''' Data rows can be edited only in the selection column (6), so the loaded period data cannot
    ''' be changed by typing.
    ''' </summary>
    Private Sub fgCat_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCat.BeforeEdit
        If e.Row > 0 Then
            If e.Col <> 6 Then e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a period row opens that single period straight away. Its id goes into
    ''' dblIdConcilConsulta, which is the value that lets frmConsulta_Closing return OK in list
    ''' mode.
    ''' </summary>
    Private Sub fgCat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgCat.DoubleClick
        If fgCat.Row > 0 Then
            IatasConsulta()
            If Len(strIataConsulta) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Case 2
                        MessageBox.Show("You need to select at least one Iata number.", "SELECT IATA NUMBER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Case 3
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                End Select
            Else
                ' The name, id and dates are read from columns 1, 5, 2 and 3 of the clicked row,
                ' matching the layout set in ConfiguraListado.
                strRepNomConsulta = fgCat.GetData(fgCat.Row, 1)
                dblIdConcilConsulta = fgCat.GetData(fgCat.Row, 5)
                dtPerFecIni = fgCat.GetData(fgCat.Row, 2)
                dtPerFecFin = fgCat.GetData(fgCat.Row, 3)

                Me.Close()
            End If
        End If
    End Sub
#End Region
#Region "Calendario"
    ''' <summary>
    ''' Redraws the calendar for the chosen year and shows the colour key. The domestic key shows
    ''' five week labels. The international key shows two labels, recoloured to match the half-month
    ''' styles.
    ''' </summary>
    Private Sub tsbActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbActualizar.Click
        If IsNumeric(tscmbAnio.Text) Then
            Select Case tscmbDomInt.Text
                Case "DOMESTICO"
                    Label1.BackColor = System.Drawing.Color.FromArgb(204, 231, 212)
                    Label2.BackColor = System.Drawing.Color.FromArgb(194, 232, 251)

                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = True
                    Label4.Visible = True
                    Label5.Visible = True
                Case "INTERNACIONAL"
                    Label1.BackColor = System.Drawing.Color.FromArgb(196, 223, 156)
                    Label2.BackColor = System.Drawing.Color.FromArgb(255, 224, 147)

                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = False
                    Label4.Visible = False
                    Label5.Visible = False
            End Select
            ' Nothing is redrawn when the year text is not numeric.
            ConfiguraCalendario(tscmbAnio.Text)
        End If
    End Sub
    ''' <summary>
    ''' Opens a single day. The clicked column is the day and the row is the month, so column 7 in
    ''' row 2 of 2024 becomes "7/2/2024", read day first. Both ends of the range are set to that
    ''' date.
    ''' </summary>
    Private Sub tmiVtaDia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiVtaDia.Click
        If fgCal.Row > 0 And fgCal.Col > 0 Then
            ' The period id is cleared so that a value left over from a double-click does not
            ' travel with a date selection.
            dblIdConcilConsulta = 0

            IatasConsulta()
            If Len(strIataConsulta) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 2
                        MessageBox.Show("You need to select at least one Iata number.", "SELECT IATA NUMBER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 3
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Select
                Exit Sub
            End If

            ' The check rejects cells for days that do not exist, such as column 31 in a 30-day
            ' month, and leaves the form open.
            If Not IsDate(fgCal.Col & "/" & fgCal.Row & "/" & tscmbAnio.Text) Then Exit Sub
            dtPerFecIni = CDate(fgCal.Col & "/" & fgCal.Row & "/" & tscmbAnio.Text)
            dtPerFecFin = CDate(fgCal.Col & "/" & fgCal.Row & "/" & tscmbAnio.Text)
            bFechaSel = True

            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens the whole block that the clicked cell belongs to, by splitting the cell text that
    ''' ConfiguraCalendario stored. In "29/01/2024-04/02/2024", characters 1 to 10 give the start
    ''' and the text from character 12 gives the end.
    ''' </summary>
    Private Sub tmiVtaSem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiVtaSem.Click
        If fgCal.Row > 0 And fgCal.Col > 0 Then
            dblIdConcilConsulta = 0

            IatasConsulta()
            If Len(strIataConsulta) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 2
                        MessageBox.Show("You need to select at least one Iata number.", "SELECT IATA NUMBER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 3
                        MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Select
                Exit Sub
            End If

            ' Cells with no block text, such as days after the last closed week, fail this check,
            ' and the form stays open.
            If Not IsDate(Mid(CStr(fgCal.GetData(fgCal.Row, fgCal.Col)), 1, 10)) Then Exit Sub
            dtPerFecIni = CDate(Mid(CStr(fgCal.GetData(fgCal.Row, fgCal.Col)), 1, 10))
            dtPerFecFin = CDate(Mid(CStr(fgCal.GetData(fgCal.Row, fgCal.Col)), 12))
            bFechaSel = True

            Me.Close()
        End If
    End Sub
#End Region
#Region "Rango fechas"
#End Region
    ''' <summary>
    ''' Accepts the choice for the period-list and date-range panels. It checks that at least one
    ''' IATA code is checked, then fills the shared dates, ids and report name before closing.
    ''' </summary>
    Private Sub tsbConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbConsultar.Click
        Dim x As Integer
        Dim bEnc As Boolean = False
        Dim bRep As Boolean = False

        ' bCancelar is cleared so that an earlier Close-button press cannot turn this acceptance
        ' into Cancel.
        bCancelar = False

        Select Case intModulo
            Case 1
                dblIdConcilConsulta = 0

                IatasConsulta()
                If Len(strIataConsulta) = 0 Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 2
                            MessageBox.Show("You need to select at least one Iata number.", "SELECT IATA NUMBER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 3
                            MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Select
                    Exit Sub
                End If

                ' The first ticked row supplies the start date. Every ticked row overwrites the
                ' end date, so the end date comes from the last ticked row in grid order, which is
                ' IATA then start date.
                For x = 1 To fgCat.Rows.Count - 1
                    If fgCat.GetData(x, 6) = True Then
                        bRep = True
                        If bEnc = False Then
                            bEnc = True
                            dtPerFecIni = fgCat.GetData(x, 2)
                        End If

                        If fgCat.GetData(x, 6) = True Then
                            ' The ids of the ticked periods are appended to the shared string with
                            ' ", " between them, producing a list such as "12, 15".
                            ' frmConsulta_Closing treats a non-empty list as success.
                            If Len(strIdConcilConsulta) > 0 Then
                                strIdConcilConsulta += ", " + CStr(fgCat.GetData(x, 5))
                            Else
                                strIdConcilConsulta = CStr(fgCat.GetData(x, 5))
                            End If
                        End If

                        dtPerFecFin = fgCat.GetData(x, 3)
                    End If
                Next

                Select Case intIdioma
                    Case 1
                        strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                    Case 2
                        strRepNomConsulta = "Reconciliation from " + Format(dtPerFecIni, "dd/MM/yyyy") + " to " + Format(dtPerFecFin, "dd/MM/yyyy")
                    Case 3
                        strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                End Select
                ' The form closes only if at least one period was ticked; otherwise a message is
                ' shown and the form stays open.
                If bRep = True Then
                    Me.Close()
                Else
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Necesita seleccionar al menos un periodo.", "FALTA PERIODO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 2
                            MessageBox.Show("You need to select at least one period.", "SELECT ONE PERIOD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 3
                            MessageBox.Show("Necesita seleccionar al menos un periodo.", "FALTA PERIODO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Select
                End If
            ' Calendar mode accepts only through the menu items, so the button does nothing here.
            Case 2
            Case 3
                IatasConsulta()
                If Len(strIataConsulta) = 0 Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 2
                            MessageBox.Show("You need to select at least one Iata number.", "SELECT IATA NUMBER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Case 3
                            MessageBox.Show("Necesita seleccionar al menos una Iata.", "FALTA IATA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Select
                    Exit Sub
                End If

                ' In date-range mode the two pickers are used as they are, and bFechaSel is set so
                ' that the Closing handler reports OK.
                dblIdConcilConsulta = 0
                dtPerFecIni = dtFecIni.Value
                dtPerFecFin = dtFecFin.Value
                bFechaSel = True

                Select Case intIdioma
                    Case 1
                        strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                    Case 2
                        strRepNomConsulta = "Reconciliation from " + Format(dtPerFecIni, "dd/MM/yyyy") + " to " + Format(dtPerFecFin, "dd/MM/yyyy")
                    Case 3
                        strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                End Select
                Me.Close()
        End Select
    End Sub
    'Iatas
    Private Sub IatasConsulta()
        ' Builds a comma-separated list of quoted codes from the Tags of the checked nodes, for
        ' example "'A','B'". It is empty when no node is checked, which every caller tests for.
        strIataConsulta = ""
        Dim nodTree As TreeNode
        For Each nodTree In tvIata.Nodes
            If nodTree.Checked = True Then
                If Len(strIataConsulta) > 0 Then
                    strIataConsulta = strIataConsulta + ",'" & nodTree.Tag & "'"
                Else
                    strIataConsulta = "'" & nodTree.Tag & "'"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close and sets the DialogResult the caller sees. In list mode the result is OK
    ''' when a period id or an id list was set; in calendar and range modes it is OK when bFechaSel
    ''' is set and both dates are valid. It also rebuilds the report name from the dates.
    ''' </summary>
    Private Sub frmConsulta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If bCancelar = False Then
            Select Case intModulo
                Case 1
                    If dblIdConcilConsulta <> 0 Or Len(strIdConcilConsulta) > 0 Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                Case 2, 3
                    ' In calendar and range modes the name is rebuilt here, so a selection made
                    ' from the calendar menu items also gets the "from … to …" text.
                    If bFechaSel And IsDate(dtPerFecIni) And IsDate(dtPerFecFin) Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Select Case intIdioma
                            Case 1
                                strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                            Case 2
                                strRepNomConsulta = "Reconciliation from " + Format(dtPerFecIni, "dd/MM/yyyy") + " to " + Format(dtPerFecFin, "dd/MM/yyyy")
                            Case 3
                                strRepNomConsulta = "Conciliación del " + Format(dtPerFecIni, "dd/MM/yyyy") + " al " + Format(dtPerFecFin, "dd/MM/yyyy")
                        End Select
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
            End Select
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Marks the close as a cancellation, so frmConsulta_Closing returns Cancel even if values were
    ''' set earlier.
    ''' </summary>
    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        bCancelar = True
        Me.Close()
    End Sub
End Class

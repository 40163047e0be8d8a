' Loads BSP reconciliation rows from SQL Server into the grid fgCat, one row per record, and
' writes column totals into grid row 1. ObtieneBSP first calls ConfiguraBSP, then builds the query
' from one of three filters: a single IdConcil, the comma list in strIdConcil, or the IATA list
' plus an emission-date period. For Argentina the query also joins the additional-information
' table and keeps only the currency chosen in cmbMoneda. ParametrosLista turns each comma list
' into named parameters on the same command, so the command must exist before the SQL text is
' built. Column layout and totals differ by the country in strPais.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Currency selector; only its "PESOS" and "DOLARES" texts produce a query in the Argentina
    ''' branch.
    ''' </summary>
    Friend WithEvents cmbMoneda As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Airline selector; the text "TODAS" turns off the per-row airline filter in ObtieneBSP.
    ''' </summary>
    Friend WithEvents cmbLA As System.Windows.Forms.ToolStripComboBox

    'para los montos a considerar
    Private strIdConcil As String
    ''' <summary>
    ''' Added to the summed net when the net total is written to the totals row.
    ''' </summary>
    Private dblMontoAdicional As Double
    ''' <summary>
    ''' Airline code compared with each row's conbsp_codigo when cmbLA is not "TODAS".
    ''' </summary>
    Private strLA As String
    ''' <summary>
    ''' A value above zero takes priority over strIdConcil and the date-period filter.
    ''' </summary>
    Public Property IdConcil As Double

    ''' <summary>
    ''' Fills fgCat from the database and then writes totals into row 1. A failure shows a message
    ''' and closes the connection.
    ''' </summary>
    Private Sub ObtieneBSP()

        ConfiguraBSP()
        ' When DbConn returns Nothing, nothing is loaded and only the ConfiguraBSP call has taken
        ' effect.
        Dim sqlConn As SqlConnection = DbConn()

        If Not sqlConn Is Nothing Then

            ' Created before the SQL is built because ParametrosLista adds its parameters to this
            ' command while the text is assembled.
            Dim dbComm As New SqlCommand()
            dbComm.Connection = sqlConn

            Dim strSQL As String
            Dim dblMontoTotal As Double
            Dim dblContado As Double
            Dim dblCredito As Double
            Dim dblImpuestos As Double
            Dim dblComision As Double
            Dim dblOtroUno As Double
            Dim dblOtroDos As Double
            Dim dblOtroTres As Double
            Dim dblNeto As Double
            Dim dblGtoAnulacion As Double
            Dim dblTotal As Double
            Dim dblTotalUruguay As Double
            Dim dblDescuento As Double
            Dim sdrConciliacion As SqlDataReader
            Dim lrRngBody As CellRange

            ' Argentina reads from a join with the additional-information table filtered by
            ' currency. Every other country reads tsr_conciliacion_bsp alone, with unprefixed
            ' column names.
            If strPais = "ARGENTINA" Then
                Select Case cmbMoneda.Text

                    Case "PESOS"
                        strSQL = "SELECT * "
                        strSQL &= "FROM "
                        strSQL &= "tsr_conciliacion_bsp As a, tsr_informacion_adicional_argentina_bsp As b "
                        strSQL &= "WHERE "

                        ' Filter priority: a positive IdConcil, then a non-empty strIdConcil list,
                        ' then the IATA and date period.
                        If IdConcil > 0 Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                            ' The same join and currency filter apply to the single id, list and
                            ' period paths.
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS'"
                        ElseIf Len(strIdConcil) > 0 Then
                            ' Only one ParametrosLista call happens per query, so the "@concil"
                            ' names cannot clash with "@iata" names on the same command.
                            strSQL = strSQL & "a.concil_id IN (" & ParametrosLista(dbComm, "concil", strIdConcil) & ")"
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS'"
                        Else
                            ' An empty IATA list becomes "0", so ParametrosLista still produces
                            ' one parameter and the IN clause is never empty.
                            If strIata = "" Then strIata = 0
                            ' A period date still holding midnight of the default date is replaced
                            ' by a fixed date. This way the BETWEEN clause always gets two bounds.
                            If dtPerFecIni = "#12:00:00 AM#" Then dtPerFecIni = "01/01/2008"
                            If dtPerFecFin = "#12:00:00 AM#" Then dtPerFecFin = "01/01/2008"

                            strSQL &= "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & ParametrosLista(dbComm, "iata", strIata) & ")) AND "
                            ' Dates go in as yyyyMMdd literals, so the database compares them in a
                            ' form that does not depend on its locale settings.
                            strSQL = strSQL & "conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "'"
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS'"
                        End If

                    Case "DOLARES"
                        strSQL = "SELECT * "
                        strSQL &= "FROM "
                        strSQL &= "tsr_conciliacion_bsp As a, tsr_informacion_adicional_argentina_bsp As b "
                        strSQL &= "WHERE "

                        If IdConcil > 0 Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & ParametrosLista(dbComm, "concil", strIdConcil) & ")"
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' "
                        Else
                            If strIata = "" Then strIata = 0
                            If dtPerFecIni = "#12:00:00 AM#" Then dtPerFecIni = "01/01/2008"
                            If dtPerFecFin = "#12:00:00 AM#" Then dtPerFecFin = "01/01/2008"

                            strSQL &= "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & ParametrosLista(dbComm, "iata", strIata) & ")) AND "
                            strSQL = strSQL & "conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "'"
                            strSQL &= " AND a.conbsp_id = b.conbsp_id AND a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' "
                        End If
                End Select
            Else
                ' Same three filter paths as Argentina, without the join or currency condition.
                strSQL = "SELECT * "
                strSQL &= "FROM "
                strSQL &= "tsr_conciliacion_bsp "
                strSQL &= "WHERE "

                If IdConcil > 0 Then
                    strSQL = strSQL & "concil_id = " & IdConcil
                ElseIf Len(strIdConcil) > 0 Then
                    strSQL = strSQL & "concil_id IN (" & ParametrosLista(dbComm, "concil", strIdConcil) & ")"
                Else
                    If strIata = "" Then strIata = 0
                    If dtPerFecIni = "#12:00:00 AM#" Then dtPerFecIni = "01/01/2008"
                    If dtPerFecFin = "#12:00:00 AM#" Then dtPerFecFin = "01/01/2008"

                    strSQL &= "concil_id IN ("
                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & ParametrosLista(dbComm, "iata", strIata) & ")) AND "
                    strSQL = strSQL & "conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "'"
                End If
            End If

            ' Any parameters that ParametrosLista added are already on dbComm when the text is
            ' assigned.
            dbComm.CommandText = strSQL

            Try
                sdrConciliacion = dbComm.ExecuteReader()

                Do While sdrConciliacion.Read()

                    ' The airline filter runs here on the client, so every returned row is read.
                    ' Only matching rows are added to the grid and counted in the totals.
                    If sdrConciliacion("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        'agrega una fila con datos vacios
                        fgCat.AddItem("")

                        'boleto-documento aerolinea
                        fgCat.SetData(fgCat.Rows.Count - 1, 0, sdrConciliacion("conbsp_boleto"))

                        'digito
                        fgCat.SetData(fgCat.Rows.Count - 1, 1, sdrConciliacion("conbsp_digito"))

                        'cupon
                        fgCat.SetData(fgCat.Rows.Count - 1, 2, sdrConciliacion("conbsp_cupon"))

                        'codigo
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, sdrConciliacion("conbsp_codigo"))

                        'Fecha
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, Format(sdrConciliacion("conbsp_fecha_emision"), "dd/MM/yyyy"))

                        'Origen-Clave
                        fgCat.SetData(fgCat.Rows.Count - 1, 5, sdrConciliacion("conbsp_tipo_boleto"))

                        'contado
                        fgCat.SetData(fgCat.Rows.Count - 1, 6, sdrConciliacion("conbsp_contado"))

                        'credito
                        fgCat.SetData(fgCat.Rows.Count - 1, 7, sdrConciliacion("conbsp_credito"))

                        'impuestos
                        fgCat.SetData(fgCat.Rows.Count - 1, 8, sdrConciliacion("conbsp_impuestos"))

                        '------------
                        'sumatoria
                        'contado +credito+impuestos
                        fgCat.SetData(fgCat.Rows.Count - 1, 9, sdrConciliacion("conbsp_contado") + sdrConciliacion("conbsp_credito") + sdrConciliacion("conbsp_impuestos"))

                        '% comision
                        fgCat.SetData(fgCat.Rows.Count - 1, 10, sdrConciliacion("conbsp_pct_comision") / 100)

                        'comision
                        fgCat.SetData(fgCat.Rows.Count - 1, 11, sdrConciliacion("conbsp_comision"))

                        ' Column 12 holds otro_uno for Costa Rica and iva_comision elsewhere. The
                        ' totals at dblOtroUno follow the same choice.
                        If strPais = "COSTA RICA" Then
                            'otro 1 (CR: neto 1 + iva comision => sumar estas 2 columnas)
                            fgCat.SetData(fgCat.Rows.Count - 1, 12, sdrConciliacion("conbsp_otro_uno"))
                        Else
                            'iva de comision
                            fgCat.SetData(fgCat.Rows.Count - 1, 12, sdrConciliacion("conbsp_iva_comision"))
                        End If

                        ' Column 13 holds the cancellation charge for Jamaica and Colombia and
                        ' otro_uno for every other country.
                        If strPais = "JAMAICA" Or strPais = "COLOMBIA" Then
                            'gto x anulacion
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, sdrConciliacion("conbsp_gto_anulacion"))
                        Else
                            'Otro 1 (iva 2% x usado x no usado => sumar estas 2 columnas)
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, sdrConciliacion("conbsp_otro_uno"))
                        End If

                        ' Colombia has three extra columns (otro uno, dos and tres) at 14–16. This
                        ' moves neto to 17 and the ids to 21 and 22, while other countries put
                        ' neto at 14 and the ids at 18 and 19.
                        If strPais = "COLOMBIA" Then
                            'otro uno
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, sdrConciliacion("conbsp_otro_uno"))
                            'otro dos
                            fgCat.SetData(fgCat.Rows.Count - 1, 15, sdrConciliacion("conbsp_otro_dos"))
                            'otro tres
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, sdrConciliacion("conbsp_otro_tres"))

                            'neto
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, sdrConciliacion("conbsp_neto"))

                            'tarjeta
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, sdrConciliacion("conbsp_tarjeta"))

                            'estatus
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, sdrConciliacion("conbsp_estatus"))

                            'Domint
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, sdrConciliacion("conbsp_domint"))
                            ' The reconciliation id and the BSP row id are placed in the last
                            ' columns of each row.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, sdrConciliacion("concil_id"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, sdrConciliacion("conbsp_id"))

                        Else

                            ' neto
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, sdrConciliacion("conbsp_neto"))

                            'TARJETA  viene esto sin decmial
                            fgCat.SetData(fgCat.Rows.Count - 1, 15, sdrConciliacion("conbsp_tarjeta"))

                            'estatus
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, sdrConciliacion("conbsp_estatus"))

                            'DOMINT
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, sdrConciliacion("conbsp_domint"))


                            ' Same ids as in the Colombia layout, three columns earlier.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, sdrConciliacion("concil_id"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, sdrConciliacion("conbsp_id"))

                            ' Only for this user id, column 20 also receives conbsp_record.
                            If strTechUsuId = "169" Then fgCat.SetData(fgCat.Rows.Count - 1, 20, sdrConciliacion("conbsp_record"))

                        End If

                        'Variables de sumatoria
                        dblContado += CDbl(sdrConciliacion("conbsp_contado"))
                        ' Running totals include only rows that passed the airline filter,
                        ' matching the rows shown.
                        dblCredito += CDbl(sdrConciliacion("conbsp_credito"))
                        dblImpuestos += CDbl(sdrConciliacion("conbsp_impuestos"))
                        If strPais = "COSTA RICA" Then
                            ' For Costa Rica the column-9 total also adds otro_uno. Example:
                            ' contado 100, credito 50, impuestos 20, otro_uno 5 adds 175 here,
                            ' while other countries add 170.
                            dblMontoTotal = dblMontoTotal + CDbl(sdrConciliacion("conbsp_contado")) + CDbl(sdrConciliacion("conbsp_credito")) + CDbl(sdrConciliacion("conbsp_impuestos")) + CDbl(sdrConciliacion("conbsp_otro_uno"))
                        Else
                            dblMontoTotal = dblMontoTotal + CDbl(sdrConciliacion("conbsp_contado")) + CDbl(sdrConciliacion("conbsp_credito")) + CDbl(sdrConciliacion("conbsp_impuestos"))
                        End If

                        ' Summed for every row. Columns 10 (percentage) and 12 onward follow the
                        ' country-specific choices below.
                        dblComision += CDbl(sdrConciliacion("conbsp_comision"))
                        If strPais = "COSTA RICA" Then
                            dblOtroUno += CDbl(sdrConciliacion("conbsp_otro_uno"))
                        Else
                            dblOtroUno += CDbl(sdrConciliacion("conbsp_iva_comision"))
                        End If

                        ' Summed for all countries but written only for Jamaica and Colombia.
                        dblGtoAnulacion += CDbl(sdrConciliacion("conbsp_gto_anulacion"))
                        ' dblTotal and dblTotalUruguay both sum otro_uno. dblTotal feeds
                        ' Colombia's column 14, and dblTotalUruguay feeds column 13 outside
                        ' Jamaica and Colombia.
                        dblTotal += CDbl(sdrConciliacion("conbsp_otro_uno"))
                        ' These two sums are written only in the Colombia layout.
                        dblOtroDos += CDbl(sdrConciliacion("conbsp_otro_dos"))
                        dblOtroTres += CDbl(sdrConciliacion("conbsp_otro_tres"))

                        ' Net sum before dblMontoAdicional is added at write time.
                        dblNeto += CDbl(sdrConciliacion("conbsp_neto"))

                        'para el total de uruguay
                        dblTotalUruguay += CDbl(sdrConciliacion("conbsp_otro_uno"))

                    End If
                Loop

                ' Totals go into fixed row 1 and do not depend on how many rows AddItem appended.
                fgCat.SetData(1, 6, dblContado)
                fgCat.SetData(1, 7, dblCredito)
                fgCat.SetData(1, 8, dblImpuestos)
                fgCat.SetData(1, 9, dblMontoTotal)
                fgCat.SetData(1, 11, dblComision)
                fgCat.SetData(1, 12, dblOtroUno)
                ' Jamaica and Colombia total column 13 as gto_anulacion. Every other country
                ' totals it as otro_uno, matching the row cells in that column.
                If strPais = "JAMAICA" Or strPais = "COLOMBIA" Then
                    fgCat.SetData(1, 13, dblGtoAnulacion)
                Else
                    fgCat.SetData(1, 13, dblTotalUruguay)
                End If

                ' Colombia writes its totals at 14–17 to match its wider row layout. Other
                ' countries write only the net at column 14.
                If strPais = "COLOMBIA" Then
                    fgCat.SetData(1, 14, dblTotal)
                    fgCat.SetData(1, 15, dblOtroDos)
                    fgCat.SetData(1, 16, dblOtroTres)
                    'para incluir en neto el monto_adicional 
                    fgCat.SetData(1, 17, dblNeto + dblMontoAdicional)

                    If cmbLA.Text = "TODAS" Then
                        fgCat.SetData(1, 17, dblNeto + dblMontoAdicional)
                    Else
                        ' With a single airline selected, the net total is computed the same way
                        ' as with "TODAS".
                        fgCat.SetData(1, 17, dblNeto + dblMontoAdicional)
                    End If

                Else
                    'para incluir en neto el monto_adicional 
                    fgCat.SetData(1, 14, dblNeto + dblMontoAdicional)
                End If
                'aplica estilos al renglon de totales
                lrRngBody = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                ' The totals style spans every column of row 1, from the first to fgCat.Cols.Count
                ' - 1.
                lrRngBody.Style = fgCat.Styles("CustomStyle1")

                ' Closed before resizing the columns; the connection itself is closed after the
                ' Try block.
                sdrConciliacion.Close()

                ' Columns are sized once, after all rows and totals are in place.
                fgCat.AutoSizeCols()

            Catch ex As Exception
                ' The message language follows intIdioma (1 Spanish, 2 English, 3 Portuguese). Any
                ' other value shows no message, yet the connection is still closed and the routine
                ' exits.
                Select Case intIdioma
                    Case 1 ' español
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                ' Exit Sub skips the close after the Try, so the connection is closed here
                ' instead.
                sqlConn.Close()
                Exit Sub
            End Try

            ' Normal-path close after the reader has been closed.
            sqlConn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Turns a comma list into parameter placeholders. Each value is added to dbComm as a string
    ''' parameter named prefix plus index, and the names are returned joined for use inside an IN
    ''' clause.
    ''' </summary>
    Private Function ParametrosLista(ByVal dbComm As SqlCommand, ByVal strPrefijo As String, ByVal strLista As String) As String
        ' An empty list still splits into one empty value, so at least one parameter is always
        ' created.
        Dim arrValores() As String = strLista.Split(","c)
        Dim strNombres As String = ""
        For i As Integer = 0 To arrValores.Length - 1
            Dim strNombre As String = "@" & strPrefijo & i.ToString()
            ' Spaces and single quotes around each value are stripped. Example: "12, '34'" with
            ' prefix "concil" adds @concil0 = "12" and @concil1 = "34".
            dbComm.Parameters.AddWithValue(strNombre, arrValores(i).Trim().Trim("'"c))
            ' Separators go only between names, so the example returns "@concil0, @concil1".
            ' Duplicate values each get their own parameter.
            If i > 0 Then strNombres &= ", "
            strNombres &= strNombre
        Next
        Return strNombres
    End Function

End Class

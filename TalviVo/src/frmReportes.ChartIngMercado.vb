Imports System.Data.SqlClient

Partial Public Class frmReportes
    Inherits System.Windows.Forms.Form

#Region "Grafica reportes"

    ''' <summary>
    ''' Draws the commission income chart in chtRep at one of two levels. Level 1 (intChart 1)
    ''' builds two column series, domestic and international, each adding up the commission of every
    ''' checked IATA. Level 2 (intChart 2) shows one series per airline for a single IATA and
    ''' market, the values chtRep_MouseDown takes from the clicked bar. The level is kept in
    ''' intChartIngMerc so later clicks and tsbBack know which view is on screen.
    ''' </summary>
    Private Sub ChartIngMercado(ByVal intChart As Integer, _
        ByVal strIata As String, ByVal strMercado As String)

        Dim cntResult, cntInt As SqlConnection
        ' Every query below runs on this one connection, which the Finally block closes. When
        ' DbConn returns Nothing, the method does nothing at all, not even the toolbar changes.
        cntResult = DbConn()

        If Not cntResult Is Nothing Then
            Cursor = Cursors.WaitCursor
            ' The chart toolbar is shown with save and back. tsbSave1 is hidden because
            ' tsbSave_Click ties it to chtRep1, not to chtRep.
            tsChart.Visible = True
            tsbSave.Visible = True
            tsbSave1.Visible = False
            tsbBack.Visible = True
            separador.Visible = True
            chtRep.BringToFront()
            ' Titles, series and areas are emptied so a redraw starts clean, such as going back
            ' from level 2 or running again. The code further down reaches the titles by index,
            ' Titles(0) and Titles(1), which holds only because of this clear. Legends are not
            ' cleared, so the "Default" legend keeps existing and only its title is rewritten.
            chtRep.Titles.Clear()
            chtRep.Series.Clear()
            chtRep.ChartAreas.Clear()

            Dim cmmDatos As SqlCommand
            ' Both readers start as Nothing so the Finally block can tell which ones were opened
            ' before an error.
            Dim drDatos As SqlDataReader = Nothing, drDatosInt As SqlDataReader = Nothing
            Dim strQuery, strPeriodo, strNacional, strInternacional As String
            Dim clinea As String
            ' There is no Catch: a failing query runs the Finally cleanup and then reaches the
            ' caller (VerReporte, chtRep_MouseDown or tsbBack_Click).
            Try

            strQuery = ""
            strPeriodo = ""
            If rbPeriodos.Checked = True Then
                ' The period text is cut the same way as in FechasFiltro. The start is read from
                ' character 11 up to the first "-" found from character 11 on. The end is the 10
                ' characters after that hyphen. Both are re-formatted in the short date pattern
                ' for the title.
                strPeriodo = Format(CDate(Mid(cmbPeriodos.Text, 11, InStr(11, cmbPeriodos.Text, "-") - 11)), MyDTFI.ShortDatePattern) & " al " _
                        & Format(CDate(Mid(cmbPeriodos.Text, InStr(11, cmbPeriodos.Text, "-") + 1, 10)), MyDTFI.ShortDatePattern)
            Else
                ' In date-range mode the title shows the two pickers as they are, without the time
                ' part.
                strPeriodo = Format(dtFecIni.Value, MyDTFI.ShortDatePattern) & " al " _
                        & Format(dtFecFin.Value, MyDTFI.ShortDatePattern)
            End If

            ' Any intChart other than 1 or 2 leaves the chart cleared and empty, with the toolbar
            ' already shown.
            Select Case intChart
                Case 1
                    ' The level is set before any query runs, so it is already 1 even if a query
                    ' below throws.
                    intChartIngMerc = 1
                    ' A currency ("c") label style for the Y axis, formatted in the current
                    ' culture.
                    Dim lblVar As New Dundas.Charting.WinControl.Label
                    lblVar.Format = "c"
                    Dim strListaIatas As String
                    ' This is the quoted IATA list from IatasConsulta. The same text goes into the
                    ' title and into both IN clauses, which works because the quotes inside each
                    ' code are already doubled.
                    strListaIatas = IatasConsulta()
                    'Titulo de la grafica
                    Select Case intIdioma
                        Case 1
                            ' One title per language: intIdioma 1, 2 or 3. Any other value adds no
                            ' title, and then the Titles(0) set below would land on the footer
                            ' added next.
                            chtRep.Titles.Add("INGRESOS POR COMISION POR IATA (IATA: " & strListaIatas & "  PERIODO: " & strPeriodo & ")")
                        Case 2
                            chtRep.Titles.Add("COMMISSION INCOME BY IATA (IATA: " & strListaIatas & "  PERIOD: " & strPeriodo & ")")
                        Case 3
                            chtRep.Titles.Add("ENTRADAS POR COMISSAO POR IATA (IATA: " & strListaIatas & "  PERIODO: " & strPeriodo & ")")
                    End Select
                    chtRep.Titles(0).Font = New Font("Arial", 12, FontStyle.Bold)
                    chtRep.Titles(0).Alignment = ContentAlignment.TopCenter
                    'Subtitulo
                    chtRep.Titles.Add("POWERED BY VELVERO Technology", Dundas.Charting.WinControl.Docking.Bottom)
                    ' Titles(1) is the footer, docked at the bottom and right-aligned in small
                    ' blue text.
                    chtRep.Titles(1).Alignment = ContentAlignment.BottomRight
                    chtRep.Titles(1).Color = Color.Blue
                    chtRep.Titles(1).Font = New Font("Arial", 8, FontStyle.Regular)

                    'definicion de  areas
                    chtRep.ChartAreas.Add("Mercado")
                    ' Both series attach to this area by its name "Mercado", so a renamed area
                    ' must be renamed in the ChartArea lines as well.
                    chtRep.ChartAreas("Mercado").AxisX.Title = "IATA"
                    chtRep.ChartAreas("Mercado").AxisX.TitleFont = New Font("Arial", 10, FontStyle.Bold)
                    chtRep.ChartAreas("Mercado").AxisX.LabelsAutoFit = True
                    Select Case intIdioma
                        Case 1
                            chtRep.ChartAreas("Mercado").AxisY.Title = "INGRESOS"
                        Case 2
                            chtRep.ChartAreas("Mercado").AxisY.Title = "INCOME"
                        Case 3
                            chtRep.ChartAreas("Mercado").AxisY.Title = "ENTRADAS"
                    End Select
                    chtRep.ChartAreas("Mercado").AxisY.TitleFont = New Font("Arial", 10, FontStyle.Bold)
                    chtRep.ChartAreas("Mercado").AxisY.LabelStyle = lblVar
                    chtRep.ChartAreas("Mercado").AxisX.Margin = False
                    ' The chart is drawn in 3D with a 30 perspective. Level 2 uses the same
                    ' settings, so the drill-down keeps the same look.
                    chtRep.ChartAreas("Mercado").Area3DStyle.Enable3D = True
                    chtRep.ChartAreas("Mercado").Area3DStyle.Perspective = 30


                    'Areas
                    Select Case intIdioma
                        Case 1
                            ' This assumes the control already has a legend named "Default", since
                            ' this code never adds one.
                            chtRep.Legends("Default").Title = "MERCADO"
                        Case 2
                            chtRep.Legends("Default").Title = "MARKET"
                        Case 3
                            chtRep.Legends("Default").Title = "MERCADO"
                    End Select

                    ' The series names are the market words of the current language.
                    ' chtRep_MouseDown passes the clicked series name on as strMercado. Level 2
                    ' and ListadoBoletos then compare it against "Nacional", "Domestic",
                    ' "Domestico" and the international words, so these strings must stay in step
                    ' with those checks.
                    Select Case intIdioma
                        Case 1
                            strNacional = "Nacional"
                            strInternacional = "Internacional"
                        Case 2
                            strNacional = "Domestic"
                            strInternacional = "International"
                        Case 3
                            strNacional = "Domestico"
                            strInternacional = "Internacional"
                    End Select

                    chtRep.Series.Add(strNacional)
                    chtRep.Series(strNacional).ChartArea = "Mercado"
                    chtRep.Series(strNacional).Type = Dundas.Charting.WinControl.SeriesChartType.Column
                    ' Each bar shows its own value as its label, in currency format, as on the Y
                    ' axis.
                    chtRep.Series(strNacional).ShowLabelAsValue = True
                    chtRep.Series(strNacional).LabelFormat = "c"
                    ' The domestic color is repeated on the level-2 series for the domestic
                    ' market, so a drill-down keeps the color of the clicked bar.
                    chtRep.Series(strNacional).Color = Color.FromArgb(189, 215, 39)

                    chtRep.Series.Add(strInternacional)
                    chtRep.Series(strInternacional).ChartArea = "Mercado"
                    chtRep.Series(strInternacional).Type = Dundas.Charting.WinControl.SeriesChartType.Column
                    chtRep.Series(strInternacional).ShowLabelAsValue = True
                    chtRep.Series(strInternacional).LabelFormat = "c"
                    chtRep.Series(strInternacional).Color = Color.FromArgb(91, 161, 222)

                    ' Argentina keeps amounts in two currencies. Its query adds a join to the
                    ' Argentina table, matched on reconciliation and ticket, and keeps one
                    ' currency: 'ARS' for PESOS, 'USD' for DOLARES. Other countries read only the
                    ' two base tables. Every fragment ends in "AND " so the next condition can be
                    ' appended directly.
                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    strQuery = "SELECT "
                                    strQuery = strQuery & "a.iata, "
                                    strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp c "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = c.boleto_iata AND "
                                    strQuery = strQuery & "c.moneda = 'ARS' AND "
                                    strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                                Case "DOLARES"
                                    strQuery = "SELECT "
                                    strQuery = strQuery & "a.iata, "
                                    strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp c "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = c.boleto_iata AND "
                                    strQuery = strQuery & "c.moneda = 'USD' AND "
                                    strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                            End Select
                        Case Else
                            strQuery = "SELECT "
                            strQuery = strQuery & "a.iata, "
                            strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                            strQuery = strQuery & "FROM "
                            strQuery = strQuery & "tsr_conciliacion a, "
                            strQuery = strQuery & "tsr_conciliacion_bsp b "
                            strQuery = strQuery & "WHERE "
                            strQuery = strQuery & "b.concil_id = a.concil_id AND "
                            strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                    End Select
                    ' Both spellings are accepted whatever the language. The two cases differ only
                    ' in the order of the list, so the filter is the same.
                    Select Case intIdioma
                        Case 1, 3
                            strQuery = strQuery & "b.conbsp_domint IN('DOMESTICO','DOMESTIC') AND "
                        Case 2
                            strQuery = strQuery & "b.conbsp_domint IN('DOMESTIC','DOMESTICO') AND "
                    End Select
                    ' The "all" choice filters with strLa, which lists every code in cmbLA, the
                    ' TODAS/ALL row included. Any other choice compares with @codigo, which is
                    ' bound to the selected airline's code.
                    If cmbLA.Text = "TODAS" Or cmbLA.Text = "ALL" Then
                        strQuery = strQuery & "b.conbsp_codigo IN (" & strLa & ") AND "
                    Else
                        strQuery = strQuery & "b.conbsp_codigo = @codigo AND "
                    End If
                    ' Period mode keeps reconciliations that start and end inside the captured
                    ' period. Date mode filters by ticket issue date instead. In both modes the
                    ' dates are written as yyyyMMdd literals, which SQL Server reads the same
                    ' whatever its language setting.
                    If rbPeriodos.Checked = True Then
                        strQuery = strQuery & "a.concil_fecha_inicia >= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, 11, InStr(11, cmbPeriodos.Text, "-") - 11)), "yyyyMMdd") & _
                                "' AND a.concil_fecha_termina <= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, InStr(11, cmbPeriodos.Text, "-") + 1, 10)), "yyyyMMdd") & "' "
                    Else
                        strQuery = strQuery & "b.conbsp_fecha_emision >= '" & _
                            Format(dtFecIni.Value, "yyyyMMdd") & _
                            "' AND b.conbsp_fecha_emision <= '" & _
                            Format(dtFecFin.Value, "yyyyMMdd") & "' "

                    End If
                    ' Only the reconciliation item, in any of its three language spellings,
                    ' narrows the rows. BSP and BACKOFFICE add nothing here, and the chart always
                    ' reads tsr_conciliacion_bsp.
                    Select Case cmbFuenteInfo.Text
                        Case "CONCILIACION", "RECONCILIATION", "CONCILIAçãO"
                            strQuery = strQuery & "AND b.conbsp_concil_num = 1 AND b.conbsp_concil_cant = 1 "
                    End Select
                    ' The result has one row per IATA, giving x = iata and y = the summed
                    ' commission.
                    strQuery = strQuery & "GROUP BY "
                    strQuery = strQuery & "a.iata "

                    cmmDatos = New SqlCommand(strQuery, cntResult)
                    ' @codigo is added whether or not the text refers to it, so the same line
                    ' serves both airline branches. A missing selection is bound as "".
                    cmmDatos.Parameters.AddWithValue("@codigo", CStr(If(cmbLA.SelectedValue, "")))
                    ' A timeout of 0 lets the query run with no time limit.
                    cmmDatos.CommandTimeout = 0
                    drDatosInt = cmmDatos.ExecuteReader
                    chtRep.DataSource = cmmDatos

                    ' The points are read straight from the open reader, which must still be open
                    ' here. An IATA with no domestic rows simply gets no bar in this series.
                    chtRep.Series(strNacional).Points.DataBindXY(drDatosInt, "iata", drDatosInt, "ingreso")
                    chtRep.Series(strNacional).Font = New Font("Arial", 12, FontStyle.Bold)
                    ' The reader is closed before the next ExecuteReader on the same connection,
                    ' which accepts only one open reader at a time unless multiple active result
                    ' sets are enabled.
                    drDatosInt.Close()

                    ' The second query is the same as the first except for the market filter,
                    ' which now selects international rows.
                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    strQuery = "SELECT "
                                    strQuery = strQuery & "a.iata, "
                                    strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp c "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = c.boleto_iata AND "
                                    strQuery = strQuery & "c.moneda = 'ARS' AND "
                                    strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                                Case "DOLARES"
                                    strQuery = "SELECT "
                                    strQuery = strQuery & "a.iata, "
                                    strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp c "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = c.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = c.boleto_iata AND "
                                    strQuery = strQuery & "c.moneda = 'USD' AND "
                                    strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                            End Select
                        Case Else
                            strQuery = "SELECT "
                            strQuery = strQuery & "a.iata, "
                            strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                            strQuery = strQuery & "FROM "
                            strQuery = strQuery & "tsr_conciliacion a, "
                            strQuery = strQuery & "tsr_conciliacion_bsp b "
                            strQuery = strQuery & "WHERE "
                            strQuery = strQuery & "b.concil_id = a.concil_id AND "
                            strQuery = strQuery & "a.iata IN (" & strListaIatas & ") AND "
                    End Select
                    Select Case intIdioma
                        Case 1, 3
                            strQuery = strQuery & "b.conbsp_domint IN('INTERNACIONAL','INTERNATIONAL') AND "
                        Case 2
                            strQuery = strQuery & "b.conbsp_domint IN('INTERNATIONAL','INTERNACIONAL') AND "
                    End Select

                    If cmbLA.Text = "TODAS" Or cmbLA.Text = "ALL" Then
                        strQuery = strQuery & "b.conbsp_codigo IN (" & strLa & ") AND "
                    Else
                        strQuery = strQuery & "b.conbsp_codigo = @codigo AND "
                    End If
                    If rbPeriodos.Checked = True Then
                        strQuery = strQuery & "a.concil_fecha_inicia >= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, 11, InStr(11, cmbPeriodos.Text, "-") - 11)), "yyyyMMdd") & _
                                "' AND a.concil_fecha_termina <= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, InStr(11, cmbPeriodos.Text, "-") + 1, 10)), "yyyyMMdd") & "' "
                    Else
                        strQuery = strQuery & "b.conbsp_fecha_emision >= '" & _
                           Format(dtFecIni.Value, "yyyyMMdd") & _
                           "' AND b.conbsp_fecha_emision <= '" & _
                           Format(dtFecFin.Value, "yyyyMMdd") & "' "
                    End If

                    Select Case cmbFuenteInfo.Text
                        Case "CONCILIACION", "RECONCILIATION", "CONCILIAçãO"
                            strQuery = strQuery & "AND b.conbsp_concil_num = 1 AND b.conbsp_concil_cant = 1 "
                    End Select
                    strQuery = strQuery & "GROUP BY "
                    strQuery = strQuery & "a.iata "
                    cmmDatos = New SqlCommand(strQuery, cntResult)
                    cmmDatos.Parameters.AddWithValue("@codigo", CStr(If(cmbLA.SelectedValue, "")))
                    cmmDatos.CommandTimeout = 0
                    drDatos = cmmDatos.ExecuteReader
                    chtRep.DataSource = cmmDatos

                    ' The international values bind to their own series. Both series share the
                    ' IATA axis, so an IATA present in only one market shows a single bar.
                    chtRep.Series(strInternacional).Points.DataBindXY(drDatos, "iata", drDatos, "ingreso")
                    chtRep.Series(strInternacional).Font = New Font("Arial", 12, FontStyle.Bold)
                    'Cerrando datareaders
                    drDatos.Close()

                Case 2
                    ' Level 2 is recorded for chtRep_MouseDown, which will then open the ticket
                    ' listing, and for tsbBack, which will redraw level 1.
                    intChartIngMerc = 2
                    Dim lblVar As New Dundas.Charting.WinControl.Label
                    lblVar.Format = "c"
                    ' Only the three domestic names count as domestic. Any other strMercado, ""
                    ' included, is treated as international in the title, the color and the
                    ' filter.
                    If strMercado = "Nacional" Or strMercado = "Domestic" Or strMercado = "Domestico" Then
                        Select Case intIdioma
                            Case 1
                                chtRep.Titles.Add("PROMEDIO % COMISION POR LINEA AEREA NACIONAL (IATA: " & strIata & "  PERIODO: " & strPeriodo)
                            Case 2
                                chtRep.Titles.Add("AVERAGE COMMISSION RATE BY DOMESTIC AIRLINE (IATA: " & strIata & "  PERIOD: " & strPeriodo)
                            Case 3
                                chtRep.Titles.Add("PROMEDIO % COMISSAO POR LINEA AEREA NACIONAL (IATA: " & strIata & "  PERIODO: " & strPeriodo)
                        End Select
                    Else
                        Select Case intIdioma
                            Case 1
                                chtRep.Titles.Add("PROMEDIO % COMISION POR LINEA AEREA INTERNACIONAL (IATA: " & strIata & "  PERIODO: " & strPeriodo)
                            Case 2
                                chtRep.Titles.Add("AVERAGE COMMISSION RATE BY INTERNATIONAL AIRLINES (IATA: " & strIata & "  PERIOD: " & strPeriodo)
                            Case 3
                                chtRep.Titles.Add("PROMEDIO % COMISSAO POR LINEA AEREA INTERNACIONAL (IATA: " & strIata & "  PERIODO: " & strPeriodo)
                        End Select
                    End If
                    chtRep.Titles(0).Font = New Font("Arial", 12, FontStyle.Bold)
                    chtRep.Titles(0).Alignment = ContentAlignment.TopCenter
                    'Subtitulo
                    chtRep.Titles.Add("POWERED BY VELVERO Technology", Dundas.Charting.WinControl.Docking.Bottom)
                    chtRep.Titles(1).Alignment = ContentAlignment.BottomRight
                    chtRep.Titles(1).Color = Color.Blue
                    chtRep.Titles(1).Font = New Font("Arial", 8, FontStyle.Regular)

                    'definicion de  areas
                    chtRep.ChartAreas.Add("LA")
                    Select Case intIdioma
                        Case 1
                            chtRep.ChartAreas("LA").AxisX.Title = "LINEA AEREA"
                        Case 2
                            chtRep.ChartAreas("LA").AxisX.Title = "AIRLINE"
                        Case 3
                            chtRep.ChartAreas("LA").AxisX.Title = "LINEA AEREA"
                    End Select
                    chtRep.ChartAreas("LA").AxisX.TitleFont = New Font("Arial", 12, FontStyle.Bold)
                    chtRep.ChartAreas("LA").AxisX.LabelsAutoFit = True
                    ' An interval of 1 gives every airline its own axis label instead of letting
                    ' the axis skip some.
                    chtRep.ChartAreas("LA").AxisX.Interval = 1
                    Select Case intIdioma
                        Case 1
                            chtRep.ChartAreas("LA").AxisY.Title = "INGRESOS"
                        Case 2
                            chtRep.ChartAreas("LA").AxisY.Title = "INCOME"
                        Case 3
                            chtRep.ChartAreas("LA").AxisY.Title = "INGRESOS"
                    End Select
                    chtRep.ChartAreas("LA").AxisY.TitleFont = New Font("Arial", 12, FontStyle.Bold)
                    chtRep.ChartAreas("LA").AxisY.LabelStyle = lblVar
                    chtRep.ChartAreas("LA").AxisX.Margin = False
                    chtRep.ChartAreas("LA").Area3DStyle.Enable3D = True
                    chtRep.ChartAreas("LA").Area3DStyle.Perspective = 30

                    Select Case intIdioma
                        Case 1
                            chtRep.Legends("Default").Title = "LINEA AEREA"
                        Case 2
                            chtRep.Legends("Default").Title = "AIRLINE"
                        Case 3
                            chtRep.Legends("Default").Title = "LINEA AEREA"
                    End Select
                    chtRep.Series.Add("LA")
                    chtRep.Series("LA").ChartArea = "LA"
                    chtRep.Series("LA").Type = Dundas.Charting.WinControl.SeriesChartType.Column
                    ' This custom attribute places each value label above its column.
                    chtRep.Series("LA")("LabelStyle") = "Top"
                    chtRep.Series("LA").ShowLabelAsValue = True
                    chtRep.Series("LA").LabelFormat = "c"
                    ' The bar color follows the market that was clicked at level 1.
                    If strMercado = "Nacional" Or strMercado = "Domestic" Or strMercado = "Domestico" Then
                        chtRep.Series("LA").Color = Color.FromArgb(189, 215, 39)
                        chtRep.Series("LA").Font = New Font("Arial", 13, FontStyle.Bold)
                    Else
                        chtRep.Series("LA").Color = Color.FromArgb(91, 161, 222)
                        chtRep.Series("LA").Font = New Font("Arial", 13, FontStyle.Bold)
                    End If

                    ' For Argentina the y value is the average commission percent, so the axis
                    ' title becomes "%" and both the axis and the labels switch to two decimals.
                    ' For other countries the y value is the summed commission, shown as currency.
                    Select Case strPais
                        Case "ARGENTINA"
                            chtRep.ChartAreas("LA").AxisY.Title = "%"
                            chtRep.ChartAreas("LA").AxisY.LabelStyle.Format = "N2"
                            chtRep.Series("LA").LabelFormat = "N2"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    strQuery = "SELECT "
                                    ' The label starts with the airline code followed by a space.
                                    ' chtRep_MouseDown takes the text before that first space as
                                    ' the code to list.
                                    strQuery = strQuery & "(b.conbsp_codigo + ' ' + c.codbsp_descripcion) AS codbsp_descripcion, "
                                    strQuery = strQuery & "AVG(b.conbsp_pct_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_codigo_bsp c, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp d "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = d.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = d.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = d.boleto_iata AND "
                                    strQuery = strQuery & "d.moneda = 'ARS' AND "
                                    strQuery = strQuery & "b.conbsp_codigo = c.codbsp_codigo AND "
                                    ' Rows with a zero percent are left out, so they count toward
                                    ' neither the average nor the sum.
                                    strQuery = strQuery & "b.conbsp_pct_comision <> 0 AND "
                                Case "DOLARES"
                                    strQuery = "SELECT "
                                    strQuery = strQuery & "(b.conbsp_codigo + ' ' + c.codbsp_descripcion) AS codbsp_descripcion, "
                                    strQuery = strQuery & "AVG(b.conbsp_pct_comision) AS ingreso "
                                    strQuery = strQuery & "FROM "
                                    strQuery = strQuery & "tsr_conciliacion a, "
                                    strQuery = strQuery & "tsr_conciliacion_bsp b, "
                                    strQuery = strQuery & "tsr_codigo_bsp c, "
                                    strQuery = strQuery & "tsr_informacion_adicional_argentina_bsp d "
                                    strQuery = strQuery & "WHERE "
                                    strQuery = strQuery & "b.concil_id = a.concil_id AND "
                                    strQuery = strQuery & "a.concil_id = d.concil_id AND "
                                    strQuery = strQuery & "b.concil_id = d.concil_id AND "
                                    strQuery = strQuery & "b.conbsp_boleto = d.boleto_iata AND "
                                    strQuery = strQuery & "d.moneda = 'USD' AND "
                                    strQuery = strQuery & "b.conbsp_codigo = c.codbsp_codigo AND "
                                    strQuery = strQuery & "b.conbsp_pct_comision <> 0 AND "
                            End Select
                        Case Else
                            strQuery = "SELECT "
                            ' The label carries the average percent in parentheses. STR without a
                            ' length gives a right-aligned 10-character whole number, so an
                            ' average of 12.6 appears as 13 padded with spaces. The space after
                            ' the code still marks where the code ends.
                            strQuery = strQuery & "(b.conbsp_codigo + ' ' + c.codbsp_descripcion + ' (' + str(AVG(b.conbsp_pct_comision)) + '%)') AS codbsp_descripcion, "
                            strQuery = strQuery & "SUM(b.conbsp_comision) AS ingreso "
                            strQuery = strQuery & "FROM "
                            strQuery = strQuery & "tsr_conciliacion a, "
                            strQuery = strQuery & "tsr_conciliacion_bsp b, "
                            strQuery = strQuery & "tsr_codigo_bsp c "
                            strQuery = strQuery & "WHERE "
                            strQuery = strQuery & "b.concil_id = a.concil_id AND "
                            strQuery = strQuery & "b.conbsp_codigo = c.codbsp_codigo AND "
                            strQuery = strQuery & "b.conbsp_pct_comision <> 0 AND "
                    End Select
                    ' The market here comes from strMercado, the clicked series, not from
                    ' cmbDomInt.
                    If strMercado = "Nacional" Or strMercado = "Domestic" Or strMercado = "Domestico" Then
                        strQuery = strQuery & "b.conbsp_domint IN('DOMESTICO','DOMESTIC') AND "
                    Else
                        strQuery = strQuery & "b.conbsp_domint IN('INTERNACIONAL','INTERNATIONAL') AND "
                    End If
                    If cmbLA.Text = "TODAS" Or cmbLA.Text = "ALL" Then
                        strQuery = strQuery & "b.conbsp_codigo IN (" & strLa & ") AND "
                    Else
                        strQuery = strQuery & "b.conbsp_codigo = @codigo AND "
                    End If
                    ' @iata is bound to strIata alone, so the list holds one IATA: the bar clicked
                    ' at level 1.
                    strQuery = strQuery & "a.iata IN( @iata) AND "
                    If rbPeriodos.Checked = True Then
                        strQuery = strQuery & "a.concil_fecha_inicia >= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, 11, InStr(11, cmbPeriodos.Text, "-") - 11)), "yyyyMMdd") & _
                                "' AND a.concil_fecha_termina <= '" & _
                                Format(CDate(Mid(cmbPeriodos.Text, InStr(11, cmbPeriodos.Text, "-") + 1, 10)), "yyyyMMdd") & "' "
                    Else
                        strQuery = strQuery & "b.conbsp_fecha_emision >= '" & _
                                   Format(dtFecIni.Value, "yyyyMMdd") & _
                                   "' AND b.conbsp_fecha_emision <= '" & _
                                   Format(dtFecFin.Value, "yyyyMMdd") & "' "
                    End If
                    Select Case cmbFuenteInfo.Text
                        Case "CONCILIACION", "RECONCILIATION", "CONCILIAçãO"
                            strQuery = strQuery & "AND b.conbsp_concil_num = 1 AND b.conbsp_concil_cant = 1 "
                    End Select
                    ' Grouping by code and description gives one column per airline.
                    strQuery = strQuery & "GROUP BY "
                    strQuery = strQuery & "b.conbsp_codigo, "
                    strQuery = strQuery & "c.codbsp_descripcion "
                    cmmDatos = New SqlCommand(strQuery, cntResult)
                    cmmDatos.Parameters.AddWithValue("@codigo", CStr(If(cmbLA.SelectedValue, "")))
                    ' A Nothing strIata is bound as "", which matches no IATA.
                    cmmDatos.Parameters.AddWithValue("@iata", If(strIata, ""))
                    ' No CommandTimeout is set on this command, so the default timeout applies,
                    ' unlike the two level-1 queries.
                    drDatos = cmmDatos.ExecuteReader
                    chtRep.DataSource = cmmDatos
                    chtRep.Series("LA").Points.DataBindXY(drDatos, "codbsp_descripcion", drDatos, "ingreso")
                    drDatos.Close()
            End Select

            Finally
                ' Readers still open after an error are closed here, then the connection, and the
                ' cursor is restored on every path out of Try.
                If drDatosInt IsNot Nothing Then drDatosInt.Close()
                If drDatos IsNot Nothing Then drDatos.Close()
                cntResult.Close()
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

#End Region

End Class

Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

#Region "Configura"

    ''' <summary>
    ''' Layout of the one-sided views (Sólo BSP and the lists built the same way), in the column
    ''' order ObtieneBSP writes: Colombia carries three more "otro" columns before the net amount.
    ''' </summary>
    Private Sub ConfiguraBSP()
        ' Clearing first drops any previous view's columns and data before the counts below are
        ' set.
        fgCat.Clear()
        Dim bCol As Boolean = (strPais = "COLOMBIA")
        ' intN is the index of the net amount: 14 normally, 17 for Colombia after its three extra
        ' columns. The grid then has intN + 7 columns, which is 21 or 24.
        Dim intN As Integer = If(bCol, 17, 14)
        fgCat.Cols.Count = intN + 7
        ' Two rows exist before any data, so rows added later start at index 2. The loops in
        ' ObtieneSeries and FiltraConciliados rely on that.
        fgCat.Rows.Count = 2
        ' When strIata contains that code and intIdioma is 1, the first caption ends in "
        ' Consolid"; otherwise it ends in " BSP".
        Dim strBSP As String = If(InStr(strIata, "8651530") > 0 And intIdioma = 1, " Consolid", " BSP")
        ' strOtro labels column 13. The English and Portuguese arrays compare it with "Otro 1" to
        ' choose their own wording.
        Dim strOtro As String = If(strPais = "JAMAICA" Or bCol, "Gto. Anulación", "Otro 1")
        Dim arrCap() As String
        Select Case intIdioma
            Case 2
                arrCap = New String() {"Ticket" & strBSP, "Digit", "Coupon", "Airline", "Issue Date", "Type", "Cash", "Credit", "Taxes", "Total", "% Commission", "Commission", If(strPais = "COSTA RICA", "ICT", "Commission Tax"), If(strOtro = "Otro 1", "Other 1", "Canc. Fee"), "Net", "Credit Card", "Status", "D/I", "", "", "PNR"}
            Case 3
                arrCap = New String() {"Bilhete" & strBSP, "Dígito", "Cupom", "L.A.", "Data de Emissao", "Tipo", "A Vista", "A Credito", "Taxas", "Total", "% Comissao", "Comissao", If(strPais = "COSTA RICA", "ICT", "Taxas Comissao"), If(strOtro = "Otro 1", "Outro 1", "Gastos Anul."), "Liquido", "Cartão de Credito", "Estatus", "DomInt", "", "", "PNR"}
            Case Else
                arrCap = New String() {"Boleto" & strBSP, "Dígito", "Cupón", "L.A.", "Fecha Emisión", "Origen-Clave", "Contado", "Crédito", "Impuestos", "Total", "% Comisión", "Comisión", If(strPais = "COSTA RICA", "ICT", "I.V.A. Comisión"), strOtro, "Neto", "Tarjeta", "Estatus", "DomInt", "", "", "PNR"}
        End Select
        If bCol Then arrCap = arrCap.Take(14).Concat(New String() {"Otro Uno", "Otro Dos", "Otro Tres"}).Concat(arrCap.Skip(14).Take(6)).ToArray()
        For c As Integer = 0 To fgCat.Cols.Count - 1
            If c < arrCap.Length Then fgCat.Cols(c).Caption = arrCap(c)
            ' Columns 6 through intN hold amounts, with 6 to 14 normally and 6 to 17 for Colombia.
            If c >= 6 And c <= intN Then
                fgCat.Cols(c).DataType = GetType(System.Double)
                ' Column 10 holds the commission rate already divided by 100, so "p" shows a
                ' stored 7 (written as 0.07) as 7.00 %.
                fgCat.Cols(c).Format = If(c = 10, "p", "n")
            End If
        Next
        fgCat.Cols(4).DataType = GetType(System.DateTime)
        fgCat.Cols(4).Format = "dd/MM/yyyy"
        ' These two columns receive the reconciliation id and the row id in ObtieneLista, and they
        ' stay hidden.
        fgCat.Cols(intN + 4).Visible = False
        fgCat.Cols(intN + 5).Visible = False
        ' The PNR column (intN + 6) shows only when strTechUsuId is "169" and the country is not
        ' Colombia.
        fgCat.Cols(intN + 6).Visible = (strTechUsuId = "169" And Not bCol)
        ' Freezing one column keeps the ticket number in view while scrolling.
        fgCat.Cols.Frozen = 1
        fgCat.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Layout for ObtieneAjustesNConcil: columns 0 to 28 as it writes them, column 7 the box that
    ''' Ajustar ahora reads, and the ids in 21 to 23 hidden.
    ''' </summary>
    Private Sub ConfiguraAjustesNConcil()
        fgCat.Clear()
        ' Each of the three caption arrays holds exactly 29 entries, matching the loop from 0 to
        ' 28 below.
        fgCat.Cols.Count = 29
        fgCat.Rows.Count = 2
        Dim arrCap() As String
        Select Case intIdioma
            Case 2
                arrCap = New String() {"Ticket BSP", "Ticket BO", "Airline BSP", "Airline BO", "Issue Date BSP", "Issue Date BO", "Ticket Type", "Adjust", "Sale BSP", "Sale BO", "Diff. Sale", "Taxes BSP", "Taxes BO", "Diff. Taxes", "% Commission BSP", "% Commission BO", "Commission BSP", "Commission BO", "Diff. Commission", "BO Invoice Series", "Invoice Number", "", "", "", "Ticket IW Pro", "Rout", "Remarks", "PNR BSP", "PNR BO"}
            Case 3
                arrCap = New String() {"Bilhete BSP", "Bilhete BO", "L.A. BSP", "L.A. BO", "Data de Emissao BSP", "Data de Emissao BO", "Tipo Documento", "Ajustar", "Venda BSP", "Venda BO", "Dif. Venda", "Taxas BSP", "Taxas BO", "Dif. Taxas", "% Comissao BSP", "% Comissao BO", "Comissao BSP", "Comissao BO", "Dif. Comissao", "Serie Docto.", "Documento", "", "", "", "Bilhete IW Pro", "Rota", "Observacoes", "PNR BSP", "PNR BO"}
            Case Else
                arrCap = New String() {"Boleto BSP", "Boleto BO", "L.A. BSP", "L.A. BO", "Fecha Emision BSP", "Fecha Emision BO", "Tipo Boleto", "Ajustar", "Venta BSP", "Venta BO", "Dif. Venta", "Impuestos BSP", "Impuestos BO", "Dif. Impuestos", "% Comision BSP", "% Comision BO", "Comision BSP", "Comision BO", "Dif. Comision", "Serie Docto.", "Documento", "", "", "", "Boleto IW Pro", "Ruta", "Observaciones", "PNR BSP", "PNR BO"}
        End Select
        For c As Integer = 0 To 28
            fgCat.Cols(c).Caption = arrCap(c)
            ' Only column 7 can be edited; every other column is read-only.
            fgCat.Cols(c).AllowEditing = (c = 7)
            If c >= 8 And c <= 18 Then
                fgCat.Cols(c).DataType = GetType(System.Double)
                ' Columns 14 and 15 are the two commission rates and use percent format; the rest
                ' of 8 to 18 are amounts.
                fgCat.Cols(c).Format = If(c = 14 Or c = 15, "p", "n")
            End If
        Next
        ' The Boolean type makes column 7 draw as a checkbox.
        fgCat.Cols(7).DataType = GetType(System.Boolean)
        For c As Integer = 21 To 23
            fgCat.Cols(c).Visible = False
        Next
        ' The PNR columns 27 and 28 show only for strTechUsuId "169".
        fgCat.Cols(27).Visible = (strTechUsuId = "169")
        fgCat.Cols(28).Visible = (strTechUsuId = "169")
        ' Freezing two columns keeps both the BSP and back-office ticket numbers in view.
        fgCat.Cols.Frozen = 2
        fgCat.AutoSizeCols()
    End Sub

#End Region

#Region "Obtiene"

    ''' <summary>
    ''' BSP y BackOffice: every BSP ticket paired with its back-office ticket of the same
    ''' reconciliation, in the ConfiguraConcil layout, with the stored Marcar box and remarks.
    ''' strFiltro narrows the pairs (the commission views use it). For user 169 back-office rows
    ''' issued outside the period show only with "Tambien mostrar fuera de periodo" = SI.
    ''' </summary>
    Private Sub ObtieneConcil(Optional ByVal strFiltro As String = "")
        ConfiguraConcil()
        Dim cn As SqlConnection = DbConn()
        ' Without a connection the method returns right after ConfiguraConcil, so the grid is left
        ' empty.
        If cn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("", cn)
        Dim bCol As Boolean = (strPais = "COLOMBIA")
        ' The comma join yields one row per BSP and back-office pair. A BSP ticket with two
        ' back-office rows of the same number therefore fills two grid rows.
        Dim strSQL As String = "SELECT * FROM tsr_conciliacion_bsp a, tsr_conciliacion_backoffice b"
        If strPais = "ARGENTINA" Then strSQL &= ", tsr_informacion_adicional_argentina_bsp m"
        ' Alcance gets the same command, so the scope condition it returns belongs to the query
        ' that runs here.
        strSQL &= " WHERE b.concil_id = a.concil_id AND b.conbo_boleto = a.conbsp_boleto AND " & Alcance(cmd, "a.", "conbsp_fecha_emision")
        If strPais = "ARGENTINA" Then
            ' For Argentina a pair shows only if the extra-information table has a row for it in
            ' the chosen currency.
            strSQL &= " AND m.conbsp_id = a.conbsp_id AND m.boleto_iata = a.conbsp_boleto AND m.moneda = @moneda"
            ' "DOLARES" maps to USD, and any other combo text maps to ARS.
            cmd.Parameters.AddWithValue("@moneda", If(cmbMoneda.Text = "DOLARES", "USD", "ARS"))
        End If
        If strTechUsuId = "169" And tscmbFueraPeriodo.Text <> "SI" Then
            ' The period bounds come from the pair's own reconciliation header, read through two
            ' correlated subqueries.
            strSQL &= " AND b.conbo_fecha_emision BETWEEN (SELECT c.concil_fecha_inicia FROM tsr_conciliacion c WHERE c.concil_id = a.concil_id) AND (SELECT c.concil_fecha_termina FROM tsr_conciliacion c WHERE c.concil_id = a.concil_id)"
        End If
        ' strFiltro goes after every built condition and before ORDER BY, so it has to start with
        ' " AND". Ordering by conbo_id keeps the pairs of one ticket together.
        cmd.CommandText = strSQL & strFiltro & " ORDER BY a.conbsp_boleto, b.conbo_id"
        Try
            Dim rd As SqlDataReader = cmd.ExecuteReader()
            Do While rd.Read()
                ' The airline filter runs on the client. Unless "TODAS" is chosen, only rows whose
                ' BSP airline equals strLA are kept.
                If cmbLA.Text = "TODAS" OrElse rd("conbsp_codigo").ToString = strLA Then
                    fgCat.AddItem("")
                    Dim r As Integer = fgCat.Rows.Count - 1
                    fgCat.SetData(r, 0, rd("conbsp_boleto"))
                    fgCat.SetData(r, 1, rd("conbo_boleto"))
                    ' The stored mark is numeric: 1 ticks the box, and any other value leaves it
                    ' unticked.
                    fgCat.SetData(r, 2, Num(rd("conbsp_marcar")) = 1)
                    fgCat.SetData(r, 3, rd("conbsp_observaciones"))
                    fgCat.SetData(r, 4, rd("conbsp_codigo"))
                    fgCat.SetData(r, 5, rd("conbo_codigo"))
                    fgCat.SetData(r, 6, rd("conbsp_fecha_emision"))
                    fgCat.SetData(r, 7, rd("conbo_fecha_emision"))
                    fgCat.SetData(r, 8, rd("conbsp_tipo_boleto"))
                    Terna(r, 9, Num(rd("conbsp_contado")), Num(rd("conbo_contado")))
                    Terna(r, 12, Num(rd("conbsp_credito")), Num(rd("conbo_credito")))
                    Terna(r, 15, Num(rd("conbsp_impuestos")), Num(rd("conbo_impuestos")))
                    ' The total triplet adds cash, credit and taxes on each side. For example, BSP
                    ' 100 + 0 + 20 = 120 and back office 100 + 0 + 15 = 115, which gives a
                    ' difference of 5.
                    Terna(r, 18, Num(rd("conbsp_contado")) + Num(rd("conbsp_credito")) + Num(rd("conbsp_impuestos")), Num(rd("conbo_contado")) + Num(rd("conbo_credito")) + Num(rd("conbo_impuestos")))
                    ' Rates are divided by 100 so a percent column format shows them correctly.
                    ' The two rate columns get no difference column.
                    fgCat.SetData(r, 21, Num(rd("conbsp_pct_comision")) / 100)
                    fgCat.SetData(r, 22, Num(rd("conbo_pct_comision")) / 100)
                    Terna(r, 23, Num(rd("conbsp_comision")), Num(rd("conbo_comision")))
                    ' Costa Rica reads otro_uno here in place of iva_comision, matching the "ICT"
                    ' caption choice in the layouts.
                    If strPais = "COSTA RICA" Then
                        Terna(r, 26, Num(rd("conbsp_otro_uno")), Num(rd("conbo_otro_uno")))
                    Else
                        Terna(r, 26, Num(rd("conbsp_iva_comision")), Num(rd("conbo_iva_comision")))
                    End If
                    Terna(r, 29, Num(rd("conbsp_gto_anulacion")), Num(rd("conbo_otro_uno")))
                    ' intN is where the net triplet goes: 32 normally, or 41 for Colombia after
                    ' triplets at 32, 35 and 38. The text and id columns follow from intN + 3.
                    Dim intN As Integer = 32
                    If bCol Then
                        Terna(r, 32, Num(rd("conbsp_otro_uno")), Num(rd("conbo_otro_dos")))
                        Terna(r, 35, Num(rd("conbsp_otro_dos")), Num(rd("conbo_otro_tres")))
                        Terna(r, 38, Num(rd("conbsp_otro_tres")), Num(rd("conbo_otro_cuatro")))
                        intN = 41
                    End If
                    Terna(r, intN, Num(rd("conbsp_neto")), Num(rd("conbo_neto")))
                    fgCat.SetData(r, intN + 3, rd("conbsp_tarjeta"))
                    fgCat.SetData(r, intN + 4, rd("conbo_tarjeta"))
                    fgCat.SetData(r, intN + 5, rd("conbsp_estatus"))
                    fgCat.SetData(r, intN + 6, rd("conbo_estatus"))
                    fgCat.SetData(r, intN + 7, rd("conbsp_domint"))
                    fgCat.SetData(r, intN + 8, rd("conbo_domint"))
                    ' The three ids (reconciliation, BSP row, back-office row) go to intN + 9
                    ' through intN + 11. Column intN + 14 is not written here.
                    fgCat.SetData(r, intN + 9, rd("concil_id"))
                    fgCat.SetData(r, intN + 10, rd("conbsp_id"))
                    fgCat.SetData(r, intN + 11, rd("conbo_id"))
                    fgCat.SetData(r, intN + 12, rd("conbo_seriefac"))
                    fgCat.SetData(r, intN + 13, rd("conbo_numfac"))
                    fgCat.SetData(r, intN + 15, rd("conbo_ruta"))
                    ' The PNR pair uses fixed indices 48 and 49. Outside Colombia, intN + 15 is
                    ' 47, so these sit just after the route. They are written only when the grid
                    ' has more than 49 columns.
                    If fgCat.Cols.Count > 49 And strTechUsuId = "169" And Not bCol Then
                        fgCat.SetData(r, 48, rd("conbsp_record"))
                        fgCat.SetData(r, 49, rd("conbo_record"))
                    End If
                End If
            Loop
            rd.Close()
            ' Totals run once, after every row is in, so they cover only the rows that passed the
            ' airline filter.
            TotalesGrid()
            fgCat.AutoSizeCols()
        Catch ex As Exception
            ' The error is only reported and not rethrown. Execution therefore still reaches the
            ' close and AplicaVista below.
            MensajeError(ex)
        End Try
        cn.Close()
        AplicaVista()
    End Sub

    ''' <summary>
    ''' Writes a BSP amount, its back-office amount and their difference in three columns.
    ''' </summary>
    Private Sub Terna(ByVal r As Integer, ByVal c As Integer, ByVal dblBSP As Double, ByVal dblBO As Double)
        fgCat.SetData(r, c, dblBSP)
        fgCat.SetData(r, c + 1, dblBO)
        ' The difference is BSP minus back office, so 120 against 115 gives 5. A negative value
        ' means the back office is higher.
        fgCat.SetData(r, c + 2, dblBSP - dblBO)
    End Sub

    Private Sub ObtieneComisionesConciliados()
        ' A pair counts as reconciled only when both the amount and the stored rate differ by less
        ' than 0.01. The rates are compared before the division by 100.
        ObtieneConcil(" AND ABS(a.conbsp_comision - b.conbo_comision) < 0.01 AND ABS(a.conbsp_pct_comision - b.conbo_pct_comision) < 0.01")
    End Sub

    Private Sub ObtieneComisionesSConciliar()
        ' This is the exact complement of the filter above: either difference reaching 0.01 puts
        ' the pair here.
        ObtieneConcil(" AND (ABS(a.conbsp_comision - b.conbo_comision) >= 0.01 OR ABS(a.conbsp_pct_comision - b.conbo_pct_comision) >= 0.01)")
    End Sub

    ''' <summary>Back-office tickets with no BSP ticket in the same reconciliation.</summary>
    Private Sub ObtieneFueraBSP()
        ' Inside ObtieneLista with bBO True, alias a is the back-office table. The subquery looks
        ' for the same ticket number within the same reconciliation.
        ObtieneLista(True, " AND NOT EXISTS (SELECT 1 FROM tsr_conciliacion_bsp x WHERE x.concil_id = a.concil_id AND x.conbsp_boleto = a.conbo_boleto)")
    End Sub

    ''' <summary>BSP tickets with no back-office ticket in the same reconciliation.</summary>
    Private Sub ObtieneFueraBO()
        ObtieneLista(False, " AND NOT EXISTS (SELECT 1 FROM tsr_conciliacion_backoffice x WHERE x.concil_id = a.concil_id AND x.conbo_boleto = a.conbsp_boleto)")
    End Sub

    ''' <summary>Agency credit memos (ACM) of the BSP statement.</summary>
    Private Sub ObtieneCreditos()
        ' LIKE with wildcards on both sides matches "ACM" anywhere in the document type.
        ObtieneLista(False, " AND a.conbsp_tipo_boleto LIKE '%ACM%'")
    End Sub

    ''' <summary>Agency debit memos (ADM) of the BSP statement.</summary>
    Private Sub ObtieneDebitos()
        ObtieneLista(False, " AND a.conbsp_tipo_boleto LIKE '%ADM%'")
    End Sub

    ''' <summary>
    ''' "REE" matches only at the start of the type, while the other two patterns match anywhere.
    ''' Both the refund view and the sales view share this condition.
    ''' </summary>
    Private Const strReembolso As String = "(a.conbsp_tipo_boleto LIKE '%RFND%' OR a.conbsp_tipo_boleto LIKE 'REE%' OR a.conbsp_tipo_boleto LIKE '%REFUND%')"

    Private Sub ObtieneReembolsos()
        ObtieneLista(False, " AND " & strReembolso)
    End Sub

    ''' <summary>Sales only: the BSP documents that are neither memos nor refunds.</summary>
    Private Sub ObtieneVentas()
        ' Under SQL null logic, a row whose type is NULL makes this NOT unknown. Such a row is
        ' left out of the sales view as well as the memo and refund views.
        ObtieneLista(False, " AND NOT (a.conbsp_tipo_boleto LIKE '%ACM%' OR a.conbsp_tipo_boleto LIKE '%ADM%' OR " & strReembolso & ")")
    End Sub

    ''' <summary>
    ''' Auditoría de Boletos: the BSP tickets by airline and number, with an added last column that
    ''' counts the numbers missing between a ticket and the previous one of the same airline.
    ''' </summary>
    Private Sub ObtieneSeries()
        ' Sorting by airline and then ticket puts consecutive numbers of each airline on adjacent
        ' rows, which the gap count below needs.
        ObtieneLista(False, "", " ORDER BY a.conbsp_codigo, a.conbsp_boleto")
        ' The new column comes after ObtieneLista's layout, at index intN + 7.
        fgCat.Cols.Count += 1
        Dim c As Integer = fgCat.Cols.Count - 1
        ' The language index is clamped to the range 1 to 3, so any other intIdioma value still
        ' picks one of the three captions.
        fgCat.Cols(c).Caption = Choose(Math.Min(Math.Max(intIdioma, 1), 3), "Boletos faltantes", "Missing tickets", "Bilhetes faltantes")
        fgCat.Cols(c).DataType = GetType(System.Double)
        fgCat.Cols(c).Format = "n0"
        ' The loop starts at 3 because the first data row, row 2, has no previous row to compare
        ' with.
        For i As Integer = 3 To fgCat.Rows.Count - 1
            ' Column 3 holds the airline code. A change of airline starts a new run, with no gap
            ' counted across the boundary.
            If CStr(fgCat.GetData(i, 3)) = CStr(fgCat.GetData(i - 1, 3)) Then
                ' For example, tickets 1000 and 1004 give 1004 − 1000 − 1 = 3 missing numbers.
                ' Consecutive tickets give 0, and a repeated number gives −1.
                Dim dblSalto As Double = Num(fgCat.GetData(i, 0)) - Num(fgCat.GetData(i - 1, 0)) - 1
                ' Only positive gaps are written; every other row leaves the cell empty.
                If dblSalto > 0 Then fgCat.SetData(i, c, dblSalto)
            End If
        Next
        ' Totals are recomputed after the new column has been filled.
        TotalesGrid()
        fgCat.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Fills the ConfiguraBSP layout from the BSP table, or with bBO from the back-office table,
    ''' whose rows lack digit, coupon, type and cancellation fee. strFiltro is added to the scope.
    ''' </summary>
    Private Sub ObtieneLista(ByVal bBO As Boolean, ByVal strFiltro As String, Optional ByVal strOrden As String = "")
        ConfiguraBSP()
        Dim cn As SqlConnection = DbConn()
        If cn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("", cn)
        ' The prefix picks the column names of whichever table is read, so one reader loop serves
        ' both sources.
        Dim p As String = If(bBO, "conbo_", "conbsp_")
        Dim strSQL As String
        If bBO Then
            ' The back-office query supplies the four columns that table lacks as NULL digit, NULL
            ' coupon, empty type and zero fee. The reads below then find every column they ask
            ' for.
            strSQL = "SELECT a.*, NULL AS conbo_digito, NULL AS conbo_cupon, '' AS conbo_tipo_boleto, 0 AS conbo_gto_anulacion FROM tsr_conciliacion_backoffice a WHERE "
        Else
            strSQL = "SELECT a.* FROM tsr_conciliacion_bsp a WHERE "
        End If
        ' strOrden replaces the default ticket ordering when given, so it must start with " ORDER
        ' BY".
        cmd.CommandText = strSQL & Alcance(cmd, "a.", p & "fecha_emision") & strFiltro & If(Len(strOrden) > 0, strOrden, " ORDER BY a." & p & "boleto")
        Dim bCol As Boolean = (strPais = "COLOMBIA")
        Dim intN As Integer = If(bCol, 17, 14)
        Try
            Dim rd As SqlDataReader = cmd.ExecuteReader()
            Do While rd.Read()
                ' This is the same client-side airline filter as in ObtieneConcil, applied to the
                ' prefixed code column.
                If cmbLA.Text = "TODAS" OrElse rd(p & "codigo").ToString = strLA Then
                    fgCat.AddItem("")
                    Dim r As Integer = fgCat.Rows.Count - 1
                    fgCat.SetData(r, 0, rd(p & "boleto"))
                    fgCat.SetData(r, 1, rd(p & "digito"))
                    fgCat.SetData(r, 2, rd(p & "cupon"))
                    fgCat.SetData(r, 3, rd(p & "codigo"))
                    fgCat.SetData(r, 4, rd(p & "fecha_emision"))
                    fgCat.SetData(r, 5, rd(p & "tipo_boleto"))
                    fgCat.SetData(r, 6, Num(rd(p & "contado")))
                    fgCat.SetData(r, 7, Num(rd(p & "credito")))
                    fgCat.SetData(r, 8, Num(rd(p & "impuestos")))
                    ' Column 9 is the row total: cash plus credit plus taxes.
                    fgCat.SetData(r, 9, Num(rd(p & "contado")) + Num(rd(p & "credito")) + Num(rd(p & "impuestos")))
                    fgCat.SetData(r, 10, Num(rd(p & "pct_comision")) / 100)
                    fgCat.SetData(r, 11, Num(rd(p & "comision")))
                    ' These are the same country choices that ConfiguraBSP uses for the captions
                    ' of columns 12 and 13.
                    fgCat.SetData(r, 12, Num(rd(p & If(strPais = "COSTA RICA", "otro_uno", "iva_comision"))))
                    fgCat.SetData(r, 13, Num(rd(p & If(strPais = "JAMAICA" Or bCol, "gto_anulacion", "otro_uno"))))
                    ' Colombia fills its three extra columns 14 to 16 before the net amount moves
                    ' to 17.
                    If bCol Then
                        fgCat.SetData(r, 14, Num(rd(p & "otro_uno")))
                        fgCat.SetData(r, 15, Num(rd(p & "otro_dos")))
                        fgCat.SetData(r, 16, Num(rd(p & "otro_tres")))
                    End If
                    fgCat.SetData(r, intN, Num(rd(p & "neto")))
                    fgCat.SetData(r, intN + 1, rd(p & "tarjeta"))
                    fgCat.SetData(r, intN + 2, rd(p & "estatus"))
                    fgCat.SetData(r, intN + 3, rd(p & "domint"))
                    ' concil_id has no prefix because both tables use that same name.
                    fgCat.SetData(r, intN + 4, rd("concil_id"))
                    fgCat.SetData(r, intN + 5, rd(p & "id"))
                    ' The record goes into the PNR column, which ConfiguraBSP shows only for
                    ' strTechUsuId "169" outside Colombia.
                    fgCat.SetData(r, intN + 6, rd(p & "record"))
                End If
            Loop
            rd.Close()
            TotalesGrid()
            fgCat.AutoSizeCols()
        Catch ex As Exception
            MensajeError(ex)
        End Try
        cn.Close()
        AplicaVista()
    End Sub

#End Region

#Region "Filtros"

    ''' <summary>
    ''' Reloads the ticket-number view (3) or the amounts view (5, 6) and leaves visible the rows
    ''' reconciled on both sides (columns 1 and 3 ticked), totalling only those.
    ''' </summary>
    Private Sub FilConcil(ByVal intVista As Integer)
        FiltraConciliados(intVista, True)
    End Sub

    ''' <summary>As FilConcil, leaving visible the rows not reconciled on one side or both.</summary>
    Private Sub FilSConcil(ByVal intVista As Integer)
        FiltraConciliados(intVista, False)
    End Sub

    Private Sub FiltraConciliados(ByVal intVista As Integer, ByVal bConcil As Boolean)
        ' View 3 reloads through ObtieneConNumBol, and any other value reloads through
        ' ObtieneConCant.
        If intVista = 3 Then ObtieneConNumBol() Else ObtieneConCant()
        ' Data rows start at index 2, after the header and the second fixed row.
        For i As Integer = 2 To fgCat.Rows.Count - 1
            ' An empty cell counts as unticked. A row is reconciled only when both column 1 and
            ' column 3 are ticked.
            Dim bRenglon As Boolean = CBool(If(fgCat.GetData(i, 1), False)) AndAlso CBool(If(fgCat.GetData(i, 3), False))
            ' Rows are hidden, not removed, so they come back on the next reload.
            fgCat.Rows(i).Visible = (bRenglon = bConcil)
        Next
        ' Totals are recomputed after the visibility pass, so they count only the rows left
        ' showing.
        TotalesGrid()
    End Sub

#End Region

End Class

Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every conciliation line into fgCat in three passes over one connection: ticket pairs
    ''' found in both the BSP table and the back-office table, then BSP-only tickets, then
    ''' back-office-only tickets. All three passes append rows at the bottom of the grid. They share
    ''' the dblBoleto de-duplication value and add into the same running totals, which are written
    ''' into row 1 only after the last pass. The first pass also marks tickets whose commission
    ''' percentages agree as reconciled in both tables, through a second connection, and those flags
    ''' decide which rows the later passes pick up.
    ''' </summary>
    Private Sub ObtieneConcilTodos()
        ' This runs before a connection is requested, so the grid is prepared even when no
        ' connection is available and nothing is loaded. The rest of the method writes totals into
        ' row 1 and appends data rows after it. The grid must therefore already hold a row with
        ' index 1 when this call returns.
        ConfiguraConcilTodos()
        ' cn carries the three SELECT passes one after another through the same command. DbConn
        ' can return Nothing, as the check below assumes. In that case the method ends with no
        ' rows, no totals and no message.
        Dim cn As SqlConnection = modTalviVo.DbConn()
        If Not cn Is Nothing Then
            ' A separate connection is needed for the UPDATE statements because they run inside
            ' the first reading loop, while rsConciliado still holds cn. A connection with an open
            ' SqlDataReader cannot execute another command unless multiple active result sets are
            ' enabled. cnTemp is tested for Nothing only when it is closed. If DbConn returns
            ' Nothing here, the first UPDATE raises an error that the Catch block reports.
            Dim cnTemp As SqlConnection = modTalviVo.DbConn()
            ' One command object is reused for every UPDATE. Its CommandText is replaced before
            ' each execution, so no statement text carries over between tickets.
            Dim cmTemp As New SqlCommand()
            cmTemp.Connection = cnTemp
            ' Set for each row that passes the airline filter. It is True only when the row's
            ' ticket number differs from the one last accepted, and only then is a grid row added.
            Dim blnBoletoAgregado As Boolean
            ' strSQL is rebuilt for every statement the method sends, SELECTs and UPDATEs alike.
            ' Each build starts with a plain assignment that discards the previous text, so a
            ' branch that assigns nothing leaves the earlier value in place.
            Dim strSQL As String

            ' Ticket number of the last row accepted into the grid, compared as a Double. It
            ' starts at 0 and is never reset between the three passes, so it only suppresses
            ' repeats that arrive one after another in reading order.
            Dim dblBoleto As Double
            ' Running totals for the totals row. Raw amounts are summed straight from the reader,
            ' while each difference total is summed from the difference cell just written to the
            ' grid. Each difference total therefore equals the sum of the figures shown in that
            ' column. Each accumulator is written back into the same column its values came from;
            ' for example, dblTotCompContadoBsp sums column 11 and lands in row 1, column 11.
            Dim dblTotConContBsp As Double
            Dim dblTotConContBo As Double
            Dim dblTotCompContadoBsp As Double
            Dim dblTotConCredBsp As Double
            Dim dblTotConCredBo As Double
            Dim dblTotCompCreditoBsp As Double
            Dim dblTotImpuBsp As Double
            Dim dblTotImpuBo As Double
            Dim dblTotCompImpuBsp As Double
            ' These three sum grid columns 18, 19 and 20 respectively: the BSP total per ticket,
            ' the back-office total per ticket and their difference. They are written back to
            ' those same three columns of row 1.
            Dim dblTotClienteContadoBsp As Double
            Dim dblTotCompContadoBo As Double
            Dim dblTotClienteContadoBo As Double
            Dim dblTotClienteComBsp As Double
            Dim dblTotClienteComBo As Double
            Dim dblTotCompComBsp As Double
            Dim dblTotClienteImpBsp As Double
            Dim dblTotClienteImpBo As Double
            Dim dblTotCompImpBsp As Double
            Dim dblTotClienteAnulBsp As Double
            Dim dblTotClienteAnulBo As Double
            Dim dblTotCompAnulBsp As Double
            ' Only the Colombia layout uses this group and the next. They sum the three pairs of
            ' extra amounts in columns 32 to 40, where BSP otro_uno, otro_dos and otro_tres are
            ' set against back-office otro_dos, otro_tres and otro_cuatro.
            Dim dblClienteOtrosAnul As Double
            Dim dblClienteOtrosDos As Double
            Dim dblTotClienteOtrosBsp As Double
            Dim dblCompOtrosDos As Double
            Dim dblCompOtrosTres As Double
            Dim dblTotCompOtrosBsp As Double
            Dim dblTotComComBsp As Double
            Dim dblTotComComBo As Double
            Dim dblTotComComDif As Double
            ' Net amount totals. Their target columns are 41 to 43 in the Colombia layout and 32
            ' to 34 in every other layout.
            Dim dblTotClienteNetoBsp As Double
            Dim dblTotClienteNetoBo As Double
            Dim dblTotNetoBsp As Double

            ' Argentina adds the two extra-information tables to every query, joined by
            ' boleto_iata, and keeps only tickets whose currency on both sides matches cmbMoneda:
            ' PESOS selects 'ARS' and DOLARES selects 'USD'. With any other text strSQL stays
            ' unassigned. ExecuteReader then throws because the command has no text, and the Catch
            ' block shows the error.
            If strPais = "ARGENTINA" Then
                If cmbMoneda.Text = "PESOS" Then
                    ' First half of the union, tagged conciliado = 1: pairs whose ticket number
                    ' and whose cash, credit and tax amounts are equal on both sides. The extra
                    ' conciliado column travels alongside SELECT *, so the reading loop can tell
                    ' the halves apart.
                    strSQL = "SELECT *, 1 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                    ' The comma-separated FROM list combined with equality conditions behaves as
                    ' an inner join. A ticket that lacks a row in either extra-information table
                    ' for the chosen currency is left out entirely.
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                    strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                    strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                    strSQL = strSQL & "a.conbsp_boleto = c.boleto_iata AND "
                    strSQL = strSQL & "b.conbo_boleto = d.boleto_iata AND "
                    strSQL = strSQL & "c.moneda = 'ARS' AND d.moneda = 'ARS' AND "
                    ' Argentina alone also requires the BSP cancellation fee to equal the
                    ' back-office otro_uno. The same pair of fields is shown side by side in grid
                    ' columns 29 and 30.
                    strSQL = strSQL & "b.conbo_otro_uno = a.conbsp_gto_anulacion AND "
                    ' Commission option. With SI or YES the commission percentages must also
                    ' match, so a pair whose percentages differ is left out of this half. With NO
                    ' the percentage is not tested here; instead it moves inside the NOT of the
                    ' second half. Any other text adds no percentage condition to either half.
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                    End If
                    ' Scope filter, used in the same three forms throughout the method. A non-zero
                    ' IdConcil limits both sides to that one conciliation and requires them to
                    ' share it. Otherwise, a non-empty strIdConcil, inserted verbatim as a
                    ' comma-separated IN list, limits each side to those conciliations without
                    ' requiring the two to share one. Otherwise, the IATA list and the period
                    ' apply.
                    If IdConcil Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "b.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    ' UNION ALL keeps both halves without removing duplicates, so a pair can come
                    ' back twice, once with each tag. The reading loop keeps only the first row it
                    ' meets for a ticket.
                    strSQL = strSQL & "UNION ALL "
                    ' Second half, tagged conciliado = 2 and painted with CustomStyle2 later:
                    ' pairs with the same ticket number but at least one differing amount.
                    strSQL = strSQL & "SELECT *, 2 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "a.conbsp_boleto = c.boleto_iata AND "
                    strSQL = strSQL & "b.conbo_boleto = d.boleto_iata AND "
                    strSQL = strSQL & "c.moneda = 'ARS' AND d.moneda = 'ARS' AND "
                    ' Worked case: BSP cash of 500 against back-office cash of 480, with equal
                    ' credit and taxes, makes the inner AND false and the NOT true. The pair is
                    ' therefore listed here rather than in the first half.
                    strSQL = strSQL & "NOT ("
                    strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                    strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                    strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos "
                    ' With NO the percentage joins the equality test inside the NOT. A pair with
                    ' equal amounts but percentages of 6 and 5 then qualifies here, and also in
                    ' the first half, which applies no percentage test in this case. The reading
                    ' loop shows whichever of the two rows comes first.
                    If tscmbDifComisiones.Text = "NO" Then
                        strSQL = strSQL & "AND b.conbo_pct_comision = a.conbsp_pct_comision "
                    End If
                    strSQL = strSQL & ") AND "
                    ' With SI or YES, equal percentages are required outside the NOT. A pair whose
                    ' percentages differ is therefore excluded from both halves of this query.
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                    End If
                    ' Mismatched pairs are listed only when at least one side already has both
                    ' conciliation flags set to 1. These are the flags the reading loop writes
                    ' when percentages agree, so pairs marked during one load qualify here on the
                    ' next.
                    strSQL = strSQL & "((b.conbo_concil_num = 1 AND "
                    strSQL = strSQL & "b.conbo_concil_cant = 1) OR "
                    strSQL = strSQL & "(a.conbsp_concil_num = 1 AND "
                    strSQL = strSQL & "a.conbsp_concil_cant = 1)) AND "
                    ' Same scope rules as the first half, so both halves cover the same
                    ' conciliations and period.
                    If IdConcil Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "b.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    ' The ordering applies to the whole union. Sorting by BSP ticket first brings
                    ' every row of a ticket together, which the de-duplication in the loop depends
                    ' on. Among a ticket's rows, the one with the highest back-office concil_num,
                    ' then the highest invoice number, comes first and is the one shown. Rows
                    ' equal on all three keys come back in no guaranteed order.
                    strSQL = strSQL & "ORDER BY "
                    strSQL = strSQL & "a.conbsp_boleto ASC, "
                    strSQL = strSQL & "b.conbo_concil_num DESC, "
                    strSQL = strSQL & "b.conbo_numfac DESC "
                ElseIf cmbMoneda.Text = "DOLARES" Then
                    ' First half for dollars: matched pairs with tag 1, using the same amount,
                    ' cancellation and commission tests as for pesos.
                    strSQL = "SELECT *, 1 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                    strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                    strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                    strSQL = strSQL & "a.conbsp_boleto = c.boleto_iata AND "
                    strSQL = strSQL & "b.conbo_boleto = d.boleto_iata AND "
                    strSQL = strSQL & "c.moneda = 'USD' AND d.moneda = 'USD' AND "
                    strSQL = strSQL & "b.conbo_otro_uno = a.conbsp_gto_anulacion AND "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                    End If
                    If IdConcil Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "b.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    ' Second half for dollars: mismatched pairs with tag 2, using the same
                    ' commission option and flag conditions as for pesos.
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT *, 2 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                    strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "a.conbsp_boleto = c.boleto_iata AND "
                    strSQL = strSQL & "b.conbo_boleto = d.boleto_iata AND "
                    strSQL = strSQL & "c.moneda = 'USD' AND d.moneda = 'USD' AND "
                    strSQL = strSQL & "NOT ("
                    strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                    strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                    strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos "
                    If tscmbDifComisiones.Text = "NO" Then
                        strSQL = strSQL & "AND b.conbo_pct_comision = a.conbsp_pct_comision "
                    End If
                    strSQL = strSQL & ") AND "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                    End If
                    strSQL = strSQL & "((b.conbo_concil_num = 1 AND "
                    strSQL = strSQL & "b.conbo_concil_cant = 1) OR "
                    strSQL = strSQL & "(a.conbsp_concil_num = 1 AND "
                    strSQL = strSQL & "a.conbsp_concil_cant = 1)) AND "
                    If IdConcil Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "b.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    ' Same ordering as the peso query, needed for the same ticket de-duplication
                    ' in the reading loop.
                    strSQL = strSQL & "ORDER BY "
                    strSQL = strSQL & "a.conbsp_boleto ASC, "
                    strSQL = strSQL & "b.conbo_concil_num DESC, "
                    strSQL = strSQL & "b.conbo_numfac DESC "
                End If
            Else
                ' All other countries use only the two conciliation tables, with no currency
                ' filter and no cancellation-fee test. A pair matches on ticket, cash, credit and
                ' taxes alone, plus the percentage under SI or YES.
                strSQL = "SELECT *, 1 AS conciliado "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_conciliacion_bsp a, "
                strSQL = strSQL & "tsr_conciliacion_backoffice b "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                    strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                End If
                If IdConcil Then
                    strSQL = strSQL & "b.concil_id = a.concil_id AND "
                    strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                ElseIf Len(strIdConcil) > 0 Then
                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                Else
                    strSQL = strSQL & "a.concil_id IN ("
                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                    strSQL = strSQL & "b.concil_id IN ("
                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                End If
                ' Second half for other countries: the same structure as the Argentine one,
                ' without the extra tables.
                strSQL = strSQL & "UNION ALL "
                strSQL = strSQL & "SELECT *, 2 AS conciliado "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_conciliacion_bsp a, "
                strSQL = strSQL & "tsr_conciliacion_backoffice b "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                strSQL = strSQL & "NOT ("
                strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos "
                If tscmbDifComisiones.Text = "NO" Then
                    strSQL = strSQL & "AND b.conbo_pct_comision = a.conbsp_pct_comision "
                End If
                strSQL = strSQL & ") AND "
                If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                    strSQL = strSQL & "b.conbo_pct_comision = a.conbsp_pct_comision AND "
                End If
                ' Same flag requirement as in the Argentine queries: one side must already be
                ' marked with both flags at 1.
                strSQL = strSQL & "((b.conbo_concil_num = 1 AND "
                strSQL = strSQL & "b.conbo_concil_cant = 1) OR "
                strSQL = strSQL & "(a.conbsp_concil_num = 1 AND "
                strSQL = strSQL & "a.conbsp_concil_cant = 1)) AND "
                If IdConcil Then
                    strSQL = strSQL & "b.concil_id = a.concil_id AND "
                    strSQL = strSQL & "a.concil_id = " & IdConcil & " "
                ElseIf Len(strIdConcil) > 0 Then
                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                Else
                    strSQL = strSQL & "a.concil_id IN ("
                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                    strSQL = strSQL & "b.concil_id IN ("
                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                End If
                ' Sorted like the Argentine queries; the ticket de-duplication below relies on
                ' this order.
                strSQL = strSQL & "ORDER BY "
                strSQL = strSQL & "a.conbsp_boleto ASC, "
                strSQL = strSQL & "b.conbo_concil_num DESC, "
                strSQL = strSQL & "b.conbo_numfac DESC "
            End If
            ' ComCon is reused by all three passes, with only its CommandText changing. Each
            ' reader is closed before the next ExecuteReader, since cn can serve only one open
            ' reader at a time.
            Dim ComCon As New SqlCommand(strSQL, cn)

            ' One Try covers all three passes and the totals. An error in any pass shows a message
            ' and stops the load, leaving in the grid whatever rows were already added and no
            ' totals.
            Try
                Dim rsConciliado As SqlDataReader
                rsConciliado = ComCon.ExecuteReader()

                ' Pass one: each row is a BSP/back-office pair, read in ticket order.
                Do While rsConciliado.Read()
                    ' Airline filter: the row is used only when its BSP airline code equals strLA
                    ' or cmbLA shows TODAS. A filtered row leaves dblBoleto untouched, so it
                    ' cannot suppress a later row.
                    If rsConciliado.Item("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                        ' De-duplication by ticket number. Rows arrive sorted by ticket, so only
                        ' the first row of each ticket is taken: tickets read as 5, 5, 7 produce
                        ' grid rows for the first 5 and for 7. A ticket number of 0 matches the
                        ' starting value of dblBoleto and would not be added in this pass.
                        If dblBoleto <> CDbl(rsConciliado.Item("conbsp_boleto")) Then
                            dblBoleto = CDbl(rsConciliado.Item("conbsp_boleto"))
                            blnBoletoAgregado = True
                        Else
                            blnBoletoAgregado = False
                        End If
                        ' Everything below runs once per accepted ticket: the flag update, the
                        ' grid row, the running totals and the highlight.
                        If blnBoletoAgregado Then
                            'Cuando son iguales actualizamos los conciliado_num como conciliados
                            If CDbl(rsConciliado.Item("conbsp_pct_comision")) = CDbl(rsConciliado.Item("conbo_pct_comision")) Then
                                ' When the two commission percentages are equal, both tables get
                                ' concil_num and concil_cant set to 1 for this ticket within the
                                ' current scope. This happens for tag 1 and tag 2 rows alike.
                                ' These flags are what the BSP-only and back-office-only passes
                                ' select on.
                                strSQL = "UPDATE tsr_conciliacion_bsp "
                                strSQL = strSQL & "SET "
                                strSQL = strSQL & "conbsp_concil_num = 1, "
                                strSQL = strSQL & "conbsp_concil_cant = 1 "
                                strSQL = strSQL & "WHERE "
                                ' The ticket number is written unquoted, as CStr of the value
                                ' read, so the database compares it as a number.
                                strSQL = strSQL & "conbsp_boleto = " & CStr(rsConciliado.Item("conbsp_boleto")) & " AND "
                                ' The scope mirrors the SELECT, except that in the period case
                                ' only this table's own emission date is tested. A row dated
                                ' outside the period is not flagged, even if its partner is
                                ' inside.
                                If IdConcil Then
                                    strSQL = strSQL & "concil_id = " & IdConcil & " "
                                ElseIf Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                                End If
                                ' The UPDATE runs on cnTemp. ExecuteScalar is used only to execute
                                ' it, and its return value is ignored.
                                cmTemp.CommandText = strSQL
                                cmTemp.ExecuteScalar()
                                ' Same flagging on the back-office side, matched by the BSP ticket
                                ' value, which the join guarantees equals conbo_boleto.
                                strSQL = "UPDATE tsr_conciliacion_backoffice "
                                strSQL = strSQL & "SET "
                                strSQL = strSQL & "conbo_concil_num = 1, "
                                strSQL = strSQL & "conbo_concil_cant = 1 "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "conbo_boleto = " & CStr(rsConciliado.Item("conbsp_boleto")) & " AND "
                                If IdConcil Then
                                    strSQL = strSQL & "concil_id = " & IdConcil & " "
                                ElseIf Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                                End If
                                cmTemp.CommandText = strSQL
                                cmTemp.ExecuteScalar()
                            End If
                            ' AddItem with an empty string appends a blank row at the bottom.
                            ' Rows.Count - 1 then addresses that new row in every SetData and
                            ' GetData call that follows.
                            fgCat.AddItem("")
                            fgCat.SetData(fgCat.Rows.Count - 1, 0, rsConciliado.Item("conbsp_boleto"))
                            ' Columns 1 and 3 are set True to mark that the ticket exists on the
                            ' BSP side and on the back-office side. The single-side passes set
                            ' only one of them.
                            fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, rsConciliado.Item("conbo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 3, True)
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, rsConciliado.Item("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 5, rsConciliado.Item("conbo_codigo"))
                            ' Emission dates are stored as dd/MM/yyyy text, not as date values.
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(rsConciliado.Item("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(rsConciliado.Item("conbo_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, rsConciliado.Item("conbsp_tipo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 9, rsConciliado.Item("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, rsConciliado.Item("conbo_contado"))
                            ' Each amount comes as a BSP column, a back-office column and a
                            ' difference column holding BSP minus back office. Worked case: cash
                            ' of 1000 against 950 puts 50 in column 11.
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, rsConciliado.Item("conbsp_contado") - rsConciliado.Item("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 12, rsConciliado.Item("conbsp_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, rsConciliado.Item("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, rsConciliado.Item("conbsp_credito") - rsConciliado.Item("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 15, rsConciliado.Item("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, rsConciliado.Item("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, rsConciliado.Item("conbsp_impuestos") - rsConciliado.Item("conbo_impuestos"))
                            ' Column 18 is the BSP total of cash, credit and taxes, column 19 the
                            ' back-office total, and column 20 their difference. Worked case: 1000
                            ' + 200 + 150 = 1350 against 950 + 200 + 150 = 1300 gives 50.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, rsConciliado.Item("conbsp_contado") + rsConciliado.Item("conbsp_credito") + rsConciliado.Item("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, rsConciliado.Item("conbo_contado") + rsConciliado.Item("conbo_credito") + rsConciliado.Item("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, rsConciliado.Item("conbsp_contado") + rsConciliado.Item("conbsp_credito") + rsConciliado.Item("conbsp_impuestos") - (rsConciliado.Item("conbo_contado") + rsConciliado.Item("conbo_credito") + rsConciliado.Item("conbo_impuestos")))
                            ' Percentages are divided by 100 before display, so a stored 6 becomes
                            ' 0.06. Both percentage columns get no total in row 1.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, rsConciliado.Item("conbsp_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, rsConciliado.Item("conbo_pct_comision") / 100)
                            ' Commission amounts, with their difference in column 25.
                            fgCat.SetData(fgCat.Rows.Count - 1, 23, rsConciliado.Item("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, rsConciliado.Item("conbo_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, rsConciliado.Item("conbsp_comision") - rsConciliado.Item("conbo_comision"))
                            ' For Costa Rica, columns 26 to 28 compare otro_uno on both sides
                            ' instead of the commission VAT. Every other country compares
                            ' iva_comision.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, rsConciliado.Item("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, rsConciliado.Item("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, rsConciliado.Item("conbsp_otro_uno") - rsConciliado.Item("conbo_otro_uno"))
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, rsConciliado.Item("conbsp_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, rsConciliado.Item("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, rsConciliado.Item("conbsp_iva_comision") - rsConciliado.Item("conbo_iva_comision"))
                            End If
                            ' Columns 29 to 31 set the BSP cancellation fee against the
                            ' back-office otro_uno. This is the same pair the Argentine matched
                            ' half requires to be equal.
                            fgCat.SetData(fgCat.Rows.Count - 1, 29, rsConciliado.Item("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, rsConciliado.Item("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, rsConciliado.Item("conbsp_gto_anulacion") - rsConciliado.Item("conbo_otro_uno"))
                            ' From column 32 on, the layout depends on the country, and the totals
                            ' row uses the same split. The Colombia layout inserts three extra
                            ' amount comparisons, so net amounts move to 41–43 and the identifiers
                            ' to 50–56. Every other country keeps net at 32–34 and identifiers at
                            ' 41–46.
                            Select Case strPais
                                Case "COLOMBIA"
                                    ' Colombia compares the BSP extras one position ahead of the
                                    ' back-office ones: BSP otro_uno with back-office otro_dos,
                                    ' otro_dos with otro_tres, and otro_tres with otro_cuatro.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, rsConciliado.Item("conbsp_otro_uno"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, rsConciliado.Item("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, rsConciliado.Item("conbsp_otro_uno") - rsConciliado.Item("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, rsConciliado.Item("conbsp_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, rsConciliado.Item("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, rsConciliado.Item("conbsp_otro_dos") - rsConciliado.Item("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, rsConciliado.Item("conbsp_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, rsConciliado.Item("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, rsConciliado.Item("conbsp_otro_tres") - rsConciliado.Item("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, rsConciliado.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, rsConciliado.Item("conbsp_neto") - rsConciliado.Item("conbo_neto"))

                                    ' The tarjeta and estatus fields are shown side by side with
                                    ' no difference column.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, rsConciliado.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, rsConciliado.Item("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, rsConciliado.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, rsConciliado.Item("conbo_estatus"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 48, rsConciliado.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 49, rsConciliado.Item("conbo_domint"))
                                    ' Record identifiers and invoice fields are stored in the row;
                                    ' nothing in this method reads them back.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, rsConciliado.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, rsConciliado.Item("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 52, rsConciliado.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 53, rsConciliado.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 54, rsConciliado.Item("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 56, rsConciliado.Item("conbo_ruta"))

                                    ' Totals for the Colombia layout. Raw amounts come from the
                                    ' reader. Each difference total is read back from the cell
                                    ' just written, so it equals the sum of the visible column.
                                    dblTotConContBsp = dblTotConContBsp + CDbl(rsConciliado.Item("conbsp_contado"))
                                    dblTotConContBo = dblTotConContBo + CDbl(rsConciliado.Item("conbo_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBsp = dblTotConCredBsp + CDbl(rsConciliado.Item("conbsp_credito"))
                                    dblTotConCredBo = dblTotConCredBo + CDbl(rsConciliado.Item("conbo_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBsp = dblTotImpuBsp + CDbl(rsConciliado.Item("conbsp_impuestos"))
                                    dblTotImpuBo = dblTotImpuBo + CDbl(rsConciliado.Item("conbo_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    ' Columns 18, 19 and 20 are summed from the grid: the BSP
                                    ' total, the back-office total and the difference.
                                    dblTotClienteContadoBsp = dblTotClienteContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotCompContadoBo = dblTotCompContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBsp = dblTotClienteComBsp + CDbl(rsConciliado.Item("conbsp_comision"))
                                    dblTotClienteComBo = dblTotClienteComBo + CDbl(rsConciliado.Item("conbo_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' In this branch the commission VAT is always used, matching
                                    ' columns 26–28 as filled for any country other than Costa
                                    ' Rica.
                                    dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_iva_comision"))
                                    dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_iva_comision"))
                                    dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    ' Cancellation totals pair the BSP fee with the back-office
                                    ' otro_uno, as in columns 29–31.
                                    dblTotClienteAnulBsp = dblTotClienteAnulBsp + CDbl(rsConciliado.Item("conbsp_gto_anulacion"))
                                    dblTotClienteAnulBo = dblTotClienteAnulBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    ' Colombia-only extras. Each back-office sum uses the field
                                    ' shifted one position, matching the column pairs above.
                                    dblClienteOtrosAnul = dblClienteOtrosAnul + CDbl(rsConciliado.Item("conbsp_otro_uno"))
                                    dblClienteOtrosDos = dblClienteOtrosDos + CDbl(rsConciliado.Item("conbo_otro_dos"))
                                    dblTotClienteOtrosBsp = dblTotClienteOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                    dblCompOtrosDos = dblCompOtrosDos + CDbl(rsConciliado.Item("conbsp_otro_dos"))
                                    dblCompOtrosTres = dblCompOtrosTres + CDbl(rsConciliado.Item("conbo_otro_tres"))
                                    dblTotCompOtrosBsp = dblTotCompOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                    dblTotComComBsp = dblTotComComBsp + CDbl(rsConciliado.Item("conbsp_otro_tres"))
                                    dblTotComComBo = dblTotComComBo + CDbl(rsConciliado.Item("conbo_otro_cuatro"))
                                    dblTotComComDif = dblTotComComDif + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                    ' Net totals; in this layout the difference is read from
                                    ' column 43.
                                    dblTotClienteNetoBsp = dblTotClienteNetoBsp + CDbl(rsConciliado.Item("conbsp_neto"))
                                    dblTotClienteNetoBo = dblTotClienteNetoBo + CDbl(rsConciliado.Item("conbo_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                Case Else
                                    ' Layout for every country other than Colombia: the net
                                    ' comparison at 32–34, then the tarjeta, estatus and domint
                                    ' pairs, then the identifiers from 41.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, rsConciliado.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, rsConciliado.Item("conbsp_neto") - rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, rsConciliado.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, rsConciliado.Item("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, rsConciliado.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, rsConciliado.Item("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, rsConciliado.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, rsConciliado.Item("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, rsConciliado.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, rsConciliado.Item("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, rsConciliado.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, rsConciliado.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, rsConciliado.Item("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, rsConciliado.Item("conbo_ruta"))
                                    ' Only the BSP observations are shown; there is no back-office
                                    ' counterpart column.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, rsConciliado.Item("conbsp_observaciones"))
                                    ' Columns 48 and 49 are filled only when strProductKey equals
                                    ' this exact string. The row must then carry iaic_agente and
                                    ' iaic_poliza, because SqlDataReader.Item with an unknown
                                    ' column name throws and the Catch block would end the load.
                                    If strProductKey = "QAWPYCBHMKSFEUGVYA" Then
                                        fgCat.SetData(fgCat.Rows.Count - 1, 48, rsConciliado.Item("iaic_agente"))
                                        fgCat.SetData(fgCat.Rows.Count - 1, 49, rsConciliado.Item("iaic_poliza"))
                                    End If
                                    ' Same running totals as in the Colombia branch, without the
                                    ' Colombia extras.
                                    dblTotConContBsp = dblTotConContBsp + CDbl(rsConciliado.Item("conbsp_contado"))
                                    dblTotConContBo = dblTotConContBo + CDbl(rsConciliado.Item("conbo_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBsp = dblTotConCredBsp + CDbl(rsConciliado.Item("conbsp_credito"))
                                    dblTotConCredBo = dblTotConCredBo + CDbl(rsConciliado.Item("conbo_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBsp = dblTotImpuBsp + CDbl(rsConciliado.Item("conbsp_impuestos"))
                                    dblTotImpuBo = dblTotImpuBo + CDbl(rsConciliado.Item("conbo_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotClienteContadoBsp = dblTotClienteContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotCompContadoBo = dblTotCompContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBsp = dblTotClienteComBsp + CDbl(rsConciliado.Item("conbsp_comision"))
                                    dblTotClienteComBo = dblTotClienteComBo + CDbl(rsConciliado.Item("conbo_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' The VAT totals follow the same Costa Rica switch as columns
                                    ' 26–28, so the totals row agrees with the column contents.
                                    If strPais = "COSTA RICA" Then
                                        dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_otro_uno"))
                                        dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    Else
                                        dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_iva_comision"))
                                        dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_iva_comision"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    End If

                                    ' Cancellation totals, as in the Colombia branch.
                                    dblTotClienteAnulBsp = dblTotClienteAnulBsp + CDbl(rsConciliado.Item("conbsp_gto_anulacion"))
                                    dblTotClienteAnulBo = dblTotClienteAnulBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    ' Here the net difference sits in column 34, not 43.
                                    dblTotClienteNetoBsp = dblTotClienteNetoBsp + CDbl(rsConciliado.Item("conbsp_neto"))
                                    dblTotClienteNetoBo = dblTotClienteNetoBo + CDbl(rsConciliado.Item("conbo_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                            End Select

                            ' Tag 2 rows, the mismatched pairs, get the CustomStyle2 style across
                            ' every column of the row. Tag 1 rows keep the grid's normal style.
                            ' The style is looked up by name in fgCat.Styles.
                            If CInt(rsConciliado.Item("conciliado")) = 2 Then
                                Dim cellStyle As CellRange
                                cellStyle = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                                cellStyle.Style = fgCat.Styles("CustomStyle2")
                            End If
                        End If
                    End If
                Loop
                ' The reader must be closed before ComCon runs the next query on the same
                ' connection.
                rsConciliado.Close()
                ' Pass two: BSP tickets with both conciliation flags at 1 that have no pair in
                ' pass one's result. They are shown with only their BSP side.
                If strPais = "ARGENTINA" Then
                    If cmbMoneda.Text = "PESOS" Then
                        ' The outer query reads BSP rows whose flags are both 1, joined to their
                        ' Argentine extra-information row in the chosen currency.
                        strSQL = "SELECT *, 1 AS conciliado "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp a,  "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp b "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "a.conbsp_concil_cant = 1 AND "
                        strSQL = strSQL & "a.conbsp_boleto = b.boleto_iata AND "
                        strSQL = strSQL & "b.moneda = 'ARS' AND "
                        ' The NOT IN list rebuilds pass one's two halves as plain lists of BSP
                        ' ticket numbers, so tickets already shown as pairs are skipped here.
                        strSQL = strSQL & "a.conbsp_boleto NOT IN("
                        strSQL = strSQL & "SELECT x.conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'ARS' AND z.moneda = 'ARS' AND "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                        End If
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = x.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        ' Second part of the exclusion list: mismatched pairs with at least one
                        ' side flagged, corresponding to pass one's tag 2 half.
                        strSQL = strSQL & "UNION ALL "
                        strSQL = strSQL & "SELECT x.conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'ARS' AND z.moneda = 'ARS' AND "
                        strSQL = strSQL & "NOT ("
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                        ' Here SI or YES puts the percentage inside the NOT, the reverse of pass
                        ' one, where NO did. With SI or YES, a pair with equal amounts but
                        ' different percentages therefore appears in this list and is kept out of
                        ' the BSP-only rows.
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                        End If
                        strSQL = strSQL & ") AND "
                        strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                        strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                        If IdConcil Then
                            ' With a single IdConcil, the back-office side of this list is tied to
                            ' the outer row's concil_id, which makes this half correlated with the
                            ' outer query. The other two scope forms are not correlated.
                            strSQL = strSQL & "y.concil_id = a.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        ' Scope for the outer BSP rows. In the period case only the BSP emission
                        ' date is tested.
                        strSQL = strSQL & ") AND "
                        If IdConcil Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                        End If
                    ElseIf cmbMoneda.Text = "DOLARES" Then
                        ' Dollar version of the BSP-only query, identical apart from the 'USD'
                        ' currency.
                        strSQL = "SELECT *, 1 AS conciliado "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp a,  "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp b "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "a.conbsp_concil_cant = 1 AND "
                        strSQL = strSQL & "a.conbsp_boleto = b.boleto_iata AND "
                        strSQL = strSQL & "b.moneda = 'USD' AND "
                        strSQL = strSQL & "a.conbsp_boleto NOT IN("
                        strSQL = strSQL & "SELECT x.conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'USD' AND z.moneda = 'USD' AND "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                        End If
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = x.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        strSQL = strSQL & "UNION ALL "
                        strSQL = strSQL & "SELECT x.conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'USD' AND z.moneda = 'USD' AND "
                        strSQL = strSQL & "NOT ("
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                        End If
                        strSQL = strSQL & ") AND "
                        strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                        strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = a.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        strSQL = strSQL & ") AND "
                        If IdConcil Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                        End If
                    End If
                Else
                    ' Other countries: the BSP-only query without extra-information tables. The
                    ' unqualified columns belong to the BSP table a.
                    strSQL = "SELECT *, 1 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "conbsp_concil_num = 1 AND "
                    strSQL = strSQL & "conbsp_concil_cant = 1 AND "
                    strSQL = strSQL & "conbsp_boleto NOT IN("
                    strSQL = strSQL & "SELECT x.conbsp_boleto "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp x, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice y "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                    strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                    strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                    strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                    End If
                    If IdConcil Then
                        strSQL = strSQL & "y.concil_id = x.concil_id AND "
                        strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "x.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "y.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT x.conbsp_boleto "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp x, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice y "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                    strSQL = strSQL & "NOT ("
                    strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                    strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                    strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                    End If
                    strSQL = strSQL & ") AND "
                    strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                    strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                    strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                    strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                    If IdConcil Then
                        strSQL = strSQL & "y.concil_id = a.concil_id AND "
                        strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "x.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "y.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    strSQL = strSQL & ") AND "
                    If IdConcil Then
                        strSQL = strSQL & "a.concil_id = " & IdConcil
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                    End If
                End If
                ' Same command, new text. The connection is free again because the first reader
                ' was closed.
                ComCon.CommandText = strSQL
                rsConciliado = ComCon.ExecuteReader()

                ' Pass two loop: each row is a flagged BSP row with no back-office partner shown.
                Do While rsConciliado.Read()
                    ' Same airline and ticket tests as pass one. dblBoleto still holds the last
                    ' ticket of pass one, so a first row with that same number would be skipped.
                    If rsConciliado.Item("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                        If dblBoleto <> CDbl(rsConciliado.Item("conbsp_boleto")) Then
                            dblBoleto = CDbl(rsConciliado.Item("conbsp_boleto"))
                            blnBoletoAgregado = True
                        Else
                            blnBoletoAgregado = False
                        End If
                        If blnBoletoAgregado Then

                            ' BSP-only row: column 1 is marked True and the back-office columns
                            ' stay empty. Each difference is the BSP value minus zero, so cash of
                            ' 400 shows 400 in column 11.
                            fgCat.AddItem("")
                            fgCat.SetData(fgCat.Rows.Count - 1, 0, rsConciliado.Item("conbsp_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, rsConciliado.Item("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(rsConciliado.Item("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, rsConciliado.Item("conbsp_tipo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 9, rsConciliado.Item("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, rsConciliado.Item("conbsp_contado") - 0)
                            fgCat.SetData(fgCat.Rows.Count - 1, 12, rsConciliado.Item("conbsp_credito"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 14, rsConciliado.Item("conbsp_credito") - 0)
                            fgCat.SetData(fgCat.Rows.Count - 1, 15, rsConciliado.Item("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, rsConciliado.Item("conbsp_impuestos") - 0)

                            ' The back-office total in column 19 stays empty, and column 20
                            ' repeats the BSP total as the difference.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, rsConciliado.Item("conbsp_contado") + rsConciliado.Item("conbsp_credito") + rsConciliado.Item("conbsp_impuestos"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 20, rsConciliado.Item("conbsp_contado") + rsConciliado.Item("conbsp_credito") + rsConciliado.Item("conbsp_impuestos") - 0)
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, rsConciliado.Item("conbsp_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 23, rsConciliado.Item("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, rsConciliado.Item("conbsp_comision") - 0)
                            ' Same Costa Rica switch as pass one for columns 26 and 28.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, rsConciliado.Item("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, rsConciliado.Item("conbsp_otro_uno") - 0)
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, rsConciliado.Item("conbsp_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, rsConciliado.Item("conbsp_iva_comision") - 0)
                            End If
                            fgCat.SetData(fgCat.Rows.Count - 1, 29, rsConciliado.Item("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, rsConciliado.Item("conbsp_gto_anulacion") - 0)
                            ' Same country split as pass one, filling only the BSP and difference
                            ' columns. The back-office columns and the back-office identifier stay
                            ' empty.
                            Select Case strPais
                                Case "COLOMBIA"
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, rsConciliado.Item("conbsp_otro_uno"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, rsConciliado.Item("conbsp_otro_uno") - 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, rsConciliado.Item("conbsp_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, rsConciliado.Item("conbsp_otro_dos") - 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, rsConciliado.Item("conbsp_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, rsConciliado.Item("conbsp_otro_tres") - 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, rsConciliado.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, rsConciliado.Item("conbsp_neto") - 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, rsConciliado.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, rsConciliado.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 48, rsConciliado.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, rsConciliado.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, rsConciliado.Item("conbsp_id"))

                                    ' Only BSP-side and difference totals grow here. Back-office
                                    ' totals are untouched, while the column 20 difference total
                                    ' takes the full BSP amount.
                                    dblTotConContBsp = dblTotConContBsp + CDbl(rsConciliado.Item("conbsp_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBsp = dblTotConCredBsp + CDbl(rsConciliado.Item("conbsp_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBsp = dblTotImpuBsp + CDbl(rsConciliado.Item("conbsp_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotClienteContadoBsp = dblTotClienteContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBsp = dblTotClienteComBsp + CDbl(rsConciliado.Item("conbsp_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_iva_comision"))
                                    dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    dblTotClienteAnulBsp = dblTotClienteAnulBsp + CDbl(rsConciliado.Item("conbsp_gto_anulacion"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    dblClienteOtrosAnul = dblClienteOtrosAnul + CDbl(rsConciliado.Item("conbsp_otro_uno"))
                                    dblTotClienteOtrosBsp = dblTotClienteOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                    dblCompOtrosDos = dblCompOtrosDos + CDbl(rsConciliado.Item("conbsp_otro_dos"))
                                    dblTotCompOtrosBsp = dblTotCompOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                    dblTotComComBsp = dblTotComComBsp + CDbl(rsConciliado.Item("conbsp_otro_tres"))
                                    dblTotComComDif = dblTotComComDif + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                    dblTotClienteNetoBsp = dblTotClienteNetoBsp + CDbl(rsConciliado.Item("conbsp_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                ' Non-Colombia BSP-only layout. Tarjeta lands in column 35,
                                ' estatus in 37 and domint in 39, the BSP positions used in pass
                                ' one.
                                Case Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, rsConciliado.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, rsConciliado.Item("conbsp_neto") - 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, rsConciliado.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, rsConciliado.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, rsConciliado.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, rsConciliado.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, rsConciliado.Item("conbsp_id"))
                                    ' Observations go in column 47. The product-key columns 48 and
                                    ' 49 are not filled in this pass.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, rsConciliado.Item("conbsp_observaciones"))

                                    ' Running totals for the BSP side and the differences, as in
                                    ' the Colombia branch.
                                    dblTotConContBsp = dblTotConContBsp + CDbl(rsConciliado.Item("conbsp_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBsp = dblTotConCredBsp + CDbl(rsConciliado.Item("conbsp_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBsp = dblTotImpuBsp + CDbl(rsConciliado.Item("conbsp_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotClienteContadoBsp = dblTotClienteContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBsp = dblTotClienteComBsp + CDbl(rsConciliado.Item("conbsp_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' The VAT totals follow the Costa Rica switch used for column
                                    ' 26.
                                    If strPais = "COSTA RICA" Then
                                        dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_otro_uno"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    Else
                                        dblTotClienteImpBsp = dblTotClienteImpBsp + CDbl(rsConciliado.Item("conbsp_iva_comision"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    End If

                                    dblTotClienteAnulBsp = dblTotClienteAnulBsp + CDbl(rsConciliado.Item("conbsp_gto_anulacion"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    dblTotClienteNetoBsp = dblTotClienteNetoBsp + CDbl(rsConciliado.Item("conbsp_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                            End Select

                            ' Highlight rule as in pass one, keyed on the conciliado value the
                            ' query supplies.
                            If CInt(rsConciliado.Item("conciliado")) = 2 Then
                                Dim cellStyle As CellRange
                                cellStyle = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                                cellStyle.Style = fgCat.Styles("CustomStyle2")
                            End If
                        End If
                    End If
                Loop
                ' Closed before the third query is sent through ComCon.
                rsConciliado.Close()
                ' Pass three: back-office tickets with both flags at 1 and no pair in pass one's
                ' result. They are shown with only their back-office side.
                If strPais = "ARGENTINA" Then
                    If cmbMoneda.Text = "PESOS" Then
                        ' Here the outer alias a is the back-office table, so the outer flag, NOT
                        ' IN and scope tests use conbo_boleto, conbo_concil_num and
                        ' conbo_fecha_emision.
                        strSQL = "SELECT *, 1 AS conciliado "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_backoffice a, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo b "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "a.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "a.conbo_concil_cant = 1 AND "
                        strSQL = strSQL & "a.conbo_boleto = b.boleto_iata AND "
                        strSQL = strSQL & "b.moneda = 'ARS' AND "
                        ' The exclusion list returns back-office ticket numbers from the same two
                        ' halves as in pass two.
                        strSQL = strSQL & "a.conbo_boleto NOT IN("
                        strSQL = strSQL & "SELECT y.conbo_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'ARS' AND z.moneda = 'ARS' AND "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                        End If
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = x.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        strSQL = strSQL & "UNION ALL "
                        strSQL = strSQL & "SELECT y.conbo_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'ARS' AND z.moneda = 'ARS' AND "
                        strSQL = strSQL & "NOT ("
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                        End If
                        strSQL = strSQL & ") AND "
                        strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                        strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = a.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        ' Outer scope on the back-office rows. The period case tests only the
                        ' back-office emission date.
                        strSQL = strSQL & ") AND "
                        If IdConcil Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                        End If
                    ElseIf cmbMoneda.Text = "DOLARES" Then
                        ' Dollar version of the back-office-only query, with 'USD' on every
                        ' extra-information table.
                        strSQL = "SELECT *, 1 AS conciliado "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_backoffice a, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo b "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "a.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "a.conbo_concil_cant = 1 AND "
                        strSQL = strSQL & "a.conbo_boleto = b.boleto_iata AND "
                        strSQL = strSQL & "b.moneda = 'USD' AND "
                        strSQL = strSQL & "a.conbo_boleto NOT IN("
                        strSQL = strSQL & "SELECT y.conbo_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'USD' AND z.moneda = 'USD' AND "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                        End If
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = x.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        strSQL = strSQL & "UNION ALL "
                        strSQL = strSQL & "SELECT y.conbo_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp x, "
                        strSQL = strSQL & "tsr_conciliacion_backoffice y, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp w, "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bo z "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                        strSQL = strSQL & "x.conbsp_boleto = w.boleto_iata AND "
                        strSQL = strSQL & "y.conbo_boleto = z.boleto_iata AND "
                        strSQL = strSQL & "w.moneda = 'USD' AND z.moneda = 'USD' AND "
                        strSQL = strSQL & "NOT ("
                        strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                        strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                        strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                        If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                            strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                        End If
                        strSQL = strSQL & ") AND "
                        strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                        strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                        strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                        strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                        If IdConcil Then
                            strSQL = strSQL & "y.concil_id = a.concil_id AND "
                            strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "x.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQL = strSQL & "y.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                        End If
                        strSQL = strSQL & ") AND "
                        If IdConcil Then
                            strSQL = strSQL & "a.concil_id = " & IdConcil
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                        End If
                    End If
                Else
                    ' Other countries: the back-office-only query without extra-information
                    ' tables.
                    strSQL = "SELECT *, 1 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_backoffice a "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "conbo_concil_num = 1 AND "
                    strSQL = strSQL & "conbo_concil_cant = 1 AND "
                    strSQL = strSQL & "conbo_boleto NOT IN("
                    strSQL = strSQL & "SELECT y.conbo_boleto "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp x, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice y "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                    strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                    strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                    strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos AND "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "y.conbo_pct_comision = x.conbsp_pct_comision AND "
                    End If
                    If IdConcil Then
                        strSQL = strSQL & "y.concil_id = x.concil_id AND "
                        strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "x.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "y.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT y.conbo_boleto "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp x, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice y "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "y.conbo_boleto = x.conbsp_boleto AND "
                    strSQL = strSQL & "NOT ("
                    strSQL = strSQL & "y.conbo_contado = x.conbsp_contado AND "
                    strSQL = strSQL & "y.conbo_credito = x.conbsp_credito AND "
                    strSQL = strSQL & "y.conbo_impuestos = x.conbsp_impuestos "
                    If tscmbDifComisiones.Text = "SI" Or tscmbDifComisiones.Text = "YES" Then
                        strSQL = strSQL & "AND y.conbo_pct_comision = x.conbsp_pct_comision "
                    End If
                    strSQL = strSQL & ") AND "
                    strSQL = strSQL & "((y.conbo_concil_num = 1 AND "
                    strSQL = strSQL & "y.conbo_concil_cant = 1) OR "
                    strSQL = strSQL & "(x.conbsp_concil_num = 1 AND "
                    strSQL = strSQL & "x.conbsp_concil_cant = 1)) AND "
                    If IdConcil Then
                        strSQL = strSQL & "y.concil_id = a.concil_id AND "
                        strSQL = strSQL & "x.concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "x.concil_id IN (" & strIdConcil & ") AND "
                        strSQL = strSQL & "y.concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQL = strSQL & "x.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                        strSQL = strSQL & "y.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(x.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                        strSQL = strSQL & "y.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
                    End If
                    strSQL = strSQL & ") AND "
                    If IdConcil Then
                        strSQL = strSQL & "a.concil_id = " & IdConcil
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")"
                    Else
                        strSQL = strSQL & "a.concil_id IN ("
                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQL = strSQL & "(a.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "')"
                    End If
                End If
                ' Third query on the same command, after the second reader was closed.
                ComCon.CommandText = strSQL

                rsConciliado = ComCon.ExecuteReader()
                ' Pass three loop. The airline filter and ticket de-duplication now read
                ' conbo_codigo and conbo_boleto, continuing from the dblBoleto left by pass two.
                Do While rsConciliado.Read()
                    If rsConciliado.Item("conbo_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                        If dblBoleto <> CDbl(rsConciliado.Item("conbo_boleto")) Then
                            dblBoleto = CDbl(rsConciliado.Item("conbo_boleto"))
                            blnBoletoAgregado = True
                        Else
                            blnBoletoAgregado = False
                        End If
                        If blnBoletoAgregado Then

                            ' Back-office-only row: column 3 is marked True and the BSP columns
                            ' stay empty. Each difference is zero minus the back-office value, so
                            ' back-office cash of 300 shows -300 in column 11.
                            fgCat.AddItem("")
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, rsConciliado.Item("conbo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 3, True)
                            fgCat.SetData(fgCat.Rows.Count - 1, 5, rsConciliado.Item("conbo_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(rsConciliado.Item("conbo_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, rsConciliado.Item("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, 0 - rsConciliado.Item("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, rsConciliado.Item("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, 0 - rsConciliado.Item("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, rsConciliado.Item("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, 0 - rsConciliado.Item("conbo_impuestos"))
                            ' Column 19 holds the back-office total and column 20 its negative:
                            ' 300 + 0 + 30 = 330 gives -330.
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, rsConciliado.Item("conbo_contado") + rsConciliado.Item("conbo_credito") + rsConciliado.Item("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, 0 - (rsConciliado.Item("conbo_contado") + rsConciliado.Item("conbo_credito") + rsConciliado.Item("conbo_impuestos")))
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, rsConciliado.Item("conbo_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, rsConciliado.Item("conbo_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, 0 - rsConciliado.Item("conbo_comision"))
                            ' Same Costa Rica switch for columns 27 and 28.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, rsConciliado.Item("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - rsConciliado.Item("conbo_otro_uno"))
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, rsConciliado.Item("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - rsConciliado.Item("conbo_iva_comision"))
                            End If
                            ' The back-office otro_uno fills the cancellation comparison with a
                            ' negative difference, since there is no BSP fee.
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, rsConciliado.Item("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, 0 - rsConciliado.Item("conbo_otro_uno"))
                            ' Same country split as the other passes, filling only back-office and
                            ' difference columns.
                            Select Case strPais
                                Case "COLOMBIA"
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, rsConciliado.Item("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - rsConciliado.Item("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, rsConciliado.Item("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, 0 - rsConciliado.Item("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, rsConciliado.Item("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, 0 - rsConciliado.Item("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, 0 - rsConciliado.Item("conbo_neto"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, rsConciliado.Item("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, rsConciliado.Item("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 49, rsConciliado.Item("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, rsConciliado.Item("concil_id"))
                                    ' The BSP identifier column gets 0, since there is no BSP
                                    ' record.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 52, rsConciliado.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 53, rsConciliado.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 54, rsConciliado.Item("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 56, rsConciliado.Item("conbo_ruta"))

                                    ' Back-office and difference totals grow. The negative
                                    ' differences offset the difference totals built up by the
                                    ' other passes: a pass-one cash difference of 50 plus this
                                    ' row's -300 leaves -250 in the column 11 total.
                                    dblTotConContBo = dblTotConContBo + CDbl(rsConciliado.Item("conbo_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBo = dblTotConCredBo + CDbl(rsConciliado.Item("conbo_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBo = dblTotImpuBo + CDbl(rsConciliado.Item("conbo_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotCompContadoBo = dblTotCompContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBo = dblTotClienteComBo + CDbl(rsConciliado.Item("conbo_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_iva_comision"))
                                    dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    dblTotClienteAnulBo = dblTotClienteAnulBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    dblClienteOtrosDos = dblClienteOtrosDos + CDbl(rsConciliado.Item("conbo_otro_dos"))
                                    dblTotClienteOtrosBsp = dblTotClienteOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                    dblCompOtrosTres = dblCompOtrosTres + CDbl(rsConciliado.Item("conbo_otro_tres"))
                                    dblTotCompOtrosBsp = dblTotCompOtrosBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                    dblTotComComBo = dblTotComComBo + CDbl(rsConciliado.Item("conbo_otro_cuatro"))
                                    dblTotComComDif = dblTotComComDif + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                    dblTotClienteNetoBo = dblTotClienteNetoBo + CDbl(rsConciliado.Item("conbo_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                ' Non-Colombia back-office-only layout: net at 33–34, then
                                ' back-office tarjeta, estatus and domint in positions 36, 38 and
                                ' 40.
                                Case Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - rsConciliado.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, rsConciliado.Item("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, rsConciliado.Item("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, rsConciliado.Item("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, rsConciliado.Item("concil_id"))
                                    ' Column 42 holds 0 where the BSP identifier would go in this
                                    ' layout.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, rsConciliado.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, rsConciliado.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, rsConciliado.Item("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, rsConciliado.Item("conbo_ruta"))
                                    ' Same product-key condition as pass one. The row must then
                                    ' carry iaic_agente and iaic_poliza.
                                    If strProductKey = "QAWPYCBHMKSFEUGVYA" Then
                                        fgCat.SetData(fgCat.Rows.Count - 1, 48, rsConciliado.Item("iaic_agente"))
                                        fgCat.SetData(fgCat.Rows.Count - 1, 49, rsConciliado.Item("iaic_poliza"))
                                    End If

                                    ' Running totals for the back-office side and the negative
                                    ' differences.
                                    dblTotConContBo = dblTotConContBo + CDbl(rsConciliado.Item("conbo_contado"))
                                    dblTotCompContadoBsp = dblTotCompContadoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblTotConCredBo = dblTotConCredBo + CDbl(rsConciliado.Item("conbo_credito"))
                                    dblTotCompCreditoBsp = dblTotCompCreditoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblTotImpuBo = dblTotImpuBo + CDbl(rsConciliado.Item("conbo_impuestos"))
                                    dblTotCompImpuBsp = dblTotCompImpuBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotCompContadoBo = dblTotCompContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotClienteContadoBo = dblTotClienteContadoBo + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblTotClienteComBo = dblTotClienteComBo + CDbl(rsConciliado.Item("conbo_comision"))
                                    dblTotCompComBsp = dblTotCompComBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' The VAT totals follow the Costa Rica switch used for column
                                    ' 27.
                                    If strPais = "COSTA RICA" Then
                                        dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    Else
                                        dblTotClienteImpBo = dblTotClienteImpBo + CDbl(rsConciliado.Item("conbo_iva_comision"))
                                        dblTotCompImpBsp = dblTotCompImpBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    End If

                                    dblTotClienteAnulBo = dblTotClienteAnulBo + CDbl(rsConciliado.Item("conbo_otro_uno"))
                                    dblTotCompAnulBsp = dblTotCompAnulBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    dblTotClienteNetoBo = dblTotClienteNetoBo + CDbl(rsConciliado.Item("conbo_neto"))
                                    dblTotNetoBsp = dblTotNetoBsp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                            End Select
                            ' Highlight rule as in the other passes.
                            If CInt(rsConciliado.Item("conciliado")) = 2 Then
                                Dim cellStyle As CellRange
                                cellStyle = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                                cellStyle.Style = fgCat.Styles("CustomStyle2")
                            End If
                        End If
                    End If
                Loop
                ' Last reader closed. Only the totals row and styling remain.
                rsConciliado.Close()

                ' Totals go into row 1 only after all three passes. Row 1 must already exist and
                ' must not be a data row: if the grid had held only a header row, the first
                ' AddItem would have created row 1, and the totals would overwrite that ticket.
                fgCat.SetData(1, 9, dblTotConContBsp)
                fgCat.SetData(1, 10, dblTotConContBo)
                fgCat.SetData(1, 11, dblTotCompContadoBsp)
                fgCat.SetData(1, 12, dblTotConCredBsp)
                fgCat.SetData(1, 13, dblTotConCredBo)
                fgCat.SetData(1, 14, dblTotCompCreditoBsp)
                fgCat.SetData(1, 15, dblTotImpuBsp)
                fgCat.SetData(1, 16, dblTotImpuBo)
                fgCat.SetData(1, 17, dblTotCompImpuBsp)
                fgCat.SetData(1, 18, dblTotClienteContadoBsp)
                fgCat.SetData(1, 19, dblTotCompContadoBo)
                fgCat.SetData(1, 20, dblTotClienteContadoBo)
                ' Columns 21 and 22, the percentages, get no total.
                fgCat.SetData(1, 23, dblTotClienteComBsp)
                fgCat.SetData(1, 24, dblTotClienteComBo)
                fgCat.SetData(1, 25, dblTotCompComBsp)
                fgCat.SetData(1, 26, dblTotClienteImpBsp)
                fgCat.SetData(1, 27, dblTotClienteImpBo)
                fgCat.SetData(1, 28, dblTotCompImpBsp)
                fgCat.SetData(1, 29, dblTotClienteAnulBsp)
                fgCat.SetData(1, 30, dblTotClienteAnulBo)
                fgCat.SetData(1, 31, dblTotCompAnulBsp)
                ' The totals follow the same country split as the data rows, so each sum lands
                ' under its own column.
                Select Case strPais
                    Case "COLOMBIA"
                        fgCat.SetData(1, 32, dblClienteOtrosAnul)
                        fgCat.SetData(1, 33, dblClienteOtrosDos)
                        fgCat.SetData(1, 34, dblTotClienteOtrosBsp)
                        fgCat.SetData(1, 35, dblCompOtrosDos)
                        fgCat.SetData(1, 36, dblCompOtrosTres)
                        fgCat.SetData(1, 37, dblTotCompOtrosBsp)
                        fgCat.SetData(1, 38, dblTotComComBsp)
                        fgCat.SetData(1, 39, dblTotComComBo)
                        fgCat.SetData(1, 40, dblTotComComDif)
                        fgCat.SetData(1, 41, dblTotClienteNetoBsp)
                        fgCat.SetData(1, 42, dblTotClienteNetoBo)
                        fgCat.SetData(1, 43, dblTotNetoBsp)
                    ' Other countries: net totals in columns 32 to 34.
                    Case Else
                        fgCat.SetData(1, 32, dblTotClienteNetoBsp)
                        fgCat.SetData(1, 33, dblTotClienteNetoBo)
                        fgCat.SetData(1, 34, dblTotNetoBsp)
                End Select
                ' Row 1 is styled with CustomStyle1 across every column, setting it apart from tag
                ' 2 rows.
                Dim cellStyleT As CellRange
                cellStyleT = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                cellStyleT.Style = fgCat.Styles("CustomStyle1")
                ' Column widths are fitted after the totals are written, so they account for the
                ' widest data and total values.
                fgCat.AutoSizeCols()
            Catch ex As Exception
                ' The message language follows intIdioma: 1 Spanish, 2 English, 3 Portuguese. Any
                ' other value shows nothing, but the connections are still closed below.
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'", "ERRO", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                ' Both connections are closed here because Exit Sub skips the normal closing after
                ' the Try block.
                If Not cnTemp Is Nothing Then cnTemp.Close()
                cn.Close()
                Exit Sub
            End Try
            ' Normal path: all three readers are already closed, so the connections can be closed.
            ' cnTemp is checked for Nothing because DbConn may return it.
            If Not cnTemp Is Nothing Then cnTemp.Close()
            cn.Close()
        End If

    End Sub

End Class

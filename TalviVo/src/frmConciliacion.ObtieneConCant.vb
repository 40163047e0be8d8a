' Fills the fgCat grid with BSP tickets whose conbsp_concil_num is 1 and shows them next to their
' back-office counterparts. It then appends BSP tickets that have no back-office row, and finally
' writes column totals into grid row 1. ObtieneConCant builds a four-part UNION ALL query that
' depends on the country (and, for Argentina, the currency), reads it row by row, filters by
' airline code and skips repeat rows of a ticket. Each kept row fills fixed column positions and
' adds to running sums, and the totals at the end follow the same column layout. While reading, it
' rewrites concil_cant values of 2 to 0 or 1 through a second connection, so the open reader on
' the first connection is left undisturbed.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html

Partial Public Class frmConciliacion

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and works only from form state: strPais, cmbMoneda.Text, IdConcil,
    ''' strIdConcil, strIata, dtPerFecIni, dtPerFecFin, strLA, cmbLA.Text, strProductKey and
    ''' intIdioma. ConfiguraConCant is called before the connection check, so whatever it does to
    ''' the grid happens even when DbConn returns Nothing and no query runs.
    ''' </summary>
    Private Sub ObtieneConCant()

        'Obtiene los boletos concil_cant = 1

        ConfiguraConCant()

        ' Carries both SELECT readers, one after the other. The readers must run in sequence
        ' because a connection can hold only one open SqlDataReader at a time, and the UPDATEs
        ' therefore go through dbConnAux instead.
        Dim dbConexion As SqlConnection

        ' Reused for every statement in the method: the big SELECT, each per-row UPDATE inside the
        ' first loop, then the second SELECT. The second SELECT rebuilds the text from an empty
        ' start, so the UPDATE text left over from the first loop never leaks into it.
        Dim strSQL As String
        ' Shared by both queries. It is closed after each loop, and that close must come before
        ' the next ExecuteReader on dbConexion.
        Dim myReader As SqlDataReader

        ' Decides whether the current reader row becomes a grid row. It is True for the first row
        ' of a ticket and for repeat rows of that ticket that carry conciliado 1. It is False for
        ' repeat rows carrying conciliado 2.
        Dim intBuscaiguales As Boolean

        ' Holds the last ticket number that passed the airline filter, compared as a Double. It
        ' starts at 0, so the first row with a nonzero ticket always counts as new. It is not
        ' reset between the two passes, so the repeat rule carries on from the matched rows into
        ' the BSP-only rows.
        Dim strBoletoAux As Double

        ' Running total of conbsp_comision over the rows actually added to the grid, written to
        ' row 1 column 23.
        Dim strComisionBSP As Double
        ' Running total of conbo_comision, written to row 1 column 24. It only grows in the first
        ' pass, because BSP-only rows have no back-office side.
        Dim strComisionBOAux As Double
        ' Sum of the commission difference cells (column 25), read back from the grid after each
        ' row is written. It ends up in row 1 column 25.
        Dim SumaComisiones As Double

        ' Total of conbsp_gto_anulacion, written to row 1 column 29.
        Dim strGtoAnulacionBSP As Double
        ' Total of conbo_otro_uno, the field the grid places in column 30 opposite the BSP
        ' cancellation charge. It is written to row 1 column 30.
        Dim strGtoAnulacionBO As Double
        ' Despite its name, this holds the sum of the column 31 difference cells (BSP charge minus
        ' the back-office value), not a back-office total.
        Dim SumaGtoAnulacionBO As Double

        ' Total of the BSP value shown in column 26: conbsp_otro_uno for COSTA RICA in the
        ' non-Colombia layout, otherwise conbsp_iva_comision.
        Dim strIvaComBSP As Double
        ' Back-office counterpart of the column 26 total. It follows the same COSTA RICA switch
        ' and lands in column 27.
        Dim strIvaComBO As Double
        ' Sum of the column 28 difference cells, read from the grid.
        Dim SumaIvaCom As Double

        ' Tax totals for columns 15 (BSP), 16 (back office) and 17 (difference). The difference
        ' total is read back from the grid.
        Dim SumaImpBSP As Double
        Dim SumaImpBO As Double
        Dim SumaImp As Double

        ' Totals of columns 18, 19 and 20, which hold contado + credito + impuestos per side and
        ' their difference. These are not the conbsp_neto or conbo_neto fields; those go to
        ' SumaNASBSP and SumaNASBO.
        Dim SumaNetoBSP As Double
        Dim SumaNetoBO As Double
        Dim SumaNeto As Double

        ' Sum of the neto difference column: column 43 in the COLOMBIA layout and column 34
        ' otherwise. It is written back to that same column in row 1.
        Dim SumaTCarBSP As Double

        ' Credit totals for columns 12, 13 and 14. The difference comes from the grid cell, not
        ' from the reader.
        Dim SumaCreditoBSP As Double
        Dim SumaCreditoBO As Double
        Dim SumaCredito As Double

        ' Cash totals for columns 9, 10 and 11. For BSP-only rows, column 11 holds the full BSP
        ' amount, so SumaContado grows by that amount.
        Dim SumaContadoBSP As Double
        Dim SumaContadoBO As Double
        Dim SumaContado As Double

        ' Used only in the COLOMBIA layout. The three pairs cover columns 32–34, 35–37 and 38–40.
        ' Each back-office field is shifted one step (otro_dos, otro_tres, otro_cuatro) against
        ' the BSP one (otro_uno, otro_dos, otro_tres).
        Dim SumaVarios1BSP As Double
        Dim SumaVarios2BSP As Double
        Dim SumaVarios3BSP As Double
        Dim SumaVarios1BO As Double
        Dim SumaVarios2BO As Double
        Dim SumaVarios3BO As Double
        Dim SumaVarios1 As Double
        Dim SumaVarios2 As Double
        Dim SumaVarios3 As Double

        ' Totals of the raw conbsp_neto and conbo_neto fields: columns 41 and 42 for COLOMBIA,
        ' columns 32 and 33 otherwise.
        Dim SumaNASBSP As Double
        Dim SumaNASBO As Double

        ' If DbConn returns Nothing, the method ends silently: no query runs, no message is shown
        ' and the grid keeps only what ConfiguraConCant left.
        dbConexion = DbConn()
        If Not dbConexion Is Nothing Then

            Dim dbConnAux As SqlConnection
            ' A second connection used only for the concil_cant UPDATEs issued while myReader is
            ' still open on dbConexion. A connection with an open reader cannot run another
            ' command unless multiple active result sets are enabled.
            dbConnAux = DbConn()

            ' Only ARGENTINA joins the per-ticket currency tables (c for BSP, d for back office).
            ' Every other country uses a plain two-table join, and COLOMBIA and COSTA RICA differ
            ' from the rest only later, in how grid columns are filled.
            Select Case strPais
                Case "ARGENTINA"
                    ' Only the texts PESOS and DOLARES build a query. They differ only in the
                    ' currency code compared in tables c and d: ARS and USD.
                    Select Case cmbMoneda.Text
                        Case "PESOS"
                            ' The first part of the union returns pairs where ticket, concil_num,
                            ' contado, credito and impuestos all match, tagged conciliado = 1. The
                            ' next three parts each return pairs where one of those three amounts
                            ' differs, tagged 2. Because of UNION ALL, a pair that differs in two
                            ' amounts comes back twice.
                            strSQL = "SELECT *, 1 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b , "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                            strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                            strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                            ' Since b.conbo_concil_num must equal a.conbsp_concil_num, fixing the
                            ' BSP side to 1 also fixes the back-office side to 1.
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            ' Each ticket must have a row in its side's additional-information
                            ' table with the selected currency. A ticket missing from either
                            ' table, or with another currency on either side, drops out of the
                            ' result.
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata ) AND "
                            strSQL = strSQL & "(c.moneda = 'ARS' AND d.moneda = 'ARS') AND "
                            ' Scope has three forms, checked in order. A nonzero IdConcil selects
                            ' one reconciliation and ties both sides to it. Otherwise a nonempty
                            ' strIdConcil gives an explicit id list. Otherwise the reconciliations
                            ' are those whose iata is in strIata, limited to the date period. The
                            ' same choice is repeated in every part of the union, so all parts
                            ' cover one scope.
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                ' strIdConcil is pasted into the IN list as text, so it must
                                ' already be a comma-separated list of ids, such as 12,15. In this
                                ' form and the next, a.concil_id and b.concil_id are not tied to
                                ' each other, so a pair may span two reconciliations within the
                                ' set.
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    ' strIata is also pasted as text inside IN(...). A pair
                                    ' qualifies when either side's emission date is in the period:
                                    ' the BSP date can fall outside it if the back-office date
                                    ' falls inside, and the reverse. The same date test is
                                    ' repeated for the b-side condition.
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            ' Pairs whose cash amounts differ, whatever their credit and tax
                            ' amounts. These rows are marked conciliado 2, which later turns off
                            ' the grid check, resets a concil_cant of 2 to 0, and paints the row
                            ' with CustomStyle2.
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_contado <> a.conbsp_contado AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'ARS' AND d.moneda = 'ARS') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            ' Pairs whose credit amounts differ. A pair that also differs in cash
                            ' already came back from the previous part, and the loop's repeat
                            ' check hides this second copy.
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_credito <> a.conbsp_credito AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'ARS' AND d.moneda = 'ARS') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            ' Pairs whose tax amounts differ. This closes the union; the ORDER BY
                            ' after it applies to the combined result.
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_impuestos <> a.conbsp_impuestos AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'ARS' AND d.moneda = 'ARS') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            ' Sorting by ticket first puts all rows of a ticket next to each
                            ' other, and the loop relies on this because it compares each row only
                            ' with the previous one. Within a ticket, rows follow concil_num and
                            ' then numfac in descending order. Nothing sorts conciliado 1 rows
                            ' ahead of conciliado 2 rows, so which row a ticket shows first
                            ' depends on numfac.
                            strSQL = strSQL & "ORDER BY "
                            strSQL = strSQL & "a.conbsp_boleto ASC, "
                            strSQL = strSQL & "b.conbo_concil_num DESC, "
                            strSQL = strSQL & "b.conbo_numfac DESC "
                        ' Same four-part union as PESOS, with USD in place of ARS in both currency
                        ' tables.
                        Case "DOLARES"
                            strSQL = "SELECT *, 1 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b , "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                            strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                            strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata ) AND "
                            strSQL = strSQL & "(c.moneda = 'USD' AND d.moneda = 'USD') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_contado <> a.conbsp_contado AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'USD' AND d.moneda = 'USD') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_credito <> a.conbsp_credito AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'USD' AND d.moneda = 'USD') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            strSQL = strSQL & "UNION ALL "
                            strSQL = strSQL & "SELECT *, 2 AS conciliado "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp a, "
                            strSQL = strSQL & "tsr_conciliacion_backoffice b, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp c, "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bo d "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                            strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                            strSQL = strSQL & "b.conbo_impuestos <> a.conbsp_impuestos AND "
                            strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                            strSQL = strSQL & "(a.conbsp_boleto = c.boleto_iata AND b.conbo_boleto = d.boleto_iata) AND "
                            strSQL = strSQL & "(c.moneda = 'USD' AND d.moneda = 'USD') AND "
                            If IdConcil <> 0 Then
                                strSQL = strSQL & "b.concil_id = a.concil_id AND "
                                strSQL = strSQL & "a.concil_id = @IdConcil "
                            Else
                                If Len(strIdConcil) > 0 Then
                                    strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                                Else
                                    strSQL = strSQL & "a.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    strSQL = strSQL & "b.concil_id IN ("
                                    strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                                End If
                            End If
                            strSQL = strSQL & "ORDER BY "
                            strSQL = strSQL & "a.conbsp_boleto ASC, "
                            strSQL = strSQL & "b.conbo_concil_num DESC, "
                            strSQL = strSQL & "b.conbo_numfac DESC "
                    End Select
                ' Same four-part union and scope rules for every country other than ARGENTINA,
                ' without any currency filter.
                Case Else
                    strSQL = "SELECT *, 1 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                    strSQL = strSQL & "b.conbo_contado = a.conbsp_contado AND "
                    strSQL = strSQL & "b.conbo_credito = a.conbsp_credito AND "
                    strSQL = strSQL & "b.conbo_impuestos = a.conbsp_impuestos AND "
                    strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                    If IdConcil <> 0 Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = @IdConcil "
                    Else
                        If Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                            strSQL = strSQL & "b.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                        End If
                    End If
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT *, 2 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                    strSQL = strSQL & "b.conbo_contado <> a.conbsp_contado AND "
                    strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                    If IdConcil <> 0 Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = @IdConcil "
                    Else
                        If Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                            strSQL = strSQL & "b.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                        End If
                    End If
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT *, 2 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                    strSQL = strSQL & "b.conbo_credito <> a.conbsp_credito AND "
                    strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                    If IdConcil <> 0 Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = @IdConcil "
                    Else
                        If Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                            strSQL = strSQL & "b.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                        End If
                    End If
                    strSQL = strSQL & "UNION ALL "
                    strSQL = strSQL & "SELECT *, 2 AS conciliado "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_conciliacion_bsp a, "
                    strSQL = strSQL & "tsr_conciliacion_backoffice b "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.conbo_boleto = a.conbsp_boleto AND "
                    strSQL = strSQL & "b.conbo_concil_num = a.conbsp_concil_num AND "
                    strSQL = strSQL & "b.conbo_impuestos <> a.conbsp_impuestos AND "
                    strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                    If IdConcil <> 0 Then
                        strSQL = strSQL & "b.concil_id = a.concil_id AND "
                        strSQL = strSQL & "a.concil_id = @IdConcil "
                    Else
                        If Len(strIdConcil) > 0 Then
                            strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                            strSQL = strSQL & "b.concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQL = strSQL & "a.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                            strSQL = strSQL & "b.concil_id IN ("
                            strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQL = strSQL & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            strSQL = strSQL & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "
                        End If
                    End If
                    strSQL = strSQL & "ORDER BY "
                    strSQL = strSQL & "a.conbsp_boleto ASC, "
                    strSQL = strSQL & "b.conbo_concil_num DESC, "
                    strSQL = strSQL & "b.conbo_numfac DESC "
            End Select

            ' All three parameters are added whatever scope form was built, even when the text
            ' does not reference them. The dates are passed as unseparated yyyyMMdd strings, which
            ' SQL Server reads the same way under any language or date-format setting when
            ' comparing them with the emission date columns.
            Dim myCommBoletos As New SqlCommand(strSQL, dbConexion)
            myCommBoletos.Parameters.AddWithValue("@IdConcil", IdConcil)
            myCommBoletos.Parameters.AddWithValue("@FecIni", Format(dtPerFecIni, "yyyyMMdd"))
            myCommBoletos.Parameters.AddWithValue("@FecFin", Format(dtPerFecFin, "yyyyMMdd"))

            Try

                ' Any exception from here to the end of the second loop goes to the Catch below.
                ' Rows already added, and UPDATEs already run, stay in place.
                myReader = myCommBoletos.ExecuteReader

                While myReader.Read

                    ' A row is used only if its BSP airline code equals strLA or the combo shows
                    ' TODAS. A rejected row does not touch strBoletoAux, so it has no effect on
                    ' the repeat check for the rows around it.
                    If myReader("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        ' Example: rows come back as ticket 5551 conciliado 2 (cash differs), 5551
                        ' conciliado 2 (credit differs), then 5552 conciliado 1. The first 5551
                        ' row is new and shown, the second is a repeat with conciliado 2 and is
                        ' skipped, and 5552 is new and shown.
                        If strBoletoAux <> CDbl(myReader.Item("conbsp_boleto")) Then
                            strBoletoAux = CDbl(myReader.Item("conbsp_boleto"))
                            intBuscaiguales = True
                        Else
                            ' A repeat row with conciliado 1 is still shown. A ticket that matches
                            ' several back-office rows can therefore fill several grid rows.
                            If CInt(myReader("conciliado")) = 2 Then
                                intBuscaiguales = False
                            Else
                                intBuscaiguales = True
                            End If
                        End If

                        If intBuscaiguales Then
                            ' Appends an empty row. Every SetData and GetData below addresses
                            ' Rows.Count - 1, the row just added.
                            fgCat.AddItem("")

                            fgCat.SetData(fgCat.Rows.Count - 1, 0, myReader("conbsp_boleto"))

                            ' A concil_cant of 2 is settled from the query result. For conciliado
                            ' 2, the check in column 1 is cleared and the stored value becomes 0.
                            ' For conciliado 1, the check is set and the value becomes 1. After
                            ' this, later loads no longer see 2 for that row.
                            If CInt(myReader("conbsp_concil_cant")) = 2 Then
                                If CInt(myReader("conciliado")) = 2 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                                    'Actualizar Base de Datos BSP
                                    strSQL = "UPDATE tsr_conciliacion_bsp "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbsp_concil_cant = 0 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbsp_id = @conbsp_id"
                                    ' A new command is built on dbConnAux for each row, and
                                    ' ExecuteScalar just runs the UPDATE; its result is ignored.
                                    ' Each UPDATE commits on its own with no transaction, so a
                                    ' later failure does not undo it. The row is keyed by
                                    ' concil_id and conbsp_id.
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbsp_id", myReader("conbsp_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                                    'Actualizar Base de Datos BSP
                                    strSQL = "UPDATE tsr_conciliacion_bsp "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbsp_concil_cant = 1 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbsp_id = @conbsp_id"
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbsp_id", myReader("conbsp_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                End If
                            Else
                                ' For any value other than 2, the check shows True only for 1; 0
                                ' and any other number give False. A NULL here makes CInt throw,
                                ' which sends control to the Catch.
                                If CInt(myReader("conbsp_concil_cant")) = 1 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                                End If
                            End If

                            ' The back-office ticket goes in column 2. In the first pass it equals
                            ' column 0 because the join requires equal tickets.
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, myReader("conbo_boleto"))

                            ' The same settle-on-load rule as for the BSP side, applied to
                            ' conbo_concil_cant and the check in column 3. The UPDATE is keyed by
                            ' concil_id and conbo_id.
                            If CInt(myReader("conbo_concil_cant")) = 2 Then
                                If CInt(myReader("conciliado")) = 2 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                                    'Actualizar Base de Datos BO
                                    strSQL = "UPDATE tsr_conciliacion_backoffice "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbo_concil_cant = 0 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbo_id = @conbo_id"
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbo_id", myReader("conbo_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 3, True)
                                    'Actualizar Base de Datos BO
                                    strSQL = "UPDATE tsr_conciliacion_backoffice "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbo_concil_cant = 1 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbo_id = @conbo_id"
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbo_id", myReader("conbo_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                End If
                            Else
                                If CInt(myReader("conbo_concil_cant")) = 1 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 3, True)
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                                End If
                            End If

                            ' Columns 4 to 8 hold both airline codes, both emission dates and the
                            ' BSP ticket type.
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, myReader("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 5, myReader("conbo_codigo"))
                            ' The dates are stored as dd/MM/yyyy text, so the grid holds strings
                            ' in columns 6 and 7, not date values.
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(myReader("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(myReader("conbo_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, myReader("conbsp_tipo_boleto"))

                            ' Each amount uses three adjacent columns: BSP, back office, then BSP
                            ' minus back office. For example, cash of 1000 on BSP and 950 in the
                            ' back office gives 50 in column 11; a negative result means the back
                            ' office is higher.
                            fgCat.SetData(fgCat.Rows.Count - 1, 9, myReader("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, myReader("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, myReader("conbsp_contado") - myReader("conbo_contado"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 12, myReader("conbsp_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, myReader("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, myReader("conbsp_credito") - myReader("conbo_credito"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 15, myReader("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, myReader("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, myReader("conbsp_impuestos") - myReader("conbo_impuestos"))

                            ' Per-side total of cash + credit + taxes, then their difference. For
                            ' example, BSP 1000 + 0 + 210 = 1210 and back office 950 + 0 + 210 =
                            ' 1160, giving 50 in column 20. These cells feed SumaNetoBSP,
                            ' SumaNetoBO and SumaNeto.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, myReader("conbsp_contado") + myReader("conbsp_credito") + myReader("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, myReader("conbo_contado") + myReader("conbo_credito") + myReader("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, (myReader("conbsp_contado") + myReader("conbsp_credito") + myReader("conbsp_impuestos")) _
                                                                 - (myReader("conbo_contado") + myReader("conbo_credito") + myReader("conbo_impuestos")))

                            ' Percentages are stored divided by 100, so a stored 6 appears as
                            ' 0.06. Columns 21 and 22 have no difference column and are not
                            ' totaled.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, myReader("conbsp_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, myReader("conbo_pct_comision") / 100)

                            fgCat.SetData(fgCat.Rows.Count - 1, 23, myReader("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, myReader("conbo_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, myReader("conbsp_comision") - myReader("conbo_comision"))

                            ' For COSTA RICA, columns 26 to 28 compare the otro_uno fields instead
                            ' of the iva_comision fields. The totals in the non-Colombia layout
                            ' follow the same switch.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, myReader("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, myReader("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, myReader("conbsp_otro_uno") - myReader("conbo_otro_uno"))
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, myReader("conbsp_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, myReader("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, myReader("conbsp_iva_comision") - myReader("conbo_iva_comision"))
                            End If

                            ' The BSP cancellation charge is set against conbo_otro_uno, and the
                            ' difference column uses that same pairing. The COLOMBIA layout then
                            ' starts its back-office extras from otro_dos, so conbo_otro_uno
                            ' appears only here.
                            fgCat.SetData(fgCat.Rows.Count - 1, 29, myReader("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, myReader("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, myReader("conbsp_gto_anulacion") - myReader("conbo_otro_uno"))

                            ' Everything from column 32 onward depends on the country. The first
                            ' layout below applies only to COLOMBIA, and the second covers every
                            ' other country, including ARGENTINA and COSTA RICA.
                            With fgCat
                                Select Case strPais
                                    Case "COLOMBIA"
                                        ' The three extra BSP charges (otro_uno, otro_dos,
                                        ' otro_tres) are paired with back-office otro_dos,
                                        ' otro_tres and otro_cuatro, each followed by its
                                        ' difference column.
                                        .SetData(.Rows.Count - 1, 32, myReader("conbsp_otro_uno"))
                                        .SetData(.Rows.Count - 1, 33, myReader("conbo_otro_dos"))
                                        .SetData(.Rows.Count - 1, 34, myReader("conbsp_otro_uno") - myReader("conbo_otro_dos"))

                                        .SetData(.Rows.Count - 1, 35, myReader("conbsp_otro_dos"))
                                        .SetData(.Rows.Count - 1, 36, myReader("conbo_otro_tres"))
                                        .SetData(.Rows.Count - 1, 37, myReader("conbsp_otro_dos") - myReader("conbo_otro_tres"))

                                        .SetData(.Rows.Count - 1, 38, myReader("conbsp_otro_tres"))
                                        .SetData(.Rows.Count - 1, 39, myReader("conbo_otro_cuatro"))
                                        .SetData(.Rows.Count - 1, 40, myReader("conbsp_otro_tres") - myReader("conbo_otro_cuatro"))

                                        ' Neto in the COLOMBIA layout uses columns 41 to 43.
                                        ' Tarjeta, estatus and domint pairs follow, with no
                                        ' difference columns.
                                        .SetData(.Rows.Count - 1, 41, myReader("conbsp_neto"))
                                        .SetData(.Rows.Count - 1, 42, myReader("conbo_neto"))
                                        .SetData(.Rows.Count - 1, 43, myReader("conbsp_neto") - myReader("conbo_neto"))

                                        .SetData(.Rows.Count - 1, 44, myReader("conbsp_tarjeta"))
                                        .SetData(.Rows.Count - 1, 45, myReader("conbo_tarjeta"))

                                        .SetData(.Rows.Count - 1, 46, myReader("conbsp_estatus"))
                                        .SetData(.Rows.Count - 1, 47, myReader("conbo_estatus"))

                                        .SetData(.Rows.Count - 1, 48, myReader("conbsp_domint"))
                                        .SetData(.Rows.Count - 1, 49, myReader("conbo_domint"))

                                        ' The ids in columns 50 to 52 are the same values that the
                                        ' concil_cant UPDATEs key on. Column 55 is left empty, and
                                        ' ruta goes in 56.
                                        .SetData(.Rows.Count - 1, 50, myReader("concil_id"))
                                        .SetData(.Rows.Count - 1, 51, myReader("conbsp_id")) 'columna 51
                                        .SetData(.Rows.Count - 1, 52, myReader("conbo_id"))

                                        .SetData(.Rows.Count - 1, 53, myReader("conbo_seriefac"))
                                        .SetData(.Rows.Count - 1, 54, myReader("conbo_numfac"))

                                        .SetData(.Rows.Count - 1, 56, myReader("conbo_ruta"))

                                        ' BSP and back-office totals add the reader values.
                                        ' Difference totals read back the cell just written, so
                                        ' moving a difference to another column also means
                                        ' changing the GetData index used here.
                                        SumaContadoBSP = SumaContadoBSP + CDbl(myReader("conbsp_contado"))
                                        SumaContadoBO = SumaContadoBO + CDbl(myReader("conbo_contado"))
                                        SumaContado = SumaContado + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                        SumaCreditoBSP = SumaCreditoBSP + CDbl(myReader("conbsp_credito"))
                                        SumaCreditoBO = SumaCreditoBO + CDbl(myReader("conbo_credito"))
                                        SumaCredito = SumaCredito + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                        SumaImpBSP = SumaImpBSP + CDbl(myReader("conbsp_impuestos"))
                                        SumaImpBO = SumaImpBO + CDbl(myReader("conbo_impuestos"))
                                        SumaImp = SumaImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                        ' These totals take columns 18 to 20, the cash + credit +
                                        ' tax sums. The raw neto fields are summed separately into
                                        ' SumaNASBSP and SumaNASBO.
                                        SumaNetoBSP = SumaNetoBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                        SumaNetoBO = SumaNetoBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                        SumaNeto = SumaNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                        strComisionBSP = strComisionBSP + CDbl(myReader("conbsp_comision"))
                                        strComisionBOAux = strComisionBOAux + CDbl(myReader("conbo_comision"))
                                        SumaComisiones = SumaComisiones + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                        ' In the COLOMBIA layout, the iva totals always use the
                                        ' iva_comision fields, which matches what columns 26 and
                                        ' 27 hold, because strPais here is never COSTA RICA.
                                        strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_iva_comision"))
                                        strIvaComBO = strIvaComBO + CDbl(myReader("conbo_iva_comision"))
                                        SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                        strGtoAnulacionBSP = strGtoAnulacionBSP + CDbl(myReader("conbsp_gto_anulacion"))
                                        strGtoAnulacionBO = strGtoAnulacionBO + CDbl(myReader("conbo_otro_uno"))
                                        SumaGtoAnulacionBO = SumaGtoAnulacionBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                        SumaVarios1BSP = SumaVarios1BSP + CDbl(myReader("conbsp_otro_uno"))
                                        SumaVarios1BO = SumaVarios1BO + CDbl(myReader("conbo_otro_dos"))
                                        SumaVarios1 = SumaVarios1 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                        SumaVarios2BSP = SumaVarios2BSP + CDbl(myReader("conbsp_otro_dos"))
                                        SumaVarios2BO = SumaVarios2BO + CDbl(myReader("conbo_otro_tres"))
                                        SumaVarios2 = SumaVarios2 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                        SumaVarios3BSP = SumaVarios3BSP + CDbl(myReader("conbsp_otro_tres"))
                                        SumaVarios3BO = SumaVarios3BO + CDbl(myReader("conbo_otro_cuatro"))
                                        SumaVarios3 = SumaVarios3 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                        ' SumaTCarBSP takes the neto difference from column 43,
                                        ' where this layout puts it.
                                        SumaNASBSP = SumaNASBSP + CDbl(myReader("conbsp_neto"))
                                        SumaNASBO = SumaNASBO + CDbl(myReader("conbo_neto"))
                                        SumaTCarBSP = SumaTCarBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                    ' The layout for every other country puts neto in 32 to 34,
                                    ' then tarjeta, estatus and domint pairs, the three ids in 41
                                    ' to 43, invoice series and number, ruta, and BSP
                                    ' observaciones in 47.
                                    Case Else

                                        .SetData(.Rows.Count - 1, 32, myReader("conbsp_neto"))
                                        .SetData(.Rows.Count - 1, 33, myReader("conbo_neto"))
                                        .SetData(.Rows.Count - 1, 34, myReader("conbsp_neto") - myReader("conbo_neto"))

                                        .SetData(.Rows.Count - 1, 35, myReader("conbsp_tarjeta"))
                                        .SetData(.Rows.Count - 1, 36, myReader("conbo_tarjeta"))

                                        .SetData(.Rows.Count - 1, 37, myReader("conbsp_estatus"))
                                        .SetData(.Rows.Count - 1, 38, myReader("conbo_estatus"))

                                        .SetData(.Rows.Count - 1, 39, myReader("conbsp_domint"))
                                        .SetData(.Rows.Count - 1, 40, myReader("conbo_domint"))

                                        .SetData(.Rows.Count - 1, 41, myReader("concil_id"))
                                        .SetData(.Rows.Count - 1, 42, myReader("conbsp_id"))
                                        .SetData(.Rows.Count - 1, 43, myReader("conbo_id"))

                                        .SetData(.Rows.Count - 1, 44, myReader("conbo_seriefac"))
                                        .SetData(.Rows.Count - 1, 45, myReader("conbo_numfac"))
                                        .SetData(.Rows.Count - 1, 46, myReader("conbo_ruta"))
                                        .SetData(.Rows.Count - 1, 47, myReader("conbsp_observaciones")) 'columna 47

                                        ' Columns 48 and 49 are filled only when strProductKey
                                        ' equals this exact value; for any other key they stay
                                        ' empty. For that key, the result set must contain
                                        ' iaic_agente and iaic_poliza, or the reader lookup throws
                                        ' and control goes to the Catch.
                                        Select Case strProductKey

                                            Case "QAWPYCBHMKSFEUGVYA"

                                                .SetData(.Rows.Count - 1, 48, myReader("iaic_agente"))
                                                .SetData(.Rows.Count - 1, 49, myReader("iaic_poliza"))

                                        End Select

                                        ' Same accumulation as the COLOMBIA branch, minus the
                                        ' three extra-charge groups, which this layout does not
                                        ' show.
                                        SumaContadoBSP = SumaContadoBSP + CDbl(myReader("conbsp_contado"))
                                        SumaContadoBO = SumaContadoBO + CDbl(myReader("conbo_contado"))
                                        SumaContado = SumaContado + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                        SumaCreditoBSP = SumaCreditoBSP + CDbl(myReader("conbsp_credito"))
                                        SumaCreditoBO = SumaCreditoBO + CDbl(myReader("conbo_credito"))
                                        SumaCredito = SumaCredito + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                        SumaImpBSP = SumaImpBSP + CDbl(myReader("conbsp_impuestos"))
                                        SumaImpBO = SumaImpBO + CDbl(myReader("conbo_impuestos"))
                                        SumaImp = SumaImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                        SumaNetoBSP = SumaNetoBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                        SumaNetoBO = SumaNetoBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                        SumaNeto = SumaNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                        strComisionBSP = strComisionBSP + CDbl(myReader("conbsp_comision"))
                                        strComisionBOAux = strComisionBOAux + CDbl(myReader("conbo_comision"))
                                        SumaComisiones = SumaComisiones + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                        ' The COSTA RICA switch here matches the one used for
                                        ' columns 26 and 27, so each total sums the same field its
                                        ' column shows.
                                        If strPais = "COSTA RICA" Then
                                            strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_otro_uno"))
                                            strIvaComBO = strIvaComBO + CDbl(myReader("conbo_otro_uno"))
                                            SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                        Else
                                            strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_iva_comision"))
                                            strIvaComBO = strIvaComBO + CDbl(myReader("conbo_iva_comision"))
                                            SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                        End If

                                        strGtoAnulacionBSP = strGtoAnulacionBSP + CDbl(myReader("conbsp_gto_anulacion"))
                                        strGtoAnulacionBO = strGtoAnulacionBO + CDbl(myReader("conbo_otro_uno"))
                                        SumaGtoAnulacionBO = SumaGtoAnulacionBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                        ' In this layout the neto difference is in column 34, so
                                        ' SumaTCarBSP reads that column instead of 43.
                                        SumaNASBSP = SumaNASBSP + CDbl(myReader("conbsp_neto"))
                                        SumaNASBO = SumaNASBO + CDbl(myReader("conbo_neto"))
                                        SumaTCarBSP = SumaTCarBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                End Select
                            End With

                            ' The whole row, from column 0 to the last column, gets CustomStyle2
                            ' when any one amount differs. Matched rows keep the grid's default
                            ' style.
                            If CInt(myReader("conciliado")) = 2 Then
                                Dim myGrupo As C1.Win.C1FlexGrid.CellRange

                                myGrupo = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)

                                myGrupo.Style = fgCat.Styles("CustomStyle2")
                            End If

                        End If

                    End If

                End While

                ' Must close before the second ExecuteReader on dbConexion, which cannot hold two
                ' open readers.
                myReader.Close()

                ' The second pass lists BSP tickets with concil_num 1 whose ticket number does not
                ' appear among the back-office tickets in the same scope. Each row is tagged
                ' conciliado 2, so each is shown as unmatched.
                Select Case strPais
                    Case "ARGENTINA"
                        Select Case cmbMoneda.Text
                            Case "PESOS"
                                'Obtiene los boletos que existen en el BSP y no en el BO
                                strSQL = "SELECT *, 2 AS conciliado "
                                strSQL = strSQL & "FROM "
                                ' ARGENTINA again restricts by currency through the
                                ' additional-information table. Here it uses alias b, which in
                                ' this query means that table and not the back-office table.
                                strSQL = strSQL & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                                strSQL = strSQL & "(a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS') AND "
                                ' The scope forms mirror the first query but filter only the BSP
                                ' side, and in the date form only the BSP emission date is
                                ' checked.
                                If IdConcil <> 0 Then
                                    strSQL = strSQL & "a.concil_id = @IdConcil AND "
                                Else
                                    If Len(strIdConcil) > 0 Then
                                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    Else
                                        strSQL = strSQL & "a.concil_id IN ("
                                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        strSQL = strSQL & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                    End If
                                End If
                                ' A BSP ticket is excluded as soon as its number appears in the
                                ' scoped back-office set (with the same currency, for ARGENTINA),
                                ' whatever its amounts or concil_num. So a ticket that matched
                                ' nothing in the first query because the amounts or concil_num
                                ' differed is still left out here.
                                strSQL = strSQL & "a.conbsp_boleto NOT IN ("
                                strSQL = strSQL & "SELECT "
                                strSQL = strSQL & "a.conbo_boleto "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "(a.conbo_boleto = b.boleto_iata) AND b.moneda = 'ARS' AND "
                                If IdConcil <> 0 Then
                                    strSQL = strSQL & "a.concil_id = @IdConcil) "
                                Else
                                    If Len(strIdConcil) > 0 Then
                                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")) "
                                    Else
                                        strSQL = strSQL & "a.concil_id IN ("
                                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        ' In the date form, the subquery limits back-office
                                        ' tickets by their own emission date. A back-office ticket
                                        ' dated outside the period therefore does not exclude its
                                        ' BSP twin.
                                        strSQL = strSQL & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"
                                    End If
                                End If
                            ' Same as PESOS, with USD in both the outer currency test and the
                            ' subquery.
                            Case "DOLARES"
                                'Obtiene los boletos que existen en el BSP y no en el BO
                                strSQL = "SELECT *, 2 AS conciliado "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                                strSQL = strSQL & "(a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD') AND "
                                If IdConcil <> 0 Then
                                    strSQL = strSQL & "a.concil_id = @IdConcil AND "
                                Else
                                    If Len(strIdConcil) > 0 Then
                                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                                    Else
                                        strSQL = strSQL & "a.concil_id IN ("
                                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        strSQL = strSQL & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                    End If
                                End If
                                strSQL = strSQL & "a.conbsp_boleto NOT IN ("
                                strSQL = strSQL & "SELECT "
                                strSQL = strSQL & "a.conbo_boleto "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "(a.conbo_boleto = b.boleto_iata) AND b.moneda = 'USD' AND "
                                If IdConcil <> 0 Then
                                    strSQL = strSQL & "a.concil_id = @IdConcil) "
                                Else
                                    If Len(strIdConcil) > 0 Then
                                        strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ")) "
                                    Else
                                        strSQL = strSQL & "a.concil_id IN ("
                                        strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        strSQL = strSQL & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"
                                    End If
                                End If
                        End Select
                    ' Every country other than ARGENTINA uses the same NOT IN test without
                    ' currency tables, and the subquery reads the back-office table without an
                    ' alias.
                    Case Else
                        'Obtiene los boletos que existen en el BSP y no en el BO
                        strSQL = "SELECT *, 2 AS conciliado "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp a "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "a.conbsp_concil_num = 1 AND "
                        If IdConcil <> 0 Then
                            strSQL = strSQL & "a.concil_id = @IdConcil AND "
                        Else
                            If Len(strIdConcil) > 0 Then
                                strSQL = strSQL & "a.concil_id IN (" & strIdConcil & ") AND "
                            Else
                                strSQL = strSQL & "a.concil_id IN ("
                                strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                strSQL = strSQL & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                            End If
                        End If
                        strSQL = strSQL & "a.conbsp_boleto NOT IN ("
                        strSQL = strSQL & "SELECT "
                        strSQL = strSQL & "conbo_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_backoffice "
                        strSQL = strSQL & "WHERE "
                        If IdConcil <> 0 Then
                            strSQL = strSQL & "concil_id = @IdConcil) "
                        Else
                            If Len(strIdConcil) > 0 Then
                                strSQL = strSQL & "concil_id IN (" & strIdConcil & ")) "
                            Else
                                strSQL = strSQL & "concil_id IN ("
                                strSQL = strSQL & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                strSQL = strSQL & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"
                            End If
                        End If
                End Select
                ' Same parameter set and date format as the first command. Unused parameters are
                ' harmless.
                Dim myCommBSPNoBO As New SqlCommand(strSQL, dbConexion)
                myCommBSPNoBO.Parameters.AddWithValue("@IdConcil", IdConcil)
                myCommBSPNoBO.Parameters.AddWithValue("@FecIni", Format(dtPerFecIni, "yyyyMMdd"))
                myCommBSPNoBO.Parameters.AddWithValue("@FecFin", Format(dtPerFecFin, "yyyyMMdd"))

                myReader = myCommBSPNoBO.ExecuteReader

                While myReader.Read

                    ' Same airline filter. strBoletoAux still holds the last ticket from the first
                    ' pass, so the repeat check continues across the two queries.
                    If myReader("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        ' Every row in this query has conciliado 2, so a second row with the same
                        ' ticket is always skipped. If the BSP table holds two rows for one
                        ' ticket, only the first is shown.
                        If strBoletoAux <> CDbl(myReader.Item("conbsp_boleto")) Then
                            strBoletoAux = CDbl(myReader.Item("conbsp_boleto"))
                            intBuscaiguales = True
                        Else
                            If CInt(myReader("conciliado")) = 2 Then
                                intBuscaiguales = False
                            Else
                                intBuscaiguales = True
                            End If
                        End If

                        If intBuscaiguales Then

                            fgCat.AddItem("")

                            fgCat.SetData(fgCat.Rows.Count - 1, 0, myReader("conbsp_boleto"))

                            ' With conciliado fixed at 2 in this query, a concil_cant of 2 is
                            ' always rewritten to 0 and the check in column 1 is cleared.
                            If CInt(myReader("conbsp_concil_cant")) = 2 Then
                                If CInt(myReader("conciliado")) = 2 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                                    'Actualizar Base de Datos BSP
                                    strSQL = "UPDATE tsr_conciliacion_bsp "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbsp_concil_cant = 0 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbsp_id = @conbsp_id"
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbsp_id", myReader("conbsp_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                                    'Actualizar Base de Datos BSP
                                    strSQL = "UPDATE tsr_conciliacion_bsp "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbsp_concil_cant = 1 "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = @concil_id AND "
                                    strSQL = strSQL & "conbsp_id = @conbsp_id"
                                    Dim myCommUpConcilCant As New SqlCommand(strSQL, dbConnAux)
                                    myCommUpConcilCant.Parameters.AddWithValue("@concil_id", myReader("concil_id"))
                                    myCommUpConcilCant.Parameters.AddWithValue("@conbsp_id", myReader("conbsp_id"))
                                    myCommUpConcilCant.ExecuteScalar()
                                End If
                            Else
                                If CInt(myReader("conbsp_concil_cant")) = 1 Then
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, True)
                                Else
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                                End If
                            End If

                            ' Only BSP cells are filled. Back-office columns (2, 3, 5, 7, 10, 13,
                            ' 16, 19 and so on) stay empty, and each difference column gets the
                            ' full BSP value because there is nothing to subtract.
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, myReader("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(myReader("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, myReader("conbsp_tipo_boleto"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 9, myReader("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, myReader("conbsp_contado"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 12, myReader("conbsp_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, myReader("conbsp_credito"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 15, myReader("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, myReader("conbsp_impuestos"))

                            ' For example, 1000 + 0 + 210 = 1210 goes into both column 18 and
                            ' difference column 20.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, myReader("conbsp_contado") + myReader("conbsp_credito") + myReader("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, myReader("conbsp_contado") + myReader("conbsp_credito") + myReader("conbsp_impuestos"))

                            ' There is no back-office percentage (column 22) or back-office
                            ' commission (column 24) for these rows.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, myReader("conbsp_pct_comision") / 100)

                            fgCat.SetData(fgCat.Rows.Count - 1, 23, myReader("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, myReader("conbsp_comision"))

                            ' The same COSTA RICA switch as the first pass, with no back-office
                            ' column 27.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, myReader("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, myReader("conbsp_otro_uno"))
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, myReader("conbsp_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, myReader("conbsp_iva_comision"))
                            End If

                            fgCat.SetData(fgCat.Rows.Count - 1, 29, myReader("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, myReader("conbsp_gto_anulacion"))

                            With fgCat
                                Select Case strPais
                                    Case "COLOMBIA"
                                        ' Subtracting 0 keeps the difference column numeric and
                                        ' equal to the BSP value. The back-office columns 33, 36,
                                        ' 39, 42, 45, 47, 49 and 52 stay empty.
                                        .SetData(.Rows.Count - 1, 32, myReader("conbsp_otro_uno"))
                                        .SetData(.Rows.Count - 1, 34, myReader("conbsp_otro_uno") - 0)

                                        .SetData(.Rows.Count - 1, 35, myReader("conbsp_otro_dos"))
                                        .SetData(.Rows.Count - 1, 37, myReader("conbsp_otro_dos") - 0)

                                        .SetData(.Rows.Count - 1, 38, myReader("conbsp_otro_tres"))
                                        .SetData(.Rows.Count - 1, 40, myReader("conbsp_otro_tres") - 0)

                                        .SetData(.Rows.Count - 1, 41, myReader("conbsp_neto"))
                                        .SetData(.Rows.Count - 1, 43, myReader("conbsp_neto") - 0)

                                        .SetData(.Rows.Count - 1, 44, myReader("conbsp_tarjeta"))

                                        .SetData(.Rows.Count - 1, 46, myReader("conbsp_estatus"))

                                        .SetData(.Rows.Count - 1, 48, myReader("conbsp_domint"))

                                        .SetData(.Rows.Count - 1, 50, myReader("concil_id"))
                                        .SetData(.Rows.Count - 1, 51, myReader("conbsp_id")) 'columna 51

                                        ' Only BSP totals and difference totals grow here. The
                                        ' back-office totals keep their first-pass values.
                                        SumaContadoBSP = SumaContadoBSP + CDbl(myReader("conbsp_contado"))
                                        SumaContado = SumaContado + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                        SumaCreditoBSP = SumaCreditoBSP + CDbl(myReader("conbsp_credito"))
                                        SumaCredito = SumaCredito + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                        SumaImpBSP = SumaImpBSP + CDbl(myReader("conbsp_impuestos"))
                                        SumaImp = SumaImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                        SumaNetoBSP = SumaNetoBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                        SumaNeto = SumaNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                        strComisionBSP = strComisionBSP + CDbl(myReader("conbsp_comision"))
                                        SumaComisiones = SumaComisiones + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                        strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_iva_comision"))
                                        SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                        strGtoAnulacionBSP = strGtoAnulacionBSP + CDbl(myReader("conbsp_gto_anulacion"))
                                        SumaGtoAnulacionBO = SumaGtoAnulacionBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                        SumaVarios1BSP = SumaVarios1BSP + CDbl(myReader("conbsp_otro_uno"))
                                        SumaVarios1 = SumaVarios1 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                        SumaVarios2BSP = SumaVarios2BSP + CDbl(myReader("conbsp_otro_dos"))
                                        SumaVarios2 = SumaVarios2 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                        SumaVarios3BSP = SumaVarios3BSP + CDbl(myReader("conbsp_otro_tres"))
                                        SumaVarios3 = SumaVarios3 + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                        SumaNASBSP = SumaNASBSP + CDbl(myReader("conbsp_neto"))
                                        SumaTCarBSP = SumaTCarBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                    ' In the non-Colombia layout, only the BSP-side cells 32, 34,
                                    ' 35, 37, 39, 41 and 42 are set. Invoice fields, ruta,
                                    ' observaciones and the product-key columns stay empty for
                                    ' BSP-only rows.
                                    Case Else
                                        .SetData(.Rows.Count - 1, 32, myReader("conbsp_neto"))
                                        .SetData(.Rows.Count - 1, 34, myReader("conbsp_neto") - 0)

                                        .SetData(.Rows.Count - 1, 35, myReader("conbsp_tarjeta"))

                                        .SetData(.Rows.Count - 1, 37, myReader("conbsp_estatus"))

                                        .SetData(.Rows.Count - 1, 39, myReader("conbsp_domint"))

                                        .SetData(.Rows.Count - 1, 41, myReader("concil_id"))
                                        .SetData(.Rows.Count - 1, 42, myReader("conbsp_id"))

                                        ' Accumulation mirrors the first pass's non-Colombia
                                        ' branch without the back-office sums. SumaTCarBSP again
                                        ' reads column 34.
                                        SumaContadoBSP = SumaContadoBSP + CDbl(myReader("conbsp_contado"))
                                        SumaContado = SumaContado + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                        SumaCreditoBSP = SumaCreditoBSP + CDbl(myReader("conbsp_credito"))
                                        SumaCredito = SumaCredito + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                        SumaImpBSP = SumaImpBSP + CDbl(myReader("conbsp_impuestos"))
                                        SumaImp = SumaImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                        SumaNetoBSP = SumaNetoBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                        SumaNeto = SumaNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                        strComisionBSP = strComisionBSP + CDbl(myReader("conbsp_comision"))
                                        SumaComisiones = SumaComisiones + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                        If strPais = "COSTA RICA" Then
                                            strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_otro_uno"))
                                            SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                        Else
                                            strIvaComBSP = strIvaComBSP + CDbl(myReader("conbsp_iva_comision"))
                                            SumaIvaCom = SumaIvaCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                        End If
                                        strGtoAnulacionBSP = strGtoAnulacionBSP + CDbl(myReader("conbsp_gto_anulacion"))
                                        SumaGtoAnulacionBO = SumaGtoAnulacionBO + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                        SumaNASBSP = SumaNASBSP + CDbl(myReader("conbsp_neto"))
                                        SumaTCarBSP = SumaTCarBSP + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                End Select

                            End With
                            ' This query sets conciliado to 2 on every row, so every BSP-only row
                            ' is painted with CustomStyle2.
                            If CInt(myReader("conciliado")) = 2 Then
                                Dim myGrupo As C1.Win.C1FlexGrid.CellRange

                                myGrupo = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)

                                myGrupo.Style = fgCat.Styles("CustomStyle2")
                            End If

                        End If

                    End If

                End While

                ' Closed before the totals are written. The totals cover every row that passed the
                ' filter and repeat check in both passes.
                myReader.Close()

                ' The totals go into row 1, so the grid must already have that row when this runs.
                ' Otherwise SetData throws and control goes to the Catch. Totals are placed on the
                ' same columns as the per-row values they sum.
                fgCat.SetData(1, 9, SumaContadoBSP)
                fgCat.SetData(1, 10, SumaContadoBO)
                fgCat.SetData(1, 11, SumaContado)

                fgCat.SetData(1, 12, SumaCreditoBSP)
                fgCat.SetData(1, 13, SumaCreditoBO)
                fgCat.SetData(1, 14, SumaCredito)

                fgCat.SetData(1, 15, SumaImpBSP)
                fgCat.SetData(1, 16, SumaImpBO)
                fgCat.SetData(1, 17, SumaImp)

                fgCat.SetData(1, 18, SumaNetoBSP)
                fgCat.SetData(1, 19, SumaNetoBO)
                fgCat.SetData(1, 20, SumaNeto)

                ' Commission totals fill columns 23 to 25. The percentage columns 21 and 22 get no
                ' total.
                fgCat.SetData(1, 23, strComisionBSP)
                fgCat.SetData(1, 24, strComisionBOAux)
                fgCat.SetData(1, 25, SumaComisiones)

                fgCat.SetData(1, 26, strIvaComBSP)
                fgCat.SetData(1, 27, strIvaComBO)
                fgCat.SetData(1, 28, SumaIvaCom)

                ' Column 31 receives the summed differences, in line with the per-row column 31.
                fgCat.SetData(1, 29, strGtoAnulacionBSP)
                fgCat.SetData(1, 30, strGtoAnulacionBO)
                fgCat.SetData(1, 31, SumaGtoAnulacionBO)
                ' The totals layout has to match the per-row layout chosen by the same strPais
                ' test. COLOMBIA adds the three extra-charge groups, and neto moves to 41 to 43.
                Select Case strPais
                    Case "COLOMBIA"

                        fgCat.SetData(1, 32, SumaVarios1BSP)
                        fgCat.SetData(1, 33, SumaVarios1BO)
                        fgCat.SetData(1, 34, SumaVarios1)

                        fgCat.SetData(1, 35, SumaVarios2BSP)
                        fgCat.SetData(1, 36, SumaVarios2BO)
                        fgCat.SetData(1, 37, SumaVarios2)

                        fgCat.SetData(1, 38, SumaVarios3BSP)
                        fgCat.SetData(1, 39, SumaVarios3BO)
                        fgCat.SetData(1, 40, SumaVarios3)

                        fgCat.SetData(1, 41, SumaNASBSP)
                        fgCat.SetData(1, 42, SumaNASBO)
                        fgCat.SetData(1, 43, SumaTCarBSP)

                    ' In every other country, neto totals go to 32 and 33, and the summed neto
                    ' difference goes to 34.
                    Case Else
                        fgCat.SetData(1, 32, SumaNASBSP)
                        fgCat.SetData(1, 33, SumaNASBO)
                        fgCat.SetData(1, 34, SumaTCarBSP)

                End Select

                Dim myGrupo2 As C1.Win.C1FlexGrid.CellRange

                ' Marks row 1, across all columns, as the totals row with CustomStyle1.
                myGrupo2 = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)

                myGrupo2.Style = fgCat.Styles("CustomStyle1")

                ' Runs last so column widths reflect the data rows and the totals just written.
                fgCat.AutoSizeCols()

            Catch ex As Exception

                ' The message language follows intIdioma: 1 Spanish, 2 English, 3 Portuguese. Any
                ' other value shows nothing, and the method still closes the connections and
                ' exits. On this path the totals row is not written and AutoSizeCols is skipped.
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                ' dbConexion needs no Nothing check here because the outer If already ensured it.
                ' dbConnAux comes from a separate DbConn call and is checked before closing.
                dbConexion.Close()
                If Not dbConnAux Is Nothing Then dbConnAux.Close()
                Exit Sub
            End Try

            ' The normal exit closes both connections.
            dbConexion.Close()
            If Not dbConnAux Is Nothing Then dbConnAux.Close()

        End If

    End Sub

End Class

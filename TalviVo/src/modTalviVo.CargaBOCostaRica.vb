' Sends ticket rows for reconciliation dblIdConcil to the InsertaBO stored procedure inside the
' caller's SQL Server transaction, reading them from a source chosen by intBO. With 0 it first
' copies fares from tsr_conciliacion_bsp onto boleto_informacion, then queries ticket records for
' one IATA code and date range and inserts one row per ticket number. With 18 it reads worksheet
' BO of an Excel workbook through the Jet OLE DB provider, works out which of two column layouts
' the sheet has, and looks up each ticket's airline code. A failure that stops the run shows a
' message in the language set by intIdioma and returns False.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.OleDb

Partial Module modTalviVo

    ''' <summary>
    ''' Returns True only when the chosen source was read to its end and every InsertaBO call
    ''' succeeded; a source with no rows still gives True with nothing inserted. The function never
    ''' commits or rolls back myTrans, so after a False result the rows already inserted are still
    ''' pending and the caller decides whether to keep them. strArchBO is read only by case 18 and
    ''' dtFecIni only by case 0. dtFecFin bounds the case 0 queries and is also the fallback
    ''' emission date for sheet rows with an empty date cell.
    ''' </summary>
    Public Function InfoBONetCOS(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, _
                                ByVal dtFecFin As Date, ByVal dblIdConcil As Double, _
                                ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, _
                                ByVal cnOtr As SqlClient.SqlConnection, _
                                ByVal myTrans As SqlClient.SqlTransaction, _
                                ByVal intBO As Integer) As Boolean

        Dim blnFecha As Boolean
        ' Set once the sheet layout has been decided in case 18. The IsDate test below therefore
        ' runs only on the first row whose column 2 holds a value, and its result holds for every
        ' later row of the sheet.
        Dim blnFin As Boolean = False
        ' Layout flag for case 18. True selects the first layout's column positions, which are
        ' used when column 1 of the deciding row is a date. Because it starts False, rows read
        ' before the layout is decided are handled with the second layout's positions.
        Dim blnTer As Boolean
        'Declaración de varables para busqueda en sistema PDV
        Dim objRs As SqlDataReader
        ' Shared reader variable. In case 0 it holds the main ticket query on cnPDV. In case 18 it
        ' holds the short airline-code lookups on cnOtr, and each of those readers is closed
        ' before the next lookup or insert runs on that connection.
        Dim cnPDV As SqlClient.SqlConnection
        ' Only 0 and 18 are handled. Any other value skips both branches, and the function returns
        ' its default of False without showing a message.
        Select Case intBO
            Case 0    'Base de datos SQL Server de Access
                ' Ticket number of the previous row, used so that rows repeating it are skipped.
                ' Starting at 0 means a ticket numbered 0 would also be treated as a repeat and
                ' skipped.
                Dim dblBoletoAnt As Double = 0
                Dim cmdCom As SqlClient.SqlCommand
                Dim cmdPDV As SqlClient.SqlCommand
                Dim dblContado As Double
                Dim dblCredito As Double
                Dim intBoleto As Integer
                Dim dblTotal As Double
                Dim strConsulta As String = ""

                ' Ticket data is read through the connection DbConn returns. When it returns
                ' Nothing the whole branch is skipped, and the function returns False with no
                ' message.
                cnPDV = DbConn()
                If Not cnPDV Is Nothing Then


                    ' Inserts run on the caller's connection and transaction, so they become
                    ' permanent only when the caller commits myTrans. This one command is reused
                    ' for every ticket, and its parameters are rebuilt each time.
                    cmdCom = New SqlClient.SqlCommand
                    cmdCom.Connection = cnOtr
                    cmdCom.Transaction = myTrans
                    cmdCom.CommandType = CommandType.StoredProcedure
                    cmdCom.CommandText = "InsertaBO"


                    ' The fare UPDATE and the ticket query go through cnPDV with no transaction.
                    ' The UPDATE is therefore not tied to myTrans, and its changes do not depend
                    ' on whether the caller later commits the inserts.
                    cmdPDV = New SqlClient.SqlCommand
                    cmdPDV.Connection = cnPDV

                    Dim strContadoTemp As String = ""
                    ' Counts the distinct ticket numbers processed so far and supplies @conbo_id.
                    ' Within one call the ids run 1, 2, 3 in ticket-number order.
                    Dim intBoletos As Integer = 0
                    Dim dblImporte As Double = 0
                    ' Declared outside the loop, so it carries over between tickets. A ticket
                    ' whose airline code is not 1 to 3 characters long reuses the previous
                    ' ticket's code, or this initial value if no earlier ticket set one.
                    Dim strCodigoLA As String = ""


                    'Construyo el Query que va a extraer la construcción del objeto
                    'de datos para almacenar la consulta de las formas de pago
                    strConsulta = "UPDATE boleto_informacion "
                    ' The UPDATE must run before the SELECT below, for two reasons. First, the
                    ' SELECT reads back the fares it copies from tsr_conciliacion_bsp onto each
                    ' boleto_informacion row with the same ticket number, and those fares choose
                    ' each ticket's net formula. Second, cmdPDV cannot run another statement once
                    ' its reader is open. Only BSP rows dated in the range are used, and tickets
                    ' with no matching BSP row keep the fares they already held.
                    strConsulta = strConsulta & "SET "
                    strConsulta = strConsulta & "bolinfo_tarifa_contado = a.conbsp_contado, "
                    strConsulta = strConsulta & "bolinfo_tarifa_credito = a.conbsp_credito "
                    strConsulta = strConsulta & "FROM "
                    strConsulta = strConsulta & "tsr_conciliacion_bsp a "
                    strConsulta = strConsulta & "WHERE "
                    strConsulta = strConsulta & "boleto_informacion.fv_numero = a.conbsp_boleto AND "
                    ' Dates are embedded as yyyyMMdd literals, a form SQL Server reads the same
                    ' way under any language or date-format setting. BETWEEN includes both of its
                    ' bounds.
                    strConsulta = strConsulta & "a.conbsp_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "'"

                    cmdPDV.CommandText = strConsulta

                    ' Any error from the UPDATE is ignored, and the run continues with the fares
                    ' already stored. A failure here shows no message and does not change the
                    ' return value.
                    Try
                        cmdPDV.ExecuteScalar()
                    Catch er As Exception
                    End Try


                    'Hago la conexión con la BD y me regreso el objeto RS
                    strConsulta = "SELECT "
                    ' First branch of the query, with one row per service line. It covers
                    ' documents whose type has tipdoc_tipo 2, joined to the ticket record by
                    ' fv_numero and to the provider for its BSP code. Several service lines for
                    ' one ticket yield several rows, which the loop reduces to one.
                    strConsulta = strConsulta & "b.fv_numero AS boleto, "
                    strConsulta = strConsulta & "c.prov_codigo_bsp AS la, "
                    strConsulta = strConsulta & "d.bolinfo_fecha_emision AS fechaemi, "
                    strConsulta = strConsulta & "b.docserv_tarifa_nacional AS tarifa, "
                    strConsulta = strConsulta & "b.docserv_monto_credito AS credito, "
                    ' Sums the service line's taxes of type 'OI'. ISNULL turns a line with no such
                    ' tax into 0, so the arithmetic in the loop never meets a null.
                    strConsulta = strConsulta & "ISNULL(("
                    strConsulta = strConsulta & "SELECT SUM(x.docimp_monto) "
                    strConsulta = strConsulta & "FROM "
                    strConsulta = strConsulta & "documento_impuesto x, "
                    strConsulta = strConsulta & "impuesto y "
                    strConsulta = strConsulta & "WHERE "
                    strConsulta = strConsulta & "x.imp_id = y.imp_id AND "
                    strConsulta = strConsulta & "x.suc_id = b.suc_id AND "
                    strConsulta = strConsulta & "x.tipdoc_id = b.tipdoc_id AND "
                    strConsulta = strConsulta & "x.doc_folio = b.doc_folio AND "
                    strConsulta = strConsulta & "x.docserv_id = b.docserv_id AND "
                    strConsulta = strConsulta & "y.tipimp_id = 'OI'"
                    strConsulta = strConsulta & "),0) AS impuestos, "
                    strConsulta = strConsulta & "(b.docserv_pctcom_agencia) AS pctcom, "
                    strConsulta = strConsulta & "b.docserv_comision_agencia AS comage, "
                    strConsulta = strConsulta & "b.docserv_pct_ivacom AS pctivacom, "
                    strConsulta = strConsulta & "b.docserv_ivacom AS ivacom, "
                    strConsulta = strConsulta & "a.tipdoc_id AS tipdoc, "
                    strConsulta = strConsulta & "e.tipdoc_nombre AS tipdocnom, "
                    strConsulta = strConsulta & "a.doc_folio AS folio, "
                    strConsulta = strConsulta & "d.bolinfo_estatus AS estatus, "
                    strConsulta = strConsulta & "b.docserv_concepto AS concepto, "
                    ' Concept text of one payment of the document, or an empty string when the
                    ' document has no payments. The loop stores it as @conbo_tarjeta, and it
                    ' zeroes all money columns when this text contains CONJUNTO.
                    strConsulta = strConsulta & "ISNULL(("
                    strConsulta = strConsulta & "SELECT TOP 1 "
                    strConsulta = strConsulta & "docfp_concepto "
                    strConsulta = strConsulta & "From "
                    strConsulta = strConsulta & "documento_forma_pago "
                    strConsulta = strConsulta & "Where "
                    strConsulta = strConsulta & "suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "doc_folio = a.doc_folio "
                    strConsulta = strConsulta & "), '') AS tc, "
                    strConsulta = strConsulta & "a.doc_iata AS iata, "
                    strConsulta = strConsulta & "b.docserv_concepto AS concepto, "
                    ' Counts and sums the document's payments in two groups of forma_pago.fp_tipo
                    ' values: 1, 3, 7 and 8, and 2, 4, 5 and 6. A payment whose type is in neither
                    ' list is counted in neither group. ISNULL gives 0 for a sum over no payments,
                    ' and COUNT already returns 0 in that case.
                    strConsulta = strConsulta & "("
                    strConsulta = strConsulta & "SELECT "
                    strConsulta = strConsulta & "COUNT(*) "
                    strConsulta = strConsulta & "From "
                    strConsulta = strConsulta & "documento_forma_pago, "
                    strConsulta = strConsulta & "forma_pago "
                    strConsulta = strConsulta & "Where "
                    strConsulta = strConsulta & "documento_forma_pago.suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strConsulta = strConsulta & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strConsulta = strConsulta & "forma_pago.fp_tipo IN(1,7,3,8) "
                    strConsulta = strConsulta & ") AS contadox, "
                    strConsulta = strConsulta & "ISNULL(("
                    strConsulta = strConsulta & "SELECT "
                    strConsulta = strConsulta & "SUM(docfp_monto) "
                    strConsulta = strConsulta & "From "
                    strConsulta = strConsulta & "documento_forma_pago, "
                    strConsulta = strConsulta & "forma_pago "
                    strConsulta = strConsulta & "Where "
                    strConsulta = strConsulta & "documento_forma_pago.suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strConsulta = strConsulta & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strConsulta = strConsulta & "forma_pago.fp_tipo IN(1,7,3,8) "
                    strConsulta = strConsulta & "), 0) AS montofpcont, "
                    strConsulta = strConsulta & "("
                    strConsulta = strConsulta & "SELECT "
                    strConsulta = strConsulta & "COUNT(*) "
                    strConsulta = strConsulta & "From "
                    strConsulta = strConsulta & "documento_forma_pago, "
                    strConsulta = strConsulta & "forma_pago "
                    strConsulta = strConsulta & "Where "
                    strConsulta = strConsulta & "documento_forma_pago.suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strConsulta = strConsulta & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strConsulta = strConsulta & "forma_pago.fp_tipo IN(2,4,5,6) "
                    strConsulta = strConsulta & ") AS creditox, "
                    strConsulta = strConsulta & "ISNULL(("
                    strConsulta = strConsulta & "SELECT "
                    strConsulta = strConsulta & "SUM(docfp_monto) "
                    strConsulta = strConsulta & "From "
                    strConsulta = strConsulta & "documento_forma_pago, "
                    strConsulta = strConsulta & "forma_pago "
                    strConsulta = strConsulta & "Where "
                    strConsulta = strConsulta & "documento_forma_pago.suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strConsulta = strConsulta & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strConsulta = strConsulta & "forma_pago.fp_tipo IN(2,4,5,6) "
                    strConsulta = strConsulta & "), 0) AS montofpcred, "
                    strConsulta = strConsulta & "b.docserv_intnal AS intnal, "
                    ' Fares copied by the UPDATE above. ISNULL makes a ticket with no BSP match
                    ' read as 0 and 0, which selects the no-fare formula in the loop.
                    strConsulta = strConsulta & "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
                    strConsulta = strConsulta & "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
                    ' Sum of the line's taxes of type 'IVA', read as conbotrouno. It is added into
                    ' the net amount and also sent on its own as @conbo_otro_uno.
                    strConsulta = strConsulta & "ISNULL(("
                    strConsulta = strConsulta & "SELECT SUM(x.docimp_monto) "
                    strConsulta = strConsulta & "FROM "
                    strConsulta = strConsulta & "documento_impuesto x, "
                    strConsulta = strConsulta & "impuesto y "
                    strConsulta = strConsulta & "WHERE "
                    strConsulta = strConsulta & "x.imp_id = y.imp_id AND "
                    strConsulta = strConsulta & "x.suc_id = b.suc_id AND "
                    strConsulta = strConsulta & "x.tipdoc_id = b.tipdoc_id AND "
                    strConsulta = strConsulta & "x.doc_folio = b.doc_folio AND "
                    strConsulta = strConsulta & "x.docserv_id = b.docserv_id AND "
                    strConsulta = strConsulta & "y.tipimp_id = 'IVA'"
                    strConsulta = strConsulta & "),0) AS conbotrouno "
                    strConsulta = strConsulta & "FROM "
                    strConsulta = strConsulta & "documento a, "
                    strConsulta = strConsulta & "documento_servicio b, "
                    strConsulta = strConsulta & "proveedor c, "
                    strConsulta = strConsulta & "boleto_informacion d, "
                    strConsulta = strConsulta & "tipo_documento e "
                    strConsulta = strConsulta & "WHERE "
                    strConsulta = strConsulta & "b.suc_id = a.suc_id AND "
                    strConsulta = strConsulta & "b.tipdoc_id = a.tipdoc_id AND "
                    strConsulta = strConsulta & "b.doc_folio = a.doc_folio AND "
                    strConsulta = strConsulta & "b.prov_id = c.prov_id AND "
                    strConsulta = strConsulta & "d.fv_numero = b.fv_numero AND "
                    strConsulta = strConsulta & "a.tipdoc_id = e.tipdoc_id AND "
                    ' Only document types with tipdoc_tipo 2 are taken. The status test that
                    ' follows keeps a pair only when the document and the ticket record agree,
                    ' both 0 or both 1, and drops mixed pairs.
                    strConsulta = strConsulta & "e.tipdoc_tipo = 2 AND "
                    strConsulta = strConsulta & "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
                    strConsulta = strConsulta & "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
                    ' Same date range as the UPDATE, but applied to the ticket record's own
                    ' emission date rather than the BSP row's date.
                    strConsulta = strConsulta & "d.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
                    strConsulta = strConsulta & "a.doc_iata = @iata AND "
                    ' Restricts the rows to providers whose type is flagged tiprov_bsp = 1, and to
                    ' documents with a positive folio.
                    strConsulta = strConsulta & "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1) AND "
                    strConsulta = strConsulta & "a.doc_folio > 0 "

                    'UNION CON BOLETOS QUE NO SE MANDARON A MANOPTIC, MANUALES
                    strConsulta = strConsulta & "UNION ALL "
                    ' Second branch: tickets in boleto_informacion that have status 0, fall within
                    ' a dotacion_boleto range for the same IATA code and date range, and appear in
                    ' no documento_servicio row. They carry zeros and empty strings in every
                    ' document column, so the loop stores them as CANCELADO with zero amounts. A
                    ' ticket that lies inside two ranges yields two rows, which the loop's repeat
                    ' check reduces to one.
                    strConsulta = strConsulta & "SELECT "
                    strConsulta = strConsulta & "a.fv_numero AS boleto, "
                    strConsulta = strConsulta & "'' AS la, "
                    strConsulta = strConsulta & "a.bolinfo_fecha_emision AS fechaemi, "
                    strConsulta = strConsulta & "0 AS tarifa, "
                    strConsulta = strConsulta & "0 AS credito, "
                    strConsulta = strConsulta & "0 impuestos, "
                    strConsulta = strConsulta & "0 AS pctcom, "
                    strConsulta = strConsulta & "0 AS comage, "
                    strConsulta = strConsulta & "0 AS pctivacom, "
                    strConsulta = strConsulta & "0 AS ivacom, "
                    strConsulta = strConsulta & "'' AS tipdoc, "
                    strConsulta = strConsulta & "'' AS tipdocnom, "
                    strConsulta = strConsulta & "0 AS folio, "
                    strConsulta = strConsulta & "a.bolinfo_estatus AS estatus, "
                    strConsulta = strConsulta & "'' AS concepto, "
                    strConsulta = strConsulta & "'' AS tc, "
                    strConsulta = strConsulta & "b.iata AS iata, "
                    strConsulta = strConsulta & "'' AS concepto, "
                    strConsulta = strConsulta & "0 AS contadox, "
                    strConsulta = strConsulta & "0 AS montofpcont, "
                    strConsulta = strConsulta & "0 AS creditox, "
                    strConsulta = strConsulta & "0 AS montofpcred, "
                    strConsulta = strConsulta & "'' AS intnal, "
                    ' UNION ALL matches columns by position and takes the column names from the
                    ' first branch. These two unnamed zeros therefore stand for
                    ' bolinfo_tarifa_contado and bolinfo_tarifa_credito. Any column added to
                    ' either SELECT needs a partner at the same position in the other.
                    strConsulta = strConsulta & "0, "
                    strConsulta = strConsulta & "0, "
                    strConsulta = strConsulta & "0 AS conbotrouno "
                    strConsulta = strConsulta & "FROM "
                    strConsulta = strConsulta & "boleto_informacion a,"
                    strConsulta = strConsulta & "dotacion_boleto b "
                    strConsulta = strConsulta & "WHERE"
                    strConsulta = strConsulta & "(a.fv_numero BETWEEN b.dotbol_numero_inicia AND b.dotbol_numero_termina AND "
                    strConsulta = strConsulta & "a.fv_numero NOT IN(SELECT fv_numero FROM documento_servicio)) AND "
                    strConsulta = strConsulta & "a.bolinfo_estatus = 0 AND "
                    strConsulta = strConsulta & "a.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
                    strConsulta = strConsulta & "b.iata = @iata "
                    ' ORDER BY applies to the whole UNION. Sorting by ticket number places all
                    ' rows of one ticket next to each other, and the loop's comparison with the
                    ' previous ticket relies on that to insert each ticket once.
                    strConsulta = strConsulta & "ORDER BY boleto "


                    ' One parameter serves the @iata references in both branches. The dates, by
                    ' contrast, are written into the query text.
                    cmdPDV.Parameters.AddWithValue("@iata", strIata)
                    cmdPDV.CommandText = strConsulta

                    ' The reader stays open on cnPDV for the whole loop. That is possible because
                    ' the inserts use cnOtr, a separate connection.
                    objRs = cmdPDV.ExecuteReader

                    Do While objRs.Read

                        ' Any error while reading or converting a row, for example CDate on an
                        ' empty emission date, is shown and ends the whole run, as insert errors
                        ' caught by the inner Try do.
                        Try
                            strContadoTemp = objRs.Item("boleto")
                            ' Only the first row of each ticket number is processed. Later rows
                            ' with the same number skip the insert and go on to the next Read.
                            If dblBoletoAnt <> CDbl(objRs.Item("boleto")) Then   'si el boleto acual es diferente al anterios, brinco
                                dblBoletoAnt = objRs.Item("boleto")
                                intBoletos = intBoletos + 1

                                ' Reset for each ticket, so a ticket that matches none of the four
                                ' cases below gets a net of 0 instead of the previous ticket's
                                ' amount. For example, a ticket with contado -5 and credito 0
                                ' matches none of them.
                                dblImporte = 0
                                ' Fares copied by the UPDATE. When both are zero or positive,
                                ' exactly one of the four cases that follow applies.
                                dblContado = objRs.Item("bolinfo_tarifa_contado")
                                dblCredito = objRs.Item("bolinfo_tarifa_credito")


                                ' Credit only: the fare is not added, and the net is just the
                                ' commission, passed through NormalizarCantidad and negated.
                                If dblCredito > 0 And dblContado = 0 Then
                                    dblImporte = NormalizarCantidad(objRs("comage"))
                                    dblImporte = dblImporte * (-1)
                                End If
                                If dblContado > 0 And dblCredito = 0 Then
                                    ' Cash only: cash fare plus 'OI' taxes plus 'IVA' tax minus
                                    ' commission, rounded to cents. For contado 100, impuestos
                                    ' 12.5, conbotrouno 13 and comage 10 this gives Round(100 +
                                    ' 25.5 - 10, 2) = 115.5. Here the raw column values are used,
                                    ' without NormalizarCantidad.
                                    dblImporte = Round(dblContado + (CDbl(objRs.Item("impuestos")) + CDbl(objRs.Item("conbotrouno"))) - CDbl(objRs.Item("comage")), 2)
                                End If
                                ' Both fares present: the same sum as the cash-only case, and the
                                ' credit fare is not added. Taxes and commission pass through
                                ' NormalizarCantidad, and rounding waits until @conbo_neto is
                                ' built.
                                If dblContado > 0 And dblCredito > 0 Then
                                    dblImporte = dblContado + (CDbl(NormalizarCantidad(objRs("impuestos"))) + CDbl(objRs("conbotrouno"))) - CDbl(NormalizarCantidad(objRs("comage")))
                                End If
                                ' No fares, which includes every ticket without a BSP match: the
                                ' net is 'OI' taxes plus 'IVA' tax minus commission.
                                If dblContado = 0 And dblCredito = 0 Then
                                    dblImporte = CDbl(NormalizarCantidad(objRs("impuestos"))) + CDbl(objRs("conbotrouno")) - CDbl(NormalizarCantidad(objRs("comage")))
                                End If

                                '********************INSERT DE INFORMACION DE BO*************************
                                cmdCom.Parameters.Clear()

                                ' Each ticket gets a new set of parameters after Parameters.Clear
                                ' has emptied the reused command. @concil_id ties every row of
                                ' this call to the same reconciliation.
                                Dim cmdParameter1 As New SqlClient.SqlParameter
                                cmdParameter1.ParameterName = "@concil_id"
                                cmdParameter1.Precision = 18
                                cmdParameter1.Scale = 0
                                cmdParameter1.DbType = DbType.Double
                                cmdParameter1.Value = dblIdConcil

                                Dim cmdParameter2 As New SqlClient.SqlParameter
                                cmdParameter2.ParameterName = "@conbo_id"
                                cmdParameter2.Precision = 18
                                cmdParameter2.Scale = 0
                                cmdParameter2.DbType = DbType.Double
                                cmdParameter2.Value = intBoletos

                                ' Left-pads the airline code to three characters, so 7 becomes 007
                                ' and 45 becomes 045. A code of any other length matches no case,
                                ' such as the empty code of the UNION's second branch. In that
                                ' case strCodigoLA keeps the previous ticket's code.
                                Select Case Len(Trim(objRs("la") & ""))
                                    Case 1
                                        strCodigoLA = "00" & Trim(objRs("la") & "")
                                    Case 2
                                        strCodigoLA = "0" & Trim(objRs("la") & "")
                                    Case 3
                                        strCodigoLA = Trim(objRs("la") & "")
                                End Select

                                Dim cmdParameter15 As New SqlClient.SqlParameter
                                cmdParameter15.ParameterName = "@conbo_codigo"
                                cmdParameter15.Size = 50
                                cmdParameter15.SqlDbType = SqlDbType.NVarChar
                                cmdParameter15.Value = strCodigoLA

                                Dim cmdParameter3 As New SqlClient.SqlParameter
                                cmdParameter3.ParameterName = "@conbo_boleto"
                                cmdParameter3.Precision = 18
                                cmdParameter3.Scale = 0
                                cmdParameter3.DbType = DbType.Double
                                ' The ticket number is trimmed and converted again here. This is
                                ' the same value already compared against dblBoletoAnt.
                                cmdParameter3.Value = CDbl(Trim(objRs("boleto")))

                                Dim cmdParameter4 As New SqlClient.SqlParameter
                                cmdParameter4.ParameterName = "@conbo_fecha_emision"
                                cmdParameter4.SqlDbType = SqlDbType.DateTime
                                cmdParameter4.Value = CDate(objRs("fechaemi"))

                                Dim cmdParameter5 As New SqlClient.SqlParameter
                                cmdParameter5.ParameterName = "@conbo_credito"
                                cmdParameter5.Precision = 18
                                cmdParameter5.Scale = 2
                                cmdParameter5.DbType = DbType.Double
                                ' Money columns are sent only for an active ticket (estatus 1)
                                ' whose payment concept lacks the text CONJUNTO. Every other
                                ' ticket gets 0 in eight fields: credit, cash, taxes, commission
                                ' percentage, commission, IVA on commission, otro_uno and net.
                                ' That includes every row of the second branch, since those rows
                                ' have estatus 0. The same test is repeated for each of those
                                ' parameters, so a change must be made in all eight.
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    cmdParameter5.Value = Round(dblCredito, 2)
                                Else
                                    cmdParameter5.Value = 0
                                End If

                                Dim cmdParameter6 As New SqlClient.SqlParameter
                                cmdParameter6.ParameterName = "@conbo_contado"
                                cmdParameter6.Precision = 18
                                cmdParameter6.Scale = 2
                                cmdParameter6.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    cmdParameter6.Value = Round(dblContado, 2)
                                Else
                                    cmdParameter6.Value = 0
                                End If

                                Dim cmdParameter7 As New SqlClient.SqlParameter
                                cmdParameter7.ParameterName = "@conbo_impuestos"
                                cmdParameter7.Precision = 18
                                cmdParameter7.Scale = 2
                                cmdParameter7.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    ' The taxes sent here are the 'OI' sum only. The 'IVA' sum
                                    ' goes separately in @conbo_otro_uno.
                                    cmdParameter7.Value = Round(CDbl(NormalizarCantidad(objRs("impuestos"))), 2)
                                Else
                                    cmdParameter7.Value = 0
                                End If

                                Dim cmdParameter12 As New SqlClient.SqlParameter
                                cmdParameter12.ParameterName = "@conbo_pct_comision"
                                cmdParameter12.Precision = 18
                                cmdParameter12.Scale = 2
                                cmdParameter12.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    cmdParameter12.Value = Round(CDbl(NormalizarCantidad(objRs("pctcom"))), 2)
                                Else
                                    cmdParameter12.Value = 0
                                End If

                                Dim cmdParameter8 As New SqlClient.SqlParameter
                                cmdParameter8.ParameterName = "@conbo_comision"
                                cmdParameter8.Precision = 18
                                cmdParameter8.Scale = 2
                                cmdParameter8.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then

                                    cmdParameter8.Value = Round(CDbl(NormalizarCantidad(objRs("comage"))), 2)
                                Else
                                    cmdParameter8.Value = 0
                                End If

                                Dim cmdParameter19 As New SqlClient.SqlParameter
                                cmdParameter19.ParameterName = "@conbo_iva_comision"
                                cmdParameter19.Precision = 18
                                cmdParameter19.Scale = 2
                                cmdParameter19.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    cmdParameter19.Value = Round(CDbl(NormalizarCantidad(objRs("ivacom"))), 2)
                                Else
                                    cmdParameter19.Value = 0
                                End If


                                Dim cmdParameter9 As New SqlClient.SqlParameter
                                cmdParameter9.ParameterName = "@conbo_otro_uno"
                                cmdParameter9.Precision = 18
                                cmdParameter9.Scale = 2
                                cmdParameter9.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    ' Unlike the neighbouring amounts, this value is neither
                                    ' rounded nor passed through NormalizarCantidad.
                                    cmdParameter9.Value = CDbl(objRs("conbotrouno"))
                                Else
                                    cmdParameter9.Value = 0
                                End If

                                Dim cmdParameter10 As New SqlClient.SqlParameter
                                cmdParameter10.ParameterName = "@conbo_otro_dos"
                                cmdParameter10.Precision = 18
                                cmdParameter10.Scale = 2
                                cmdParameter10.DbType = DbType.Double
                                ' @conbo_otro_dos and @conbo_otro_tres are always 0 in this
                                ' branch.
                                cmdParameter10.Value = 0

                                Dim cmdParameter11 As New SqlClient.SqlParameter
                                cmdParameter11.ParameterName = "@conbo_otro_tres"
                                cmdParameter11.Precision = 18
                                cmdParameter11.Scale = 2
                                cmdParameter11.DbType = DbType.Double
                                cmdParameter11.Value = 0

                                Dim cmdParameter17 As New SqlClient.SqlParameter
                                cmdParameter17.ParameterName = "@conbo_neto"
                                cmdParameter17.Precision = 18
                                cmdParameter17.Scale = 2
                                cmdParameter17.DbType = DbType.Double
                                If CInt(objRs("estatus")) = 1 And InStr(1, objRs("tc"), "CONJUNTO") = 0 Then
                                    ' Net amount from the four-case calculation above, rounded to
                                    ' two decimals. Round here comes from the imported System.Math
                                    ' and rounds halves to even, the same as the
                                    ' MidpointRounding.ToEven calls in case 18.
                                    cmdParameter17.Value = Round(CDbl(NormalizarCantidad(dblImporte)), 2)
                                Else
                                    cmdParameter17.Value = 0
                                End If

                                Dim cmdParameter16 As New SqlClient.SqlParameter
                                cmdParameter16.ParameterName = "@conbo_tarjeta"
                                cmdParameter16.Size = 100
                                cmdParameter16.SqlDbType = SqlDbType.NVarChar
                                ' Sent for every ticket, including those whose amounts were
                                ' zeroed. The concept that caused the zeroing therefore still
                                ' appears in the stored row.
                                cmdParameter16.Value = objRs("tc") & ""

                                Dim cmdParameter13 As New SqlClient.SqlParameter
                                cmdParameter13.ParameterName = "@conbo_estatus"
                                cmdParameter13.Size = 50
                                cmdParameter13.SqlDbType = SqlDbType.NVarChar
                                ' Only estatus 1 counts as active; 0 and any other value become
                                ' CANCELADO. CInt throws on a null status, which ends the run
                                ' through the Catch.
                                If CInt(objRs("estatus")) = 1 Then
                                    cmdParameter13.Value = "ACTIVO"
                                Else
                                    cmdParameter13.Value = "CANCELADO"
                                End If

                                Dim cmdParameter23 As New SqlClient.SqlParameter
                                cmdParameter23.ParameterName = "@conbo_domint"
                                cmdParameter23.Size = 50
                                cmdParameter23.SqlDbType = SqlDbType.NVarChar
                                ' Only an intnal of N, after trimming, counts as domestic. A null
                                ' or empty value becomes INTERNACIONAL, as in every row of the
                                ' second branch.
                                If Trim(objRs("intnal") & "") = "N" Then
                                    cmdParameter23.Value = "DOMESTICO"
                                Else
                                    cmdParameter23.Value = "INTERNACIONAL"
                                End If


                                Dim cmdParameter24 As New SqlClient.SqlParameter
                                cmdParameter24.ParameterName = "@conbo_seriefac"
                                cmdParameter24.Size = 50
                                cmdParameter24.SqlDbType = SqlDbType.NVarChar
                                ' The document type name is sent as read, without trimming. It is
                                ' an empty string for rows of the second branch.
                                cmdParameter24.Value = objRs("tipdocnom")



                                Dim cmdParameter18 As New SqlClient.SqlParameter
                                cmdParameter18.ParameterName = "@conbo_numfac"
                                cmdParameter18.Precision = 18
                                cmdParameter18.Scale = 0
                                cmdParameter18.DbType = DbType.Double
                                If Not IsDBNull(objRs(20)) Then
                                    cmdParameter18.Value = CDbl(objRs("folio"))
                                Else
                                    cmdParameter18.Value = 0
                                End If

                                Dim cmdParameter14 As New SqlClient.SqlParameter
                                cmdParameter14.ParameterName = "@conbo_marcar"
                                cmdParameter14.Precision = 18
                                cmdParameter14.Scale = 2
                                cmdParameter14.DbType = DbType.Double
                                cmdParameter14.Value = 0

                                Dim cmdParameter21 As New SqlClient.SqlParameter
                                cmdParameter21.ParameterName = "@conbo_observaciones"
                                cmdParameter21.Size = 255
                                cmdParameter21.SqlDbType = SqlDbType.NVarChar
                                cmdParameter21.Value = ""

                                Dim cmdParameter25 As New SqlClient.SqlParameter
                                cmdParameter25.ParameterName = "@conbo_concil_num"
                                cmdParameter25.Precision = 18
                                cmdParameter25.Scale = 2
                                cmdParameter25.DbType = DbType.Double
                                cmdParameter25.Value = 2

                                Dim cmdParameter26 As New SqlClient.SqlParameter
                                cmdParameter26.ParameterName = "@conbo_concil_cant"
                                cmdParameter26.Precision = 18
                                cmdParameter26.Scale = 2
                                cmdParameter26.DbType = DbType.Double
                                cmdParameter26.Value = 2


                                Dim cmdParameter20 As New SqlClient.SqlParameter
                                cmdParameter20.ParameterName = "@conbo_boleto_iwpro"
                                cmdParameter20.Size = 50
                                cmdParameter20.SqlDbType = SqlDbType.NVarChar
                                cmdParameter20.Value = ""

                                Dim cmdParameter22 As New SqlClient.SqlParameter
                                cmdParameter22.ParameterName = "@conbo_ruta"
                                cmdParameter22.Size = 255
                                cmdParameter22.SqlDbType = SqlDbType.NVarChar
                                ' The service line's concept text, trimmed, fills @conbo_ruta. It
                                ' is empty for rows of the second branch.
                                cmdParameter22.Value = Trim(objRs("concepto") & "")

                                '***********************************************
                                cmdCom.Parameters.Add(cmdParameter1)
                                ' The parameters are added in an order that differs both from
                                ' their declarations and from case 18. For a stored procedure,
                                ' SqlClient matches parameters by name, so the order does not
                                ' matter. Every name, however, must be a parameter that InsertaBO
                                ' declares.
                                cmdCom.Parameters.Add(cmdParameter2)
                                cmdCom.Parameters.Add(cmdParameter15)
                                cmdCom.Parameters.Add(cmdParameter3)
                                cmdCom.Parameters.Add(cmdParameter4)
                                cmdCom.Parameters.Add(cmdParameter6)
                                cmdCom.Parameters.Add(cmdParameter5)
                                cmdCom.Parameters.Add(cmdParameter7)
                                cmdCom.Parameters.Add(cmdParameter12)
                                cmdCom.Parameters.Add(cmdParameter8)
                                cmdCom.Parameters.Add(cmdParameter19)
                                cmdCom.Parameters.Add(cmdParameter9)
                                cmdCom.Parameters.Add(cmdParameter10)
                                cmdCom.Parameters.Add(cmdParameter11)
                                cmdCom.Parameters.Add(cmdParameter17)
                                cmdCom.Parameters.Add(cmdParameter16)
                                cmdCom.Parameters.Add(cmdParameter13)
                                cmdCom.Parameters.Add(cmdParameter23)
                                cmdCom.Parameters.Add(cmdParameter14)
                                cmdCom.Parameters.Add(cmdParameter21)
                                cmdCom.Parameters.Add(cmdParameter25)
                                cmdCom.Parameters.Add(cmdParameter26)
                                cmdCom.Parameters.Add(cmdParameter24)
                                cmdCom.Parameters.Add(cmdParameter18)
                                cmdCom.Parameters.Add(cmdParameter20)
                                cmdCom.Parameters.Add(cmdParameter22)


                                Try
                                    ' ExecuteScalar is used only to run the procedure; its result
                                    ' is not read.
                                    cmdCom.ExecuteScalar()
                                Catch ex As Exception
                                    ' An insert failure closes cnPDV and shows the error in
                                    ' Spanish, English or Portuguese according to intIdioma; any
                                    ' other value shows nothing. It then returns False, leaving
                                    ' the rows already inserted pending in myTrans.
                                    cnPDV.Close()
                                    Select Case intIdioma
                                        Case 1 'Español
                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 2 'Inglés
                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 3 'Portugués
                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Select

                                    InfoBONetCOS = False
                                    Exit Function
                                End Try
                                '******************************************************************************
                            End If
                        Catch ex As Exception
                            cnPDV.Close()
                            Select Case intIdioma
                                Case 1 'Español
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2 'Inglés
                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3 'Portugués
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select

                            InfoBONetCOS = False
                            Exit Function
                        End Try
                    Loop
                    ' Reached only when every row was read without an error. The True result also
                    ' covers a query that returned no rows.
                    objRs.Close()
                    cnPDV.Close()
                    InfoBONetCOS = True
                End If

            Case 18   'Bases de datos de Manoptic
                ' Opens the workbook named by strArchBO with the Jet OLE DB provider. HDR=YES
                ' takes the first sheet row as column names, which lets the query refer to Ticket.
                ' IMEX=1 makes the driver read columns of mixed content as text, and the
                ' late-bound conversions below turn that text into numbers, dates and Booleans.
                Dim conBase As New OleDbConnection()
                conBase.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                                            strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                ' The outer Catch covers opening the file and every error the inner Try blocks do
                ' not handle. One example is a cell that cannot be converted to a number, date or
                ' Boolean.
                Try
                    conBase.Open()
                    If Not conBase Is Nothing Then


                        Dim strConsulta As String
                        Dim objRsBO As OleDbDataReader

                        Dim cmdAux As OleDbCommand
                        cmdAux = New OleDbCommand

                        cmdAux.Connection = conBase


                        ' Insert command on the caller's connection and transaction. Its command
                        ' type and text are set again for every row.
                        Dim cmdCom As SqlClient.SqlCommand
                        cmdCom = New SqlClient.SqlCommand
                        cmdCom.Connection = cnOtr
                        cmdCom.Transaction = myTrans

                        ' Lookup command for airline codes. It must carry myTrans because
                        ' SqlClient will not run a command without the transaction on a connection
                        ' that has one pending. Each reader it opens is closed before the next
                        ' query or insert, because without MARS the connection serves only one
                        ' open reader at a time.
                        Dim cmdCom2 As SqlClient.SqlCommand
                        cmdCom2 = New SqlClient.SqlCommand
                        cmdCom2.Connection = cnOtr
                        cmdCom2.Transaction = myTrans

                        ' Counts every sheet row read, including rows later skipped for a
                        ' non-numeric ticket, and supplies @conbo_id. The ids sent can therefore
                        ' have gaps.
                        Dim intBoletos As Integer = 0
                        Dim dblBoleto As Double = 0
                        Dim strTipoDoc As String = ""
                        Dim strTarjeta As String = ""
                        Dim dblContado As Double = 0
                        Dim dblCredito As Double = 0
                        Dim strLA As String = ""
                        Dim strNumFac As Double = 0
                        Dim dblImpuestos As Double = 0
                        Dim dblComisión As Double = 0
                        Dim dblPctComision As Double = 0
                        Dim dblTarifaNeto As Double = 0
                        Dim strEstatus As String = ""
                        Dim dtFechaEmi As Date

                        ' Reads every column of worksheet BO, so the code below addresses cells by
                        ' position and depends on the sheet's column order. Rows whose Ticket cell
                        ' is null are left out. Rows that pass this filter can still be skipped
                        ' below when their ticket cell is not numeric.
                        strConsulta = "SELECT *"
                        strConsulta = strConsulta & "FROM [BO$] WHERE Ticket <> null OR Ticket <> '' " & _
                                                        "Or Ticket IS NOT NULL "

                        cmdAux.CommandText = strConsulta
                        objRsBO = cmdAux.ExecuteReader()
                        While objRsBO.Read()
                            intBoletos = intBoletos + 1

                            ' Every value is reset for each row, so an empty cell on this row does
                            ' not inherit the previous row's value.
                            dblBoleto = 0
                            strTipoDoc = ""
                            strTarjeta = ""
                            dblContado = 0
                            dblCredito = 0
                            strLA = ""
                            strNumFac = 0
                            dblImpuestos = 0
                            dblComisión = 0
                            dblPctComision = 0
                            dblTarifaNeto = 0
                            strEstatus = ""
                            ' The layout is decided once, on the first row with a value in column
                            ' 2. A date in column 1 selects the first layout, and anything else
                            ' selects the second. Later rows keep that choice even if their own
                            ' cells would test differently.
                            If Not IsDBNull(objRsBO(2)) And Not blnFin Then
                                If IsDate(objRsBO(1)) Then
                                    blnTer = True
                                    blnFin = True
                                Else
                                    blnTer = False
                                    blnFin = True
                                End If
                            End If
                            ' First layout column positions: ticket 9, emission date 1, airline
                            ' name 19, cancel flag 2, document type 36, invoice 40, payment type
                            ' 53, card 54, taxes 16, cash 17, credit 18, commission percentage 21,
                            ' commission 22 and net fare 34.
                            If blnTer Then
                                ' Rows whose ticket cell is not numeric are skipped without an
                                ' insert, although they have already advanced intBoletos.
                                If IsNumeric(Trim(objRsBO(9) & "")) Then
                                    dblBoleto = objRsBO(9)

                                    ' An empty date cell falls back to dtFecFin, the end of the
                                    ' requested range.
                                    If Not IsDBNull(objRsBO(1)) Then
                                        dtFechaEmi = objRsBO(1)
                                    Else
                                        dtFechaEmi = dtFecFin
                                    End If


                                    ' Airline name from the sheet. It stays empty when the cell is
                                    ' null, and it serves only as the search text below; it is
                                    ' never stored.
                                    If Not IsDBNull(objRsBO(19)) Then
                                        strLA = Trim(objRsBO(19) & "")
                                    End If
                                    ' Finds a BSP code whose description contains the airline name
                                    ' anywhere, passing the name as a parameter. With several
                                    ' matches, the first row the server returns is used. An empty
                                    ' name gives the pattern '%%', which matches every non-null
                                    ' description.
                                    strConsulta = "SELECT codbsp_codigo, codbsp_clave_la, codbsp_descripcion "
                                    strConsulta = strConsulta & "FROM "
                                    strConsulta = strConsulta & "tsr_codigo_bsp "
                                    strConsulta = strConsulta & "WHERE "
                                    strConsulta = strConsulta & "codbsp_descripcion "
                                    strConsulta = strConsulta & "LIKE "
                                    strConsulta = strConsulta & "'%' + @la + '%'"

                                    cmdCom2.CommandText = strConsulta
                                    cmdCom2.Parameters.Clear()
                                    cmdCom2.Parameters.AddWithValue("@la", strLA)
                                    Try
                                        objRs = cmdCom2.ExecuteReader
                                        ' No description matched, so the code falls back to the
                                        ' one stored in tsr_conciliacion_bsp for this
                                        ' reconciliation and ticket number. The first reader is
                                        ' closed before the second query because the connection
                                        ' allows only one open reader.
                                        If Not objRs.Read Then
                                            objRs.Close()
                                            strConsulta = "SELECT conbsp_codigo, conbsp_boleto "
                                            strConsulta = strConsulta & "FROM "
                                            strConsulta = strConsulta & "tsr_conciliacion_bsp "
                                            strConsulta = strConsulta & "WHERE "
                                            strConsulta = strConsulta & "concil_id = " & dblIdConcil & " AND "
                                            strConsulta = strConsulta & "conbsp_boleto = " & dblBoleto
                                            cmdCom2.CommandText = strConsulta
                                            Try
                                                objRs = cmdCom2.ExecuteReader
                                                If Not objRs.Read Then
                                                    ' Neither table knows the ticket, so the insert gets
                                                    ' the fixed code 000.
                                                    strLA = "000"
                                                Else
                                                    strLA = objRs("conbsp_codigo")
                                                End If
                                                objRs.Close()
                                            Catch ex As Exception
                                                ' A lookup failure closes the reader and the
                                                ' workbook connection and sets False, then shows the
                                                ' message and leaves. Earlier inserts remain pending
                                                ' in myTrans.
                                                objRs.Close()
                                                conBase.Close()
                                                InfoBONetCOS = False
                                                Select Case intIdioma
                                                    Case 1 'Español
                                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2 'Inglés
                                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3 'Portugués
                                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Function
                                            End Try
                                        Else
                                            ' A description matched: its code is used, and the
                                            ' reader is closed so the insert can run on the same
                                            ' connection.
                                            strLA = objRs("codbsp_codigo")
                                            objRs.Close()
                                        End If
                                    Catch ex As Exception
                                        objRs.Close()
                                        conBase.Close()
                                        InfoBONetCOS = False
                                        Select Case intIdioma
                                            Case 1 'Español
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2 'Inglés
                                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3 'Portugués
                                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        Exit Function
                                    End Try

                                    If Not IsDBNull(objRsBO(40)) Then
                                        ' Val reads the leading number of the cell text and
                                        ' ignores the rest. For example, 123A gives 123, and text
                                        ' with no leading digits gives 0.
                                        strNumFac = Val(objRsBO(40) & "")
                                    End If

                                    ' Cancel flag: an empty cell or a false value means ACTIVO,
                                    ' and a true value means CANCELADO. A value that CBool cannot
                                    ' convert ends the run through the outer Catch.
                                    If Not IsDBNull(objRsBO(2)) Then
                                        If Not CBool(objRsBO(2)) Then
                                            strEstatus = "ACTIVO"
                                        Else
                                            strEstatus = "CANCELADO"
                                        End If
                                    Else
                                        strEstatus = "ACTIVO"
                                    End If
                                    ' Document type text. This layout stores it as @conbo_ruta.
                                    If Not IsDBNull(objRsBO(36)) Then
                                        strTipoDoc = objRsBO(36) & ""
                                    End If

                                    ' The card cell is used only when it has a value and the
                                    ' payment type in column 53 is not CASH. Cash payments store
                                    ' an empty card.
                                    If Not IsDBNull(objRsBO(54)) Then
                                        If objRsBO(53) & "" <> "CASH" Then
                                            strTarjeta = objRsBO(54)
                                        Else
                                            strTarjeta = ""
                                        End If
                                    End If

                                    ' Cash and credit fares exclude taxes: each is the fare cell
                                    ' minus the tax in column 16, or minus 0 when the tax cell is
                                    ' empty. For example, 115.50 with 15.50 tax stores 100.00.
                                    ' AndAlso keeps the <> 0 test off a null cell, and a zero or
                                    ' empty fare leaves 0. Late binding converts a text cell for
                                    ' the test, and text that is not a number throws into the
                                    ' outer Catch.
                                    If Not IsDBNull(objRsBO(17)) AndAlso objRsBO(17) <> 0 Then
                                        dblContado = CDbl(objRsBO(17)) - If(IsDBNull(objRsBO(16)), 0, CDbl(objRsBO(16)))
                                        ' Rounds to cents with halves going to the even digit, so
                                        ' 10.125 becomes 10.12 rather than 10.13.
                                        dblContado = Math.Round(dblContado, 2, MidpointRounding.ToEven)
                                    End If
                                    If Not IsDBNull(objRsBO(18)) AndAlso objRsBO(18) <> 0 Then
                                        dblCredito = CDbl(objRsBO(18)) - If(IsDBNull(objRsBO(16)), 0, CDbl(objRsBO(16)))
                                        dblCredito = Math.Round(dblCredito, 2, MidpointRounding.ToEven)
                                    End If
                                    ' Taxes, commission percentage, commission and net fare are
                                    ' each taken as they are and rounded the same way. An empty
                                    ' cell leaves the 0 set at the top of the row.
                                    If Not IsDBNull(objRsBO(16)) Then
                                        dblImpuestos = objRsBO(16)
                                        dblImpuestos = Math.Round(dblImpuestos, 2, MidpointRounding.ToEven)
                                    End If
                                    If Not IsDBNull(objRsBO(21)) Then
                                        dblPctComision = objRsBO(21)
                                        dblPctComision = Math.Round(dblPctComision, 2, MidpointRounding.ToEven)
                                    End If
                                    If Not IsDBNull(objRsBO(22)) Then
                                        dblComisión = objRsBO(22)
                                        dblComisión = Math.Round(dblComisión, 2, MidpointRounding.ToEven)
                                    End If
                                    If Not IsDBNull(objRsBO(34)) Then
                                        dblTarifaNeto = objRsBO(34)
                                        dblTarifaNeto = Math.Round(dblTarifaNeto, 2, MidpointRounding.ToEven)
                                    End If

                                    ' Clears the previous row's parameters. The type and text are
                                    ' set again on every row even though they never change.
                                    cmdCom.Parameters.Clear()
                                    cmdCom.CommandType = CommandType.StoredProcedure
                                    cmdCom.CommandText = "InsertaBO"

                                    ' Uses the same parameter names as case 0, filled from the
                                    ' sheet values. IVA on commission and the three otro amounts
                                    ' are fixed at 0, and the document type goes in @conbo_ruta.
                                    Dim cmdParameter19 As New SqlClient.SqlParameter
                                    cmdParameter19.ParameterName = "@concil_id"
                                    cmdParameter19.Precision = 18
                                    cmdParameter19.Scale = 0
                                    cmdParameter19.DbType = DbType.Double
                                    cmdParameter19.Value = dblIdConcil

                                    Dim cmdParameter18 As New SqlClient.SqlParameter
                                    cmdParameter18.ParameterName = "@conbo_id"
                                    cmdParameter18.Precision = 18
                                    cmdParameter18.Scale = 0
                                    cmdParameter18.DbType = DbType.Double
                                    cmdParameter18.Value = intBoletos

                                    Dim cmdParameter13 As New SqlClient.SqlParameter
                                    cmdParameter13.ParameterName = "@conbo_codigo"
                                    cmdParameter13.Size = 50
                                    cmdParameter13.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter13.Value = strLA


                                    Dim cmdParameter1 As New SqlClient.SqlParameter
                                    cmdParameter1.ParameterName = "@conbo_boleto"
                                    cmdParameter1.Precision = 18
                                    cmdParameter1.Scale = 0
                                    cmdParameter1.DbType = DbType.Double
                                    cmdParameter1.Value = dblBoleto

                                    Dim cmdParameter7 As New SqlClient.SqlParameter
                                    cmdParameter7.ParameterName = "@conbo_fecha_emision"
                                    cmdParameter7.SqlDbType = SqlDbType.DateTime
                                    cmdParameter7.Value = dtFechaEmi


                                    Dim cmdParameter23 As New SqlClient.SqlParameter
                                    cmdParameter23.ParameterName = "@conbo_credito"
                                    cmdParameter23.Precision = 18
                                    cmdParameter23.Scale = 2
                                    cmdParameter23.DbType = DbType.Double
                                    cmdParameter23.Value = dblCredito

                                    Dim cmdParameter24 As New SqlClient.SqlParameter
                                    cmdParameter24.ParameterName = "@conbo_contado"
                                    cmdParameter24.Precision = 18
                                    cmdParameter24.Scale = 2
                                    cmdParameter24.DbType = DbType.Double
                                    cmdParameter24.Value = dblContado

                                    Dim cmdParameter11 As New SqlClient.SqlParameter
                                    cmdParameter11.ParameterName = "@conbo_impuestos"
                                    cmdParameter11.Precision = 18
                                    cmdParameter11.Scale = 2
                                    cmdParameter11.DbType = DbType.Double
                                    cmdParameter11.Value = dblImpuestos


                                    Dim cmdParameter10 As New SqlClient.SqlParameter
                                    cmdParameter10.ParameterName = "@conbo_pct_comision"
                                    cmdParameter10.Precision = 18
                                    cmdParameter10.Scale = 2
                                    cmdParameter10.DbType = DbType.Double
                                    cmdParameter10.Value = dblPctComision

                                    Dim cmdParameter12 As New SqlClient.SqlParameter
                                    cmdParameter12.ParameterName = "@conbo_comision"
                                    cmdParameter12.Precision = 18
                                    cmdParameter12.Scale = 2
                                    cmdParameter12.DbType = DbType.Double
                                    cmdParameter12.Value = dblComisión
                                    Dim cmdParameter20 As New SqlClient.SqlParameter
                                    cmdParameter20.ParameterName = "@conbo_iva_comision"
                                    cmdParameter20.Precision = 18
                                    cmdParameter20.Scale = 2
                                    cmdParameter20.DbType = DbType.Double
                                    cmdParameter20.Value = 0

                                    Dim cmdParameter9 As New SqlClient.SqlParameter
                                    cmdParameter9.ParameterName = "@conbo_otro_uno"
                                    cmdParameter9.Precision = 18
                                    cmdParameter9.Scale = 2
                                    cmdParameter9.DbType = DbType.Double
                                    cmdParameter9.Value = 0

                                    Dim cmdParameter6 As New SqlClient.SqlParameter
                                    cmdParameter6.ParameterName = "@conbo_otro_dos"
                                    cmdParameter6.Precision = 18
                                    cmdParameter6.Scale = 2
                                    cmdParameter6.DbType = DbType.Double
                                    cmdParameter6.Value = 0

                                    Dim cmdParameter8 As New SqlClient.SqlParameter
                                    cmdParameter8.ParameterName = "@conbo_otro_tres"
                                    cmdParameter8.Precision = 18
                                    cmdParameter8.Scale = 2
                                    cmdParameter8.DbType = DbType.Double
                                    cmdParameter8.Value = 0

                                    Dim cmdParameter3 As New SqlClient.SqlParameter
                                    cmdParameter3.ParameterName = "@conbo_neto"
                                    cmdParameter3.Precision = 18
                                    cmdParameter3.Scale = 2
                                    cmdParameter3.DbType = DbType.Double
                                    ' The net is the sheet's own net-fare cell, not a value
                                    ' computed from the other amounts as in case 0.
                                    cmdParameter3.Value = dblTarifaNeto

                                    Dim cmdParameter17 As New SqlClient.SqlParameter
                                    cmdParameter17.ParameterName = "@conbo_tarjeta"
                                    cmdParameter17.Size = 100
                                    cmdParameter17.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter17.Value = strTarjeta

                                    Dim cmdParameter16 As New SqlClient.SqlParameter
                                    cmdParameter16.ParameterName = "@conbo_estatus"
                                    cmdParameter16.Size = 50
                                    cmdParameter16.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter16.Value = strEstatus

                                    Dim cmdParameter15 As New SqlClient.SqlParameter
                                    cmdParameter15.ParameterName = "@conbo_domint"
                                    cmdParameter15.Size = 50
                                    cmdParameter15.SqlDbType = SqlDbType.NVarChar
                                    ' Every sheet ticket is stored as INTERNACIONAL; no cell is
                                    ' read for this value.
                                    cmdParameter15.Value = "INTERNACIONAL"


                                    Dim cmdParameter4 As New SqlClient.SqlParameter
                                    cmdParameter4.ParameterName = "@conbo_seriefac"
                                    cmdParameter4.Size = 50
                                    cmdParameter4.SqlDbType = SqlDbType.NVarChar
                                    ' The series is always empty here, while case 0 sends the
                                    ' document type name.
                                    cmdParameter4.Value = ""


                                    Dim cmdParameter2 As New SqlClient.SqlParameter
                                    cmdParameter2.ParameterName = "@conbo_numfac"
                                    cmdParameter2.Precision = 18
                                    cmdParameter2.Scale = 0
                                    cmdParameter2.DbType = DbType.Double
                                    cmdParameter2.Value = strNumFac

                                    ' @conbo_marcar, @conbo_concil_num and @conbo_concil_cant are
                                    ' sent as Int16 here but as Double in case 0. Their values, 0,
                                    ' 2 and 2, are the same in both cases.
                                    Dim cmdParameter5 As New SqlClient.SqlParameter
                                    cmdParameter5.ParameterName = "@conbo_marcar"
                                    cmdParameter5.DbType = DbType.Int16
                                    cmdParameter5.Value = 0

                                    Dim cmdParameter21 As New SqlClient.SqlParameter
                                    cmdParameter21.ParameterName = "@conbo_observaciones"
                                    cmdParameter21.Size = 255
                                    cmdParameter21.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter21.Value = ""

                                    Dim cmdParameter25 As New SqlClient.SqlParameter
                                    cmdParameter25.ParameterName = "@conbo_concil_num"
                                    cmdParameter25.DbType = DbType.Int16
                                    cmdParameter25.Value = 2

                                    Dim cmdParameter26 As New SqlClient.SqlParameter
                                    cmdParameter26.ParameterName = "@conbo_concil_cant"
                                    cmdParameter26.DbType = DbType.Int16
                                    cmdParameter26.Value = 2

                                    Dim cmdParameter28 As New SqlClient.SqlParameter
                                    cmdParameter28.ParameterName = "@conbo_boleto_iwpro"
                                    cmdParameter28.Size = 50
                                    cmdParameter28.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter28.Value = ""

                                    Dim cmdParameter22 As New SqlClient.SqlParameter
                                    cmdParameter22.ParameterName = "@conbo_ruta"
                                    cmdParameter22.Size = 255
                                    cmdParameter22.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter22.Value = strTipoDoc

                                    '**************************************************************

                                    cmdCom.Parameters.Add(cmdParameter19)
                                    cmdCom.Parameters.Add(cmdParameter18)
                                    cmdCom.Parameters.Add(cmdParameter13)
                                    cmdCom.Parameters.Add(cmdParameter1)
                                    cmdCom.Parameters.Add(cmdParameter7)
                                    cmdCom.Parameters.Add(cmdParameter23)
                                    cmdCom.Parameters.Add(cmdParameter24)
                                    cmdCom.Parameters.Add(cmdParameter11)
                                    cmdCom.Parameters.Add(cmdParameter10)
                                    cmdCom.Parameters.Add(cmdParameter12)
                                    cmdCom.Parameters.Add(cmdParameter20)
                                    cmdCom.Parameters.Add(cmdParameter9)
                                    cmdCom.Parameters.Add(cmdParameter6)
                                    cmdCom.Parameters.Add(cmdParameter8)
                                    cmdCom.Parameters.Add(cmdParameter3)
                                    cmdCom.Parameters.Add(cmdParameter17)
                                    cmdCom.Parameters.Add(cmdParameter16)
                                    cmdCom.Parameters.Add(cmdParameter15)
                                    cmdCom.Parameters.Add(cmdParameter4)
                                    cmdCom.Parameters.Add(cmdParameter2)
                                    cmdCom.Parameters.Add(cmdParameter5)
                                    cmdCom.Parameters.Add(cmdParameter21)
                                    cmdCom.Parameters.Add(cmdParameter25)
                                    cmdCom.Parameters.Add(cmdParameter26)
                                    cmdCom.Parameters.Add(cmdParameter28)
                                    cmdCom.Parameters.Add(cmdParameter22)

                                    Try
                                        ' One insert per sheet row with a numeric ticket. A
                                        ' failure closes the workbook connection, shows the
                                        ' message and returns False, leaving earlier inserts
                                        ' pending in myTrans.
                                        cmdCom.ExecuteScalar()
                                    Catch ex As Exception
                                        conBase.Close()
                                        Select Case intIdioma
                                            Case 1 'Español
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2 'Inglés
                                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3 'Portugués
                                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        InfoBONetCOS = False
                                        Exit Function
                                    End Try

                                End If

                            Else
                                'NO TIENE FECHA- PARA EVITAR ERROR DE FECHAS
                                If IsNumeric(Trim(objRsBO(11) & "")) Then
                                    ' Second layout column positions: ticket 11, emission date 2,
                                    ' airline name 23, invoice 10, cancel flag 3, document type
                                    ' 40, card or CASH 58, taxes 20, cash 21, credit 22,
                                    ' commission percentage 25, commission 26 and net fare 36.
                                    ' Here each value is set explicitly in an Else branch, instead
                                    ' of relying on the reset at the top of the row.
                                    dblBoleto = objRsBO(11)
                                    ' An empty date cell falls back to dtFecFin, as in the first
                                    ' layout.
                                    If Not IsDBNull(objRsBO(2)) Then
                                        dtFechaEmi = objRsBO(2)
                                    Else
                                        dtFechaEmi = dtFecFin
                                    End If
                                    If Not IsDBNull(objRsBO(23)) Then
                                        strLA = Trim(objRsBO(23) & "")
                                    Else
                                        strLA = ""
                                    End If

                                    ' Same two-step airline-code lookup as the first layout, with
                                    ' the same 000 default and the same failure handling.
                                    strConsulta = "SELECT codbsp_codigo, codbsp_clave_la, codbsp_descripcion "
                                    strConsulta = strConsulta & "FROM "
                                    strConsulta = strConsulta & "tsr_codigo_bsp "
                                    strConsulta = strConsulta & "WHERE "
                                    strConsulta = strConsulta & "codbsp_descripcion "
                                    strConsulta = strConsulta & "LIKE "
                                    strConsulta = strConsulta & "'%' + @la + '%'"

                                    cmdCom2.CommandText = strConsulta
                                    cmdCom2.Parameters.Clear()
                                    cmdCom2.Parameters.AddWithValue("@la", strLA)
                                    Try
                                        objRs = cmdCom2.ExecuteReader
                                        If Not objRs.Read Then
                                            objRs.Close()
                                            strConsulta = "SELECT conbsp_codigo, conbsp_boleto "
                                            strConsulta = strConsulta & "FROM "
                                            strConsulta = strConsulta & "tsr_conciliacion_bsp "
                                            strConsulta = strConsulta & "WHERE "
                                            strConsulta = strConsulta & "concil_id = " & dblIdConcil & " AND "
                                            strConsulta = strConsulta & "conbsp_boleto = " & dblBoleto
                                            cmdCom2.CommandText = strConsulta
                                            Try
                                                objRs = cmdCom2.ExecuteReader
                                                If Not objRs.Read Then
                                                    strLA = "000"
                                                Else
                                                    strLA = objRs("conbsp_codigo")
                                                End If
                                                objRs.Close()
                                            Catch ex As Exception
                                                objRs.Close()
                                                conBase.Close()
                                                InfoBONetCOS = False
                                                Select Case intIdioma
                                                    Case 1 'Español
                                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2 'Inglés
                                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3 'Portugués
                                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Function
                                            End Try
                                        Else
                                            strLA = objRs("codbsp_codigo")
                                            objRs.Close()
                                        End If
                                    Catch ex As Exception
                                        objRs.Close()
                                        conBase.Close()
                                        InfoBONetCOS = False
                                        Select Case intIdioma
                                            Case 1 'Español
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2 'Inglés
                                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3 'Portugués
                                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        Exit Function
                                    End Try
                                    ' Val gives the invoice number from its leading digits, or 0
                                    ' when there are none.
                                    If Not IsDBNull(objRsBO(10)) Then
                                        strNumFac = Val(objRsBO(10) & "")
                                    Else
                                        strNumFac = 0
                                    End If

                                    ' Cancel flag read from column 3 with the same rule as the
                                    ' first layout: an empty cell or a false value means ACTIVO.
                                    If Not IsDBNull(objRsBO(3)) Then
                                        If Not CBool(objRsBO(3)) Then     '=FALSO
                                            strEstatus = "ACTIVO"
                                        Else
                                            strEstatus = "CANCELADO"
                                        End If
                                    Else
                                        strEstatus = "ACTIVO"
                                    End If
                                    If Not IsDBNull(objRsBO(40)) Then
                                        strTipoDoc = objRsBO(40) & ""
                                    Else
                                        strTipoDoc = ""
                                    End If
                                    If dblBoleto = 2010158874 Then

                                        MessageBox.Show("Ya entro al error")
                                    End If
                                    ' This layout has no separate payment-type column. Column 58
                                    ' holds either CASH, which is stored as an empty card, or the
                                    ' card text itself.
                                    If Not IsDBNull(objRsBO(58)) Then
                                        If objRsBO(58) <> "CASH" Then
                                            strTarjeta = objRsBO(58)
                                        Else
                                            strTarjeta = ""
                                        End If
                                    Else
                                        strTarjeta = ""
                                    End If

                                    ' Cash fare net of the tax in column 20, or net of 0 when that
                                    ' cell is empty. For example, a cash cell of 230 with tax 30
                                    ' stores 200. The nested checks give the same results as the
                                    ' first layout's AndAlso test.
                                    If Not IsDBNull(objRsBO(21)) Then
                                        If objRsBO(21) <> 0 Then
                                            If Not IsDBNull(objRsBO(20)) Then
                                                dblContado = CDbl(objRsBO(21)) - CDbl(objRsBO(20))
                                                dblContado = Math.Round(dblContado, 2, MidpointRounding.ToEven)
                                            Else
                                                dblContado = CDbl(objRsBO(21)) - 0
                                                dblContado = Math.Round(dblContado, 2, MidpointRounding.ToEven)
                                            End If
                                        Else
                                            dblContado = 0
                                        End If
                                    Else
                                        dblContado = 0
                                    End If
                                    ' Credit fare, computed the same way from column 22.
                                    If Not IsDBNull(objRsBO(22)) Then
                                        If objRsBO(22) <> 0 Then
                                            If Not IsDBNull(objRsBO(20)) Then
                                                dblCredito = CDbl(objRsBO(22)) - CDbl(objRsBO(20))
                                                dblCredito = Math.Round(dblCredito, 2, MidpointRounding.ToEven)
                                            Else
                                                dblCredito = CDbl(objRsBO(22)) - 0
                                                dblCredito = Math.Round(dblCredito, 2, MidpointRounding.ToEven)
                                            End If
                                        Else
                                            dblCredito = 0
                                        End If
                                    Else
                                        dblCredito = 0
                                    End If
                                    ' Taxes, commission percentage, commission and net fare are
                                    ' each rounded half to even, or set to 0 when the cell is
                                    ' empty.
                                    If Not IsDBNull(objRsBO(20)) Then
                                        dblImpuestos = objRsBO(20)
                                        dblImpuestos = Math.Round(dblImpuestos, 2, MidpointRounding.ToEven)
                                    Else
                                        dblImpuestos = 0
                                    End If
                                    If Not IsDBNull(objRsBO(25)) Then
                                        dblPctComision = objRsBO(25)
                                        dblPctComision = Math.Round(dblPctComision, 2, MidpointRounding.ToEven)
                                    Else
                                        dblPctComision = 0
                                    End If
                                    If Not IsDBNull(objRsBO(26)) Then
                                        dblComisión = objRsBO(26)
                                        dblComisión = Math.Round(dblComisión, 2, MidpointRounding.ToEven)
                                    Else
                                        dblComisión = 0
                                    End If
                                    If Not IsDBNull(objRsBO(36)) Then
                                        dblTarifaNeto = objRsBO(36)
                                        dblTarifaNeto = Math.Round(dblTarifaNeto, 2, MidpointRounding.ToEven)
                                    Else
                                        dblTarifaNeto = 0
                                    End If
                                    '********************INSERT DE INFORMACION DE BO*************************

                                    cmdCom.Parameters.Clear()
                                    ' Builds the same parameter set as the first layout; only the
                                    ' sheet columns the values came from differ.
                                    cmdCom.CommandType = CommandType.StoredProcedure
                                    cmdCom.CommandText = "InsertaBO"

                                    Dim cmdParameter19 As New SqlClient.SqlParameter
                                    cmdParameter19.ParameterName = "@concil_id"
                                    cmdParameter19.Precision = 18
                                    cmdParameter19.Scale = 0
                                    cmdParameter19.DbType = DbType.Double
                                    cmdParameter19.Value = dblIdConcil

                                    Dim cmdParameter18 As New SqlClient.SqlParameter
                                    cmdParameter18.ParameterName = "@conbo_id"
                                    cmdParameter18.Precision = 18
                                    cmdParameter18.Scale = 0
                                    cmdParameter18.DbType = DbType.Double
                                    cmdParameter18.Value = intBoletos

                                    Dim cmdParameter13 As New SqlClient.SqlParameter
                                    cmdParameter13.ParameterName = "@conbo_codigo"
                                    cmdParameter13.Size = 50
                                    cmdParameter13.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter13.Value = strLA


                                    Dim cmdParameter1 As New SqlClient.SqlParameter
                                    cmdParameter1.ParameterName = "@conbo_boleto"
                                    cmdParameter1.Precision = 18
                                    cmdParameter1.Scale = 0
                                    cmdParameter1.DbType = DbType.Double
                                    cmdParameter1.Value = dblBoleto

                                    Dim cmdParameter7 As New SqlClient.SqlParameter
                                    cmdParameter7.ParameterName = "@conbo_fecha_emision"
                                    cmdParameter7.SqlDbType = SqlDbType.DateTime
                                    cmdParameter7.Value = dtFechaEmi


                                    Dim cmdParameter23 As New SqlClient.SqlParameter
                                    cmdParameter23.ParameterName = "@conbo_credito"
                                    cmdParameter23.Precision = 18
                                    cmdParameter23.Scale = 2
                                    cmdParameter23.DbType = DbType.Double
                                    cmdParameter23.Value = dblCredito

                                    Dim cmdParameter24 As New SqlClient.SqlParameter
                                    cmdParameter24.ParameterName = "@conbo_contado"
                                    cmdParameter24.Precision = 18
                                    cmdParameter24.Scale = 2
                                    cmdParameter24.DbType = DbType.Double
                                    cmdParameter24.Value = dblContado

                                    Dim cmdParameter11 As New SqlClient.SqlParameter
                                    cmdParameter11.ParameterName = "@conbo_impuestos"
                                    cmdParameter11.Precision = 18
                                    cmdParameter11.Scale = 2
                                    cmdParameter11.DbType = DbType.Double
                                    cmdParameter11.Value = dblImpuestos

                                    Dim cmdParameter10 As New SqlClient.SqlParameter
                                    cmdParameter10.ParameterName = "@conbo_pct_comision"
                                    cmdParameter10.Precision = 18
                                    cmdParameter10.Scale = 2
                                    cmdParameter10.DbType = DbType.Double
                                    cmdParameter10.Value = dblPctComision

                                    Dim cmdParameter12 As New SqlClient.SqlParameter
                                    cmdParameter12.ParameterName = "@conbo_comision"
                                    cmdParameter12.Precision = 18
                                    cmdParameter12.Scale = 2
                                    cmdParameter12.DbType = DbType.Double
                                    cmdParameter12.Value = dblComisión

                                    Dim cmdParameter20 As New SqlClient.SqlParameter
                                    cmdParameter20.ParameterName = "@conbo_iva_comision"
                                    cmdParameter20.Precision = 18
                                    cmdParameter20.Scale = 2
                                    cmdParameter20.DbType = DbType.Double
                                    cmdParameter20.Value = 0

                                    Dim cmdParameter9 As New SqlClient.SqlParameter
                                    cmdParameter9.ParameterName = "@conbo_otro_uno"
                                    cmdParameter9.Precision = 18
                                    cmdParameter9.Scale = 2
                                    cmdParameter9.DbType = DbType.Double
                                    cmdParameter9.Value = 0

                                    Dim cmdParameter6 As New SqlClient.SqlParameter
                                    cmdParameter6.ParameterName = "@conbo_otro_dos"
                                    cmdParameter6.Precision = 18
                                    cmdParameter6.Scale = 2
                                    cmdParameter6.DbType = DbType.Double
                                    cmdParameter6.Value = 0

                                    Dim cmdParameter8 As New SqlClient.SqlParameter
                                    cmdParameter8.ParameterName = "@conbo_otro_tres"
                                    cmdParameter8.Precision = 18
                                    cmdParameter8.Scale = 2
                                    cmdParameter8.DbType = DbType.Double
                                    cmdParameter8.Value = 0

                                    Dim cmdParameter3 As New SqlClient.SqlParameter
                                    cmdParameter3.ParameterName = "@conbo_neto"
                                    cmdParameter3.Precision = 18
                                    cmdParameter3.Scale = 2
                                    cmdParameter3.DbType = DbType.Double
                                    cmdParameter3.Value = dblTarifaNeto

                                    Dim cmdParameter17 As New SqlClient.SqlParameter
                                    cmdParameter17.ParameterName = "@conbo_tarjeta"
                                    cmdParameter17.Size = 100
                                    cmdParameter17.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter17.Value = strTarjeta

                                    Dim cmdParameter16 As New SqlClient.SqlParameter
                                    cmdParameter16.ParameterName = "@conbo_estatus"
                                    cmdParameter16.Size = 50
                                    cmdParameter16.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter16.Value = strEstatus

                                    Dim cmdParameter15 As New SqlClient.SqlParameter
                                    cmdParameter15.ParameterName = "@conbo_domint"
                                    cmdParameter15.Size = 50
                                    cmdParameter15.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter15.Value = "INTERNACIONAL"


                                    Dim cmdParameter4 As New SqlClient.SqlParameter
                                    cmdParameter4.ParameterName = "@conbo_seriefac"
                                    cmdParameter4.Size = 50
                                    cmdParameter4.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter4.Value = ""


                                    Dim cmdParameter2 As New SqlClient.SqlParameter
                                    cmdParameter2.ParameterName = "@conbo_numfac"
                                    cmdParameter2.Precision = 18
                                    cmdParameter2.Scale = 0
                                    cmdParameter2.DbType = DbType.Double
                                    cmdParameter2.Value = strNumFac

                                    Dim cmdParameter5 As New SqlClient.SqlParameter
                                    cmdParameter5.ParameterName = "@conbo_marcar"
                                    cmdParameter5.DbType = DbType.Int16
                                    cmdParameter5.Value = 0

                                    Dim cmdParameter21 As New SqlClient.SqlParameter
                                    cmdParameter21.ParameterName = "@conbo_observaciones"
                                    cmdParameter21.Size = 255
                                    cmdParameter21.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter21.Value = ""

                                    Dim cmdParameter25 As New SqlClient.SqlParameter
                                    cmdParameter25.ParameterName = "@conbo_concil_num"
                                    cmdParameter25.DbType = DbType.Int16
                                    cmdParameter25.Value = 2

                                    Dim cmdParameter26 As New SqlClient.SqlParameter
                                    cmdParameter26.ParameterName = "@conbo_concil_cant"
                                    cmdParameter26.DbType = DbType.Int16
                                    cmdParameter26.Value = 2

                                    Dim cmdParameter28 As New SqlClient.SqlParameter
                                    cmdParameter28.ParameterName = "@conbo_boleto_iwpro"
                                    cmdParameter28.Size = 50
                                    cmdParameter28.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter28.Value = ""

                                    Dim cmdParameter22 As New SqlClient.SqlParameter
                                    cmdParameter22.ParameterName = "@conbo_ruta"
                                    cmdParameter22.Size = 255
                                    cmdParameter22.SqlDbType = SqlDbType.NVarChar
                                    cmdParameter22.Value = strTipoDoc

                                    '**************************************************************

                                    cmdCom.Parameters.Add(cmdParameter19)
                                    cmdCom.Parameters.Add(cmdParameter18)
                                    cmdCom.Parameters.Add(cmdParameter13)
                                    cmdCom.Parameters.Add(cmdParameter1)
                                    cmdCom.Parameters.Add(cmdParameter7)
                                    cmdCom.Parameters.Add(cmdParameter23)
                                    cmdCom.Parameters.Add(cmdParameter24)
                                    cmdCom.Parameters.Add(cmdParameter11)
                                    cmdCom.Parameters.Add(cmdParameter10)
                                    cmdCom.Parameters.Add(cmdParameter12)
                                    cmdCom.Parameters.Add(cmdParameter20)
                                    cmdCom.Parameters.Add(cmdParameter9)
                                    cmdCom.Parameters.Add(cmdParameter6)
                                    cmdCom.Parameters.Add(cmdParameter8)
                                    cmdCom.Parameters.Add(cmdParameter3)
                                    cmdCom.Parameters.Add(cmdParameter17)
                                    cmdCom.Parameters.Add(cmdParameter16)
                                    cmdCom.Parameters.Add(cmdParameter15)
                                    cmdCom.Parameters.Add(cmdParameter4)
                                    cmdCom.Parameters.Add(cmdParameter2)
                                    cmdCom.Parameters.Add(cmdParameter5)
                                    cmdCom.Parameters.Add(cmdParameter21)
                                    cmdCom.Parameters.Add(cmdParameter25)
                                    cmdCom.Parameters.Add(cmdParameter26)
                                    cmdCom.Parameters.Add(cmdParameter28)
                                    cmdCom.Parameters.Add(cmdParameter22)

                                    Try
                                        ' Insert for the second layout, with the same failure
                                        ' handling as the first layout.
                                        cmdCom.ExecuteScalar()
                                    Catch ex As Exception
                                        conBase.Close()
                                        Select Case intIdioma
                                            Case 1 'Español
                                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2 'Inglés
                                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3 'Portugués
                                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        InfoBONetCOS = False
                                        Exit Function
                                    End Try

                                End If
                            End If
                        End While

                        ' Reached after the last sheet row. The sheet reader and the workbook
                        ' connection are closed before returning True, which also happens when no
                        ' row passed the filter.
                        objRsBO.Close()
                        conBase.Close()
                        Return True

                    End If
                    InfoBONetCOS = False
                Catch ex As Exception
                    ' Closes the workbook connection, shows the error in the intIdioma language
                    ' and returns False. Inserts already made stay pending in myTrans.
                    conBase.Close()
                    Select Case intIdioma
                        Case 1 'Español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'Inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'Portugués
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    InfoBONetCOS = False
                End Try


        End Select
    End Function
End Module

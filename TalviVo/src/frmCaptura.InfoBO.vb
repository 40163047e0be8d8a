' InfoBO builds the agency-side ticket list for one BSP reconciliation and writes it through a
' stored procedure, one row per ticket. It does any work only when intBO is 0. It opens its own
' connection with DbConn and copies cash and credit fares from tsr_conciliacion_bsp into
' boleto_informacion for the date range. It then reads every matching ticket for the IATA code
' and, for each new ticket number, derives a net amount and calls InsertaBO or InsertaBOConsolid.
' Reads run on the private connection and inserts run on cnOtr inside myTrans, so committing them
' is left to the caller, while chbConsolid and strTechUsuId change both the query and the
' parameters sent.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports AntComprobantes
Imports itextsharp.text.pdf
Imports org.pdfbox.pdmodel
Imports org.pdfbox.util

#End Region
Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' dtFecIni and dtFecFin bound the emission dates inclusively through BETWEEN, strIata filters
    ''' documents and ticket stock, and dblIdConcil tags every inserted row and also picks the BSP
    ''' records used by the extra consolidated branch. Any intBO other than 0 matches no Case, so
    ''' the function returns False without touching the database.
    ''' </summary>
    Public Function InfoBO(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean
        '==================================================================================================================================================================
        'Fecha de modificación: 06/Febrero/2013
        'Version: CapBsp_v2.6.2.0.vb
        'Cambios: Se genera el campo conbo_record para usarse en la conciliacion.
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim blnError As Boolean = False
        ' Private connection from DbConn that carries the fare update and the ticket reader, kept
        ' apart from cnOtr so the reader can stay open while the inserts run.
        Dim cnAux As SqlConnection
        ' Ticket number of the last processed row. Because it starts at 0, a first row whose
        ' ticket number is 0 would be taken for a repeat and skipped.
        Dim dblBoletoAnt As Double = 0
        Dim strSQL As String = ""
        Dim cmd As SqlCommand
        Dim cmdAux As SqlCommand
        ' Cash and credit fares are read from boleto_informacion after the fare copy below, so
        ' they hold BSP figures wherever a match was found.
        Dim dblTarifaCont As Double
        Dim dblTarifaCred As Double
        ' Net amount worked out per ticket from fares, taxes and commission, and sent as
        ' @conbo_neto.
        Dim dblComisionConjunto As Double
        ' Source of @conbo_id: 1 for the first processed ticket, 2 for the next, and so on.
        ' Skipped repeat rows don't advance it.
        Dim intContador As Integer
        Dim dtsBoletos As SqlDataReader
        Dim strBoleto As String = ""
        ' Declared outside the loop, so a row whose airline code is not 1 to 3 characters long
        ' sends the previous processed row's code again, or an empty string on the first row.
        Dim strCodigo As String = ""

        ' Default result. Only the normal end of the loop changes it to True.
        InfoBO = False

        Select Case intBO
            Case Is = 0
                ' When DbConn gives no connection, the function returns False at once and this
                ' code shows no message.
                cnAux = DbConn()
                If cnAux Is Nothing Then
                    Exit Function
                End If

                ' One stored-procedure command is built once and reused for every ticket. It runs
                ' on the caller's connection and transaction, so every insert stands or falls with
                ' myTrans.
                Dim cmdBoco As New SqlCommand
                cmdBoco.Connection = cnOtr
                cmdBoco.Transaction = myTrans
                ' A CommandTimeout of 0 lets each procedure call run with no time limit, which
                ' matters on long reconciliations.
                cmdBoco.CommandTimeout = 0
                cmdBoco.CommandType = CommandType.StoredProcedure
                ' The consolidated procedure also receives @conbo_record, which is added further
                ' down only in this mode. The procedure name and the parameter set must therefore
                ' change together.
                If chbConsolid.Checked = True Then
                    cmdBoco.CommandText = "InsertaBOConsolid"
                Else
                    cmdBoco.CommandText = "InsertaBO"
                End If

                ' cmd is used twice, first for the fare copy and then for the ticket reader, both
                ' on cnAux. By default a connection with an open reader can't run another command,
                ' which is why the inserts go through cnOtr instead.
                cmd = New SqlCommand
                ' A timeout of 0 means no time limit for the update or the large select.
                cmd.CommandTimeout = 0

                cmd.Connection = cnAux

                Dim strFormaPago As String = ""
                Dim intContarBoletos As Integer = 0
                Dim dblComision As Double = 0

                Dim strClaveLer As String = ""

                ' The fare copy overwrites bolinfo_tarifa_contado and bolinfo_tarifa_credito for
                ' every ticket number found in tsr_conciliacion_bsp with a BSP emission date in
                ' the range, whatever its concil_id, so the net calculation later works from BSP
                ' fares where they exist.
                strSQL = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
                strSQL = strSQL & "BEGIN TRANSACTION; "
                strSQL = strSQL & "UPDATE boleto_informacion "
                strSQL = strSQL & "SET "
                strSQL = strSQL & "bolinfo_tarifa_contado = a.conbsp_contado, "
                strSQL = strSQL & "bolinfo_tarifa_credito = a.conbsp_credito "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_conciliacion_bsp a "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "boleto_informacion.fv_numero = a.conbsp_boleto AND "
                ' Dates are written as yyyyMMdd literals, a form SQL Server reads the same way
                ' under any language or date-format setting.
                strSQL = strSQL & "a.conbsp_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' "
                strSQL = strSQL & " COMMIT TRANSACTION; "

                cmd.CommandText = strSQL
                ' An error in the fare copy is caught and ignored. The function then goes on with
                ' whatever fares boleto_informacion already holds.
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception

                End Try

                ' The ticket query returns one row per service line. This first branch takes
                ' documents of tipo 2 whose document and ticket status agree (0 with 0, or 1 with
                ' 1), issued in the range for this IATA code and sold by accepted suppliers.
                strSQL = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
                strSQL = strSQL & "BEGIN TRANSACTION; "
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "b.fv_numero AS boleto, "
                strSQL = strSQL & "c.prov_codigo_bsp AS la, "
                strSQL = strSQL & "d.bolinfo_fecha_emision AS fechaemi, "
                strSQL = strSQL & "b.docserv_tarifa_nacional AS tarifa, "
                strSQL = strSQL & "b.docserv_monto_credito AS credito, "
                ' Taxes are summed per service line across documento_impuesto, and ISNULL gives 0
                ' to a line with no tax rows.
                strSQL = strSQL & "ISNULL(("
                strSQL = strSQL & "SELECT SUM(x.docimp_monto) "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "documento_impuesto x, "
                strSQL = strSQL & "impuesto y "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "x.imp_id = y.imp_id AND "
                strSQL = strSQL & "x.suc_id = b.suc_id AND "
                strSQL = strSQL & "x.tipdoc_id = b.tipdoc_id AND "
                strSQL = strSQL & "x.doc_folio = b.doc_folio AND "
                strSQL = strSQL & "x.docserv_id = b.docserv_id "
                strSQL = strSQL & "),0) AS impuestos, "
                ' pctcom, comage, pctivacom and ivacom come straight from the service line and
                ' feed both the net calculation and the commission parameters.
                strSQL = strSQL & "(b.docserv_pctcom_agencia) AS pctcom, "
                strSQL = strSQL & "b.docserv_comision_agencia AS comage, "
                strSQL = strSQL & "b.docserv_pct_ivacom AS pctivacom, "
                strSQL = strSQL & "b.docserv_ivacom AS ivacom, "
                strSQL = strSQL & "a.tipdoc_id AS tipdoc, "
                strSQL = strSQL & "e.tipdoc_nombre AS tipdocnom, "
                strSQL = strSQL & "a.doc_folio AS folio, "
                strSQL = strSQL & "d.bolinfo_estatus AS estatus, "
                strSQL = strSQL & "b.docserv_concepto AS concepto, "
                ' A payment concept of the document, or empty when it has none. The loop tests it
                ' for the text CONJUNTO and passes it as @conbo_tarjeta.
                strSQL = strSQL & "ISNULL(("
                strSQL = strSQL & "SELECT TOP 1 "
                strSQL = strSQL & "docfp_concepto "
                strSQL = strSQL & "From "
                strSQL = strSQL & "documento_forma_pago "
                strSQL = strSQL & "Where "
                strSQL = strSQL & "suc_id = a.suc_id AND "
                strSQL = strSQL & "tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "doc_folio = a.doc_folio "
                strSQL = strSQL & "), '') AS tc, "
                strSQL = strSQL & "a.doc_iata AS iata, "
                ' Same value as the concepto column above, so the name lookup used for @conbo_ruta
                ' gets the same text whichever of the two it resolves to.
                strSQL = strSQL & "b.docserv_concepto AS concepto, "
                ' Payment methods are split by fp_tipo into the groups 1,7,3,8 and 2,4,5,6, each
                ' with a count and an ISNULL-guarded amount. None of these four columns is read by
                ' the loop.
                strSQL = strSQL & "("
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "COUNT(*) "
                strSQL = strSQL & "From "
                strSQL = strSQL & "documento_forma_pago, "
                strSQL = strSQL & "forma_pago "
                strSQL = strSQL & "Where "
                strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSQL = strSQL & "forma_pago.fp_tipo IN(1,7,3,8) "
                strSQL = strSQL & ") AS contadox, "
                strSQL = strSQL & "ISNULL(("
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "SUM(docfp_monto) "
                strSQL = strSQL & "From "
                strSQL = strSQL & "documento_forma_pago, "
                strSQL = strSQL & "forma_pago "
                strSQL = strSQL & "Where "
                strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSQL = strSQL & "forma_pago.fp_tipo IN(1,7,3,8) "
                strSQL = strSQL & "), 0) AS montofpcont, "
                strSQL = strSQL & "("
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "COUNT(*) "
                strSQL = strSQL & "From "
                strSQL = strSQL & "documento_forma_pago, "
                strSQL = strSQL & "forma_pago "
                strSQL = strSQL & "Where "
                strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSQL = strSQL & "forma_pago.fp_tipo IN(2,4,5,6) "
                strSQL = strSQL & ") AS creditox, "
                strSQL = strSQL & "ISNULL(("
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "SUM(docfp_monto) "
                strSQL = strSQL & "From "
                strSQL = strSQL & "documento_forma_pago, "
                strSQL = strSQL & "forma_pago "
                strSQL = strSQL & "Where "
                strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSQL = strSQL & "forma_pago.fp_tipo IN(2,4,5,6) "
                strSQL = strSQL & "), 0) AS montofpcred, "
                strSQL = strSQL & "b.docserv_intnal AS intnal, "
                ' ISNULL turns a ticket with no stored fare into 0, which sends it to the
                ' zero-fare case of the net calculation.
                strSQL = strSQL & "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
                strSQL = strSQL & "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
                ' conbotrouno is a literal 0 in every branch, so it adds nothing to the sums and
                ' taxes that include it.
                strSQL = strSQL & "0 As conbotrouno "
                ' These three columns exist only in consolidated mode. Reading ComAgencia,
                ' ComAgenciaIVA or PNR by name in the other mode would throw, and every UNION ALL
                ' branch must add the same three columns so the column counts match.
                If chbConsolid.Checked = True Then
                    strSQL &= " , ISNULL(b.docserv_comision_agencia, 0) AS ComAgencia "
                    strSQL &= " , ISNULL(b.docserv_ivacom, 0) AS ComAgenciaIVA "
                    strSQL &= " , ISNULL(a.doc_record, '') As PNR "
                End If
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "documento a, "
                strSQL = strSQL & "documento_servicio b, "
                strSQL = strSQL & "proveedor c, "
                strSQL = strSQL & "boleto_informacion d, "
                strSQL = strSQL & "tipo_documento e "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "b.suc_id = a.suc_id AND "
                strSQL = strSQL & "b.tipdoc_id = a.tipdoc_id AND "
                strSQL = strSQL & "b.doc_folio = a.doc_folio AND "
                strSQL = strSQL & "b.prov_id = c.prov_id AND "
                strSQL = strSQL & "d.fv_numero = b.fv_numero AND "
                strSQL = strSQL & "a.tipdoc_id = e.tipdoc_id AND "
                ' Because document and ticket status must agree, a document whose status differs
                ' from its ticket's is left out entirely.
                strSQL = strSQL & "e.tipdoc_tipo = 2 AND "
                strSQL = strSQL & "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
                strSQL = strSQL & "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
                strSQL = strSQL & "d.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
                ' The IATA code is bound as a parameter and is reused by every branch of the
                ' statement.
                strSQL = strSQL & "a.doc_iata = @iata AND "
                ' Only user id 169 in consolidated mode also accepts low-cost suppliers and gets
                ' the extra branch below. Every other case accepts BSP suppliers only.
                If strTechUsuId = "169" And chbConsolid.Checked = True Then
                    strSQL = strSQL & "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
                Else
                    strSQL = strSQL & "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1) AND "
                End If
                ' doc_folio > 0 keeps documents with a zero or negative folio out of the list.
                strSQL = strSQL & "a.doc_folio > 0 "
                If strTechUsuId = "169" And chbConsolid.Checked = True Then
                    ' This branch has no emission-date filter. It takes documents whose record
                    ' appears among the non-empty BSP records of this reconciliation.
                    strSQL = strSQL & " UNION ALL "
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "b.fv_numero AS boleto, "
                    strSQL = strSQL & "c.prov_codigo_bsp AS la, "
                    strSQL = strSQL & "d.bolinfo_fecha_emision AS fechaemi, "
                    strSQL = strSQL & "b.docserv_tarifa_nacional AS tarifa, "
                    strSQL = strSQL & "b.docserv_monto_credito AS credito, "
                    strSQL = strSQL & "ISNULL(("
                    strSQL = strSQL & "SELECT SUM(x.docimp_monto) "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "documento_impuesto x, "
                    strSQL = strSQL & "impuesto y "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "x.imp_id = y.imp_id AND "
                    strSQL = strSQL & "x.suc_id = b.suc_id AND "
                    strSQL = strSQL & "x.tipdoc_id = b.tipdoc_id AND "
                    strSQL = strSQL & "x.doc_folio = b.doc_folio AND "
                    strSQL = strSQL & "x.docserv_id = b.docserv_id "
                    strSQL = strSQL & "),0) AS impuestos, "
                    strSQL = strSQL & "(b.docserv_pctcom_agencia) AS pctcom, "
                    strSQL = strSQL & "b.docserv_comision_agencia AS comage, "
                    strSQL = strSQL & "b.docserv_pct_ivacom AS pctivacom, "
                    strSQL = strSQL & "b.docserv_ivacom AS ivacom, "
                    strSQL = strSQL & "a.tipdoc_id AS tipdoc, "
                    strSQL = strSQL & "e.tipdoc_nombre AS tipdocnom, "
                    strSQL = strSQL & "a.doc_folio AS folio, "
                    strSQL = strSQL & "d.bolinfo_estatus AS estatus, "
                    strSQL = strSQL & "b.docserv_concepto AS concepto, "
                    strSQL = strSQL & "ISNULL(("
                    strSQL = strSQL & "SELECT TOP 1 "
                    strSQL = strSQL & "docfp_concepto "
                    strSQL = strSQL & "From "
                    strSQL = strSQL & "documento_forma_pago "
                    strSQL = strSQL & "Where "
                    strSQL = strSQL & "suc_id = a.suc_id AND "
                    strSQL = strSQL & "tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "doc_folio = a.doc_folio "
                    strSQL = strSQL & "), '') AS tc, "
                    strSQL = strSQL & "a.doc_iata AS iata, "
                    strSQL = strSQL & "b.docserv_concepto AS concepto, "
                    strSQL = strSQL & "("
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "COUNT(*) "
                    strSQL = strSQL & "From "
                    strSQL = strSQL & "documento_forma_pago, "
                    strSQL = strSQL & "forma_pago "
                    strSQL = strSQL & "Where "
                    strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                    strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strSQL = strSQL & "forma_pago.fp_tipo IN(1,7,3,8) "
                    strSQL = strSQL & ") AS contadox, "
                    strSQL = strSQL & "ISNULL(("
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "SUM(docfp_monto) "
                    strSQL = strSQL & "From "
                    strSQL = strSQL & "documento_forma_pago, "
                    strSQL = strSQL & "forma_pago "
                    strSQL = strSQL & "Where "
                    strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                    strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strSQL = strSQL & "forma_pago.fp_tipo IN(1,7,3,8) "
                    strSQL = strSQL & "), 0) AS montofpcont, "
                    strSQL = strSQL & "("
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "COUNT(*) "
                    strSQL = strSQL & "From "
                    strSQL = strSQL & "documento_forma_pago, "
                    strSQL = strSQL & "forma_pago "
                    strSQL = strSQL & "Where "
                    strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                    strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strSQL = strSQL & "forma_pago.fp_tipo IN(2,4,5,6) "
                    strSQL = strSQL & ") AS creditox, "
                    strSQL = strSQL & "ISNULL(("
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "SUM(docfp_monto) "
                    strSQL = strSQL & "From "
                    strSQL = strSQL & "documento_forma_pago, "
                    strSQL = strSQL & "forma_pago "
                    strSQL = strSQL & "Where "
                    strSQL = strSQL & "documento_forma_pago.suc_id = a.suc_id AND "
                    strSQL = strSQL & "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "documento_forma_pago.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                    strSQL = strSQL & "forma_pago.fp_tipo IN(2,4,5,6) "
                    strSQL = strSQL & "), 0) AS montofpcred, "
                    strSQL = strSQL & "b.docserv_intnal AS intnal, "
                    strSQL = strSQL & "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
                    strSQL = strSQL & "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
                    strSQL = strSQL & "0 As conbotrouno "
                    If chbConsolid.Checked = True Then
                        strSQL &= " , ISNULL(b.docserv_comision_agencia, 0) AS ComAgencia "
                        strSQL &= " , ISNULL(b.docserv_ivacom, 0) AS ComAgenciaIVA "
                        strSQL &= " , ISNULL(a.doc_record, '') As PNR "
                    End If
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "documento a, "
                    strSQL = strSQL & "documento_servicio b, "
                    strSQL = strSQL & "proveedor c, "
                    strSQL = strSQL & "boleto_informacion d, "
                    strSQL = strSQL & "tipo_documento e "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.suc_id = a.suc_id AND "
                    strSQL = strSQL & "b.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "b.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "b.prov_id = c.prov_id AND "
                    strSQL = strSQL & "d.fv_numero = b.fv_numero AND "
                    strSQL = strSQL & "a.tipdoc_id = e.tipdoc_id AND "
                    strSQL = strSQL & "e.tipdoc_tipo = 2 AND "
                    strSQL = strSQL & "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
                    strSQL = strSQL & "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
                    strSQL = strSQL & "a.doc_iata = @iata AND "
                    strSQL = strSQL & "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
                    strSQL = strSQL & "a.doc_folio > 0 AND "
                    ' dblIdConcil is written into the text as a number, so it ties this branch to
                    ' the reconciliation being built.
                    strSQL = strSQL & "a.doc_record IN (SELECT j.conbsp_record FROM tsr_conciliacion_bsp j WHERE j.concil_id = " & dblIdConcil & " AND j.conbsp_record <> '' AND LEN(j.conbsp_record) > 0 ) AND "
                    ' Folios already returned by the date-ranged conditions are removed here, so a
                    ' document matched both by date and by record is listed only once.
                    strSQL = strSQL & "a.doc_folio NOT IN (" 'Sacamos el record de los registros en GAP
                    strSQL = strSQL & "SELECT "
                    strSQL = strSQL & "a.doc_folio "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "documento a, "
                    strSQL = strSQL & "documento_servicio b, "
                    strSQL = strSQL & "proveedor c, "
                    strSQL = strSQL & "boleto_informacion d, "
                    strSQL = strSQL & "tipo_documento e "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "b.suc_id = a.suc_id AND "
                    strSQL = strSQL & "b.tipdoc_id = a.tipdoc_id AND "
                    strSQL = strSQL & "b.doc_folio = a.doc_folio AND "
                    strSQL = strSQL & "b.prov_id = c.prov_id AND "
                    strSQL = strSQL & "d.fv_numero = b.fv_numero AND "
                    strSQL = strSQL & "a.tipdoc_id = e.tipdoc_id AND "
                    strSQL = strSQL & "e.tipdoc_tipo = 2 AND "
                    strSQL = strSQL & "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
                    strSQL = strSQL & "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
                    strSQL = strSQL & "d.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
                    strSQL = strSQL & "a.doc_iata = @iata AND "
                    strSQL = strSQL & "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
                    strSQL = strSQL & "a.doc_folio > 0 "
                    strSQL = strSQL & ") "
                End If
                ' The last branch lists unsold ticket stock: numbers inside a dotacion_boleto
                ' range of this IATA code, with status 0, issued in range and absent from every
                ' documento_servicio. All amounts are literal zeros and la, tipdocnom and intnal
                ' are empty, so these rows are always inserted as CANCELADO and INTERNACIONAL with
                ' zero amounts.
                strSQL = strSQL & "UNION ALL "
                strSQL = strSQL & "SELECT "
                strSQL = strSQL & "a.fv_numero AS boleto, "
                strSQL = strSQL & "'' AS la, "
                strSQL = strSQL & "a.bolinfo_fecha_emision AS fechaemi, "
                strSQL = strSQL & "0 AS tarifa, "
                strSQL = strSQL & "0 AS credito, "
                strSQL = strSQL & "0 impuestos, "
                strSQL = strSQL & "0 AS pctcom, "
                strSQL = strSQL & "0 AS comage, "
                strSQL = strSQL & "0 AS pctivacom, "
                strSQL = strSQL & "0 AS ivacom, "
                strSQL = strSQL & "'' AS tipdoc, "
                strSQL = strSQL & "'' AS tipdocnom, "
                strSQL = strSQL & "0 AS folio, "
                strSQL = strSQL & "a.bolinfo_estatus AS estatus, "
                strSQL = strSQL & "'' AS concepto, "
                strSQL = strSQL & "'' AS tc, "
                strSQL = strSQL & "b.iata AS iata, "
                strSQL = strSQL & "'' AS concepto, "
                strSQL = strSQL & "0 AS contadox, "
                strSQL = strSQL & "0 AS montofpcont, "
                strSQL = strSQL & "0 AS creditox, "
                strSQL = strSQL & "0 AS montofpcred, "
                strSQL = strSQL & "'' AS intnal, "
                ' These unnamed zeros stand in the two fare columns. UNION ALL takes column names
                ' from the first branch, so the reader still finds bolinfo_tarifa_contado and
                ' bolinfo_tarifa_credito.
                strSQL = strSQL & "0, "
                strSQL = strSQL & "0, "
                strSQL = strSQL & "0 AS conbotrouno "
                If chbConsolid.Checked = True Then
                    strSQL &= " , 0 AS ComAgencia "
                    strSQL &= " , 0 AS ComAgenciaIVA "
                    strSQL &= " , '' As PNR "
                End If
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "boleto_informacion a,"
                strSQL = strSQL & "dotacion_boleto b "
                strSQL = strSQL & "WHERE"
                ' A ticket that falls in two ranges of the same IATA code comes out twice. The
                ' loop's repeat check skips the second row only when it directly follows the
                ' first.
                strSQL = strSQL & "(a.fv_numero BETWEEN b.dotbol_numero_inicia AND b.dotbol_numero_termina AND "
                strSQL = strSQL & "a.fv_numero NOT IN(SELECT fv_numero FROM documento_servicio)) AND "
                strSQL = strSQL & "a.bolinfo_estatus = 0 AND "
                strSQL = strSQL & "a.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
                strSQL = strSQL & "b.iata = @iata "
                ' The whole read runs at READ UNCOMMITTED, so it can see rows other connections
                ' have not yet committed, including any pending inserts in the caller's
                ' transaction.
                strSQL = strSQL & " COMMIT TRANSACTION; "

                cmd.CommandText = strSQL
                ' If turns a Nothing IATA code into an empty string, so the parameter always
                ' carries a value.
                cmd.Parameters.AddWithValue("@iata", If(strIata, ""))
                ' ExecuteReader is outside any Try, so an error in the query goes to the caller
                ' without a message and leaves cnAux open.
                dtsBoletos = cmd.ExecuteReader

                Do While dtsBoletos.Read

                    strBoleto = dtsBoletos("boleto")
                    ' Any exception while building this row is shown, and the function returns
                    ' False, as a failure of the stored procedure itself does.
                    Try
                        ' Only a row whose ticket number differs from the previous one is
                        ' processed. A repeated number directly after it is read and ignored, so
                        ' it produces no insert.
                        If dblBoletoAnt <> CDbl(dtsBoletos("boleto")) Then
                            dblBoletoAnt = dtsBoletos("boleto")
                            intContador += 1
                            ' The net amount is reset for each ticket. Negative fares match none
                            ' of the four cases below, so such a ticket keeps a net of 0.
                            dblComisionConjunto = 0
                            dblTarifaCont = dtsBoletos("bolinfo_tarifa_contado")
                            dblTarifaCred = dtsBoletos("bolinfo_tarifa_credito")

                            ''agosto 18
                            If dblTarifaCred > 0 And dblTarifaCont = 0 Then
                                If chbConsolid.Checked = False Then
                                    If strTechUsuId = "169" Then
                                        dblComisionConjunto = CDbl(NormalizarCantidad(dtsBoletos("comage"))) + Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                                    Else
                                        dblComisionConjunto = CDbl(NormalizarCantidad(dtsBoletos("comage"))) - Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                                    End If
                                    dblComisionConjunto = dblComisionConjunto * -1
                                Else
                                    dblComisionConjunto = 0
                                End If

                            End If

                            ' Cash-only ticket: fare plus taxes minus commission, rounded, then
                            ' minus the rounded commission tax. For fare 1000, taxes 250, comage
                            ' 100 and ivacom 16 this gives 1150 - 16 = 1134.
                            If dblTarifaCont > 0 And dblTarifaCred = 0 Then
                                dblComisionConjunto = Round(dblTarifaCont + (CDbl(dtsBoletos("impuestos")) + CDbl(dtsBoletos("conbotrouno"))) - CDbl(dtsBoletos("comage")), 2) - Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                                ' Consolidated mode adds back the ISNULL-guarded commission and
                                ' its tax. In the example above that gives 1134 + 100 + 16 = 1250.
                                If chbConsolid.Checked = True Then
                                    dblComisionConjunto = dblComisionConjunto + CDbl(NormalizarCantidad(dtsBoletos("ComAgencia"))) + CDbl(NormalizarCantidad(dtsBoletos("ComAgenciaIVA")))
                                End If
                            End If
                            ' A ticket with both fares uses only the cash fare. For cash 600,
                            ' credit 400, taxes 250, comage 100 and ivacom 16 this gives 600 + 250
                            ' - 100 - 16 = 734.
                            If dblTarifaCont > 0 And dblTarifaCred > 0 Then
                                dblComisionConjunto = dblTarifaCont + (CDbl(NormalizarCantidad(dtsBoletos("impuestos"))) + CDbl(dtsBoletos("conbotrouno"))) - CDbl(NormalizarCantidad(dtsBoletos("comage"))) - Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                            End If
                            ''agosto 18
                            If dblTarifaCont = 0 And dblTarifaCred = 0 Then
                                dblComisionConjunto = CDbl(NormalizarCantidad(dtsBoletos("impuestos"))) + CDbl(dtsBoletos("conbotrouno")) - CDbl(NormalizarCantidad(dtsBoletos("comage"))) - Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                            End If

                            ' cmdBoco is shared by all rows, so its parameters are cleared here
                            ' and each call carries only this row's values.
                            cmdBoco.Parameters.Clear()

                            Dim paramConbo_concil_id = New SqlParameter
                            paramConbo_concil_id.ParameterName = "@concil_id"
                            paramConbo_concil_id.Precision = 18
                            paramConbo_concil_id.Scale = 0
                            paramConbo_concil_id.DbType = DbType.Double
                            paramConbo_concil_id.Value = dblIdConcil

                            Dim paramConbo_id = New SqlParameter
                            paramConbo_id.ParameterName = "@conbo_id"
                            paramConbo_id.Precision = 18
                            paramConbo_id.Scale = 0
                            paramConbo_id.DbType = DbType.Double
                            ' The running counter, not the ticket number, is sent as @conbo_id, so
                            ' ids run 1, 2, 3 across the inserted rows of one call.
                            paramConbo_id.Value = intContador

                            Dim paramConbo_codigo = New SqlParameter
                            ' Airline codes are left-padded with zeros to three characters: "7"
                            ' becomes "007" and "45" becomes "045". Appending "" makes a DBNull
                            ' code read as empty, and empty or longer codes match no Case.
                            Select Case Len(Trim(dtsBoletos("la") & ""))
                                Case 1
                                    strCodigo = "00" & Trim(dtsBoletos("la") & "")
                                Case 2
                                    strCodigo = "0" & Trim(dtsBoletos("la") & "")
                                Case 3
                                    strCodigo = Trim(dtsBoletos("la") & "")
                            End Select
                            paramConbo_codigo.ParameterName = "@conbo_codigo"
                            paramConbo_codigo.Size = 50
                            paramConbo_codigo.SqlDbType = SqlDbType.NVarChar
                            paramConbo_codigo.Value = strCodigo

                            Dim paramConbo_boleto = New SqlParameter
                            paramConbo_boleto.ParameterName = "@conbo_boleto"
                            paramConbo_boleto.Precision = 18
                            paramConbo_boleto.Scale = 0
                            paramConbo_boleto.DbType = DbType.Double
                            ' The ticket number is sent as a Double, so the trimmed text must
                            ' convert to a number or the row fails into the outer handler.
                            paramConbo_boleto.Value = CDbl(Trim(dtsBoletos("boleto")))

                            Dim paramConbo_fecha_emision = New SqlParameter
                            paramConbo_fecha_emision.ParameterName = "@conbo_fecha_emision"
                            paramConbo_fecha_emision.SqlDbType = SqlDbType.DateTime
                            paramConbo_fecha_emision.Value = CDate(dtsBoletos("fechaemi"))

                            Dim paramConbo_credito = New SqlParameter
                            paramConbo_credito.ParameterName = "@conbo_credito"
                            paramConbo_credito.Precision = 18
                            paramConbo_credito.Scale = 2
                            paramConbo_credito.DbType = DbType.Double
                            ' Amounts are sent only for an active row (estatus 1) whose payment
                            ' concept doesn't contain CONJUNTO. Every other row, including all
                            ' ticket-stock rows, sends 0 for credit, cash, taxes, commission, its
                            ' percentage and tax, and the net.
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_credito.Value = Round(dblTarifaCred, 2)
                            Else
                                paramConbo_credito.Value = 0
                            End If

                            Dim paramConbo_contado = New SqlParameter
                            paramConbo_contado.ParameterName = "@conbo_contado"
                            paramConbo_contado.Precision = 18
                            paramConbo_contado.Scale = 2
                            paramConbo_contado.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_contado.Value = Round(dblTarifaCont, 2)
                            Else
                                paramConbo_contado.Value = 0
                            End If

                            Dim paramConbo_impuestos = New SqlParameter
                            paramConbo_impuestos.ParameterName = "@conbo_impuestos"
                            paramConbo_impuestos.Precision = 18
                            paramConbo_impuestos.Scale = 2
                            paramConbo_impuestos.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                ' Taxes and conbotrouno are rounded separately and then added.
                                ' Since conbotrouno is always 0, this is the rounded tax total.
                                paramConbo_impuestos.Value = Round(CDbl(NormalizarCantidad(dtsBoletos("impuestos"))), 2) + Round(CDbl(NormalizarCantidad(dtsBoletos("conbotrouno"))), 2)
                            Else
                                paramConbo_impuestos.Value = 0
                            End If

                            Dim paramConbo_pct_comision = New SqlParameter
                            paramConbo_pct_comision.ParameterName = "@conbo_pct_comision"
                            paramConbo_pct_comision.Precision = 18
                            paramConbo_pct_comision.Scale = 2
                            paramConbo_pct_comision.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_pct_comision.Value = Round(CDbl(NormalizarCantidad(dtsBoletos("pctcom"))), 2)
                            Else
                                paramConbo_pct_comision.Value = 0
                            End If

                            Dim paramConbo_comision = New SqlParameter
                            paramConbo_comision.ParameterName = "@conbo_comision"
                            paramConbo_comision.Precision = 18
                            paramConbo_comision.Scale = 2
                            paramConbo_comision.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_comision.Value = Round(CDbl(NormalizarCantidad(dtsBoletos("comage"))), 2)
                            Else
                                paramConbo_comision.Value = 0
                            End If

                            Dim paramConbo_iva_comision = New SqlParameter
                            paramConbo_iva_comision.ParameterName = "@conbo_iva_comision"
                            paramConbo_iva_comision.Precision = 18
                            paramConbo_iva_comision.Scale = 2
                            paramConbo_iva_comision.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_iva_comision.Value = Round(CDbl(NormalizarCantidad(dtsBoletos("ivacom"))), 2)
                            Else
                                paramConbo_iva_comision.Value = 0
                            End If

                            Dim paramConbo_otro_uno = New SqlParameter
                            paramConbo_otro_uno.ParameterName = "@conbo_otro_uno"
                            paramConbo_otro_uno.Precision = 18
                            paramConbo_otro_uno.Scale = 2
                            paramConbo_otro_uno.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                paramConbo_otro_uno.Value = 0
                            Else
                                paramConbo_otro_uno.Value = 0
                            End If

                            Dim paramConbo_otro_dos = New SqlParameter
                            paramConbo_otro_dos.ParameterName = "@conbo_otro_dos"
                            paramConbo_otro_dos.Precision = 18
                            paramConbo_otro_dos.Scale = 2
                            paramConbo_otro_dos.DbType = DbType.Double
                            paramConbo_otro_dos.Value = 0

                            Dim paramConbo_otro_tres = New SqlParameter
                            paramConbo_otro_tres.ParameterName = "@conbo_otro_tres"
                            paramConbo_otro_tres.Precision = 18
                            paramConbo_otro_tres.Scale = 2
                            paramConbo_otro_tres.DbType = DbType.Double
                            paramConbo_otro_tres.Value = 0

                            Dim paramConbo_neto = New SqlParameter
                            paramConbo_neto.ParameterName = "@conbo_neto"
                            paramConbo_neto.Precision = 18
                            paramConbo_neto.Scale = 2
                            paramConbo_neto.DbType = DbType.Double
                            If CInt(dtsBoletos("estatus")) = 1 And InStr(1, dtsBoletos("tc"), "CONJUNTO") = 0 Then
                                ' The net is the amount worked out above, rounded to two decimals,
                                ' and is subject to the same active and non-CONJUNTO rule.
                                paramConbo_neto.Value = Round(CDbl(NormalizarCantidad(dblComisionConjunto)), 2)
                            Else
                                paramConbo_neto.Value = 0
                            End If

                            Dim paramConbo_tarjeta = New SqlParameter
                            paramConbo_tarjeta.ParameterName = "@conbo_tarjeta"
                            paramConbo_tarjeta.Size = 100
                            paramConbo_tarjeta.SqlDbType = SqlDbType.NVarChar
                            ' The payment concept is sent for every row, including CONJUNTO rows
                            ' whose amounts are zeroed. Appending "" makes a DBNull value read as
                            ' empty.
                            paramConbo_tarjeta.Value = dtsBoletos("tc") & ""

                            Dim paramConbo_estatus = New SqlParameter
                            paramConbo_estatus.ParameterName = "@conbo_estatus"
                            paramConbo_estatus.Size = 50
                            paramConbo_estatus.SqlDbType = SqlDbType.NVarChar
                            ' Status 1 becomes ACTIVO and anything else becomes CANCELADO. Stock
                            ' rows always have status 0, so they always go out as CANCELADO.
                            If CInt(dtsBoletos("estatus")) = 1 Then
                                paramConbo_estatus.Value = "ACTIVO"
                            Else
                                paramConbo_estatus.Value = "CANCELADO"
                            End If

                            Dim paramConbo_domint = New SqlParameter
                            paramConbo_domint.ParameterName = "@conbo_domint"
                            paramConbo_domint.Size = 50
                            paramConbo_domint.SqlDbType = SqlDbType.NVarChar
                            ' Only an intnal of exactly N after trimming counts as domestic. Any
                            ' other value, including the empty value of stock rows, becomes
                            ' INTERNACIONAL.
                            If Trim(dtsBoletos("intnal") & "") = "N" Then
                                paramConbo_domint.Value = "DOMESTICO"
                            Else
                                paramConbo_domint.Value = "INTERNACIONAL"
                            End If

                            Dim paramConbo_seriefac = New SqlParameter
                            paramConbo_seriefac.ParameterName = "@conbo_seriefac"
                            paramConbo_seriefac.Size = 50
                            paramConbo_seriefac.SqlDbType = SqlDbType.NVarChar
                            ' The document type name is sent as read, so stock rows send an empty
                            ' series.
                            paramConbo_seriefac.Value = dtsBoletos("tipdocnom")

                            ' Stock rows carry a literal folio of 0, so they go out with
                            ' @conbo_numfac 0 whichever branch below runs.
                            Dim paramConbo_numfac = New SqlParameter
                            paramConbo_numfac.ParameterName = "@conbo_numfac"
                            paramConbo_numfac.Precision = 18
                            paramConbo_numfac.Scale = 0
                            paramConbo_numfac.DbType = DbType.Double
                            If Not IsDBNull(dtsBoletos(20)) Then
                                paramConbo_numfac.Value = CDbl(dtsBoletos("folio"))
                            Else
                                paramConbo_numfac.Value = 0
                            End If

                            Dim paramConbo_marcar = New SqlParameter
                            paramConbo_marcar.ParameterName = "@conbo_marcar"
                            paramConbo_marcar.Precision = 18
                            paramConbo_marcar.Scale = 2
                            paramConbo_marcar.DbType = DbType.Double
                            ' This value and the empty observations and iwpro ticket below are
                            ' constants, identical for every row.
                            paramConbo_marcar.Value = 0

                            Dim paramConbo_observaciones = New SqlParameter
                            paramConbo_observaciones.ParameterName = "@conbo_observaciones"
                            paramConbo_observaciones.Size = 255
                            paramConbo_observaciones.SqlDbType = SqlDbType.NVarChar
                            paramConbo_observaciones.Value = ""

                            Dim paramConbo_concil_num = New SqlParameter
                            paramConbo_concil_num.ParameterName = "@conbo_concil_num"
                            paramConbo_concil_num.Precision = 18
                            paramConbo_concil_num.Scale = 2
                            paramConbo_concil_num.DbType = DbType.Double
                            paramConbo_concil_num.Value = 2

                            Dim paramConbo_concil_cant = New SqlParameter
                            paramConbo_concil_cant.ParameterName = "@conbo_concil_cant"
                            paramConbo_concil_cant.Precision = 18
                            paramConbo_concil_cant.Scale = 2
                            paramConbo_concil_cant.DbType = DbType.Double
                            paramConbo_concil_cant.Value = 2

                            Dim paramConbo_boleto_iwpro = New SqlParameter
                            paramConbo_boleto_iwpro.ParameterName = "@conbo_boleto_iwpro"
                            paramConbo_boleto_iwpro.Size = 50
                            paramConbo_boleto_iwpro.SqlDbType = SqlDbType.NVarChar
                            paramConbo_boleto_iwpro.Value = ""

                            Dim paramConbo_ruta = New SqlParameter
                            paramConbo_ruta.ParameterName = "@conbo_ruta"
                            paramConbo_ruta.Size = 255
                            paramConbo_ruta.SqlDbType = SqlDbType.NVarChar
                            ' The service concept, trimmed, is sent as the route. Stock rows send
                            ' an empty route.
                            paramConbo_ruta.Value = Trim(dtsBoletos("concepto") & "")
                            ' The record parameter exists only in consolidated mode, matching the
                            ' PNR column that only this mode selects. Otherwise both lists are
                            ' identical.
                            If chbConsolid.Checked = True Then

                                Dim paramConbo_record = New SqlParameter
                                paramConbo_record.ParameterName = "@conbo_record"
                                paramConbo_record.Size = 20
                                paramConbo_record.SqlDbType = SqlDbType.NVarChar
                                paramConbo_record.Value = Trim(dtsBoletos("PNR") & "")

                                ' With CommandType.StoredProcedure, SqlClient binds parameters by
                                ' name, so the order of these Add calls does not have to follow
                                ' the procedure's declaration.
                                cmdBoco.Parameters.Add(paramConbo_concil_id)
                                cmdBoco.Parameters.Add(paramConbo_id)
                                cmdBoco.Parameters.Add(paramConbo_codigo)
                                cmdBoco.Parameters.Add(paramConbo_boleto)
                                cmdBoco.Parameters.Add(paramConbo_fecha_emision)
                                cmdBoco.Parameters.Add(paramConbo_contado)
                                cmdBoco.Parameters.Add(paramConbo_credito)
                                cmdBoco.Parameters.Add(paramConbo_impuestos)
                                cmdBoco.Parameters.Add(paramConbo_pct_comision)
                                cmdBoco.Parameters.Add(paramConbo_comision)
                                cmdBoco.Parameters.Add(paramConbo_iva_comision)
                                cmdBoco.Parameters.Add(paramConbo_otro_uno)
                                cmdBoco.Parameters.Add(paramConbo_otro_dos)
                                cmdBoco.Parameters.Add(paramConbo_otro_tres)
                                cmdBoco.Parameters.Add(paramConbo_neto)
                                cmdBoco.Parameters.Add(paramConbo_tarjeta)
                                cmdBoco.Parameters.Add(paramConbo_estatus)
                                cmdBoco.Parameters.Add(paramConbo_domint)
                                cmdBoco.Parameters.Add(paramConbo_marcar)
                                cmdBoco.Parameters.Add(paramConbo_observaciones)
                                cmdBoco.Parameters.Add(paramConbo_concil_num)
                                cmdBoco.Parameters.Add(paramConbo_concil_cant)
                                cmdBoco.Parameters.Add(paramConbo_seriefac)
                                cmdBoco.Parameters.Add(paramConbo_numfac)
                                cmdBoco.Parameters.Add(paramConbo_boleto_iwpro)
                                cmdBoco.Parameters.Add(paramConbo_ruta)
                                cmdBoco.Parameters.Add(paramConbo_record)
                            Else

                                cmdBoco.Parameters.Add(paramConbo_concil_id)
                                cmdBoco.Parameters.Add(paramConbo_id)
                                cmdBoco.Parameters.Add(paramConbo_codigo)
                                cmdBoco.Parameters.Add(paramConbo_boleto)
                                cmdBoco.Parameters.Add(paramConbo_fecha_emision)
                                cmdBoco.Parameters.Add(paramConbo_contado)
                                cmdBoco.Parameters.Add(paramConbo_credito)
                                cmdBoco.Parameters.Add(paramConbo_impuestos)
                                cmdBoco.Parameters.Add(paramConbo_pct_comision)
                                cmdBoco.Parameters.Add(paramConbo_comision)
                                cmdBoco.Parameters.Add(paramConbo_iva_comision)
                                cmdBoco.Parameters.Add(paramConbo_otro_uno)
                                cmdBoco.Parameters.Add(paramConbo_otro_dos)
                                cmdBoco.Parameters.Add(paramConbo_otro_tres)
                                cmdBoco.Parameters.Add(paramConbo_neto)
                                cmdBoco.Parameters.Add(paramConbo_tarjeta)
                                cmdBoco.Parameters.Add(paramConbo_estatus)
                                cmdBoco.Parameters.Add(paramConbo_domint)
                                cmdBoco.Parameters.Add(paramConbo_marcar)
                                cmdBoco.Parameters.Add(paramConbo_observaciones)
                                cmdBoco.Parameters.Add(paramConbo_concil_num)
                                cmdBoco.Parameters.Add(paramConbo_concil_cant)
                                cmdBoco.Parameters.Add(paramConbo_seriefac)
                                cmdBoco.Parameters.Add(paramConbo_numfac)
                                cmdBoco.Parameters.Add(paramConbo_boleto_iwpro)
                                cmdBoco.Parameters.Add(paramConbo_ruta)
                            End If
                            ' A failed insert closes the private connection, shows the message and
                            ' returns False. Rows already inserted stay pending in myTrans for the
                            ' caller to commit or roll back.
                            Try
                                cmdBoco.ExecuteScalar()
                            Catch ex As Exception
                                cnAux.Close()
                                ' intIdioma picks Spanish (1), English (2) or Portuguese (3). Any
                                ' other value shows no message, but the function still returns
                                ' False.
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                InfoBO = False
                                Exit Function
                            End Try
                        End If
                    Catch ex As Exception
                        ' Same cleanup as the insert handler, applied to conversion or lookup
                        ' errors while building a row.
                        cnAux.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        InfoBO = False
                        Exit Function
                    End Try
                Loop
                ' Reached when every row has been read. An empty result set also gives True.
                dtsBoletos.Close()

                cnAux.Close()

                InfoBO = True

        End Select


    End Function
End Class

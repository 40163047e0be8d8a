' Builds the consolidated back-office rows of a BSP conciliation by calling the InsertaBOConsolid
' stored procedure once per ticket number, on the caller's connection and inside the caller's
' transaction. The work runs only when intBO is 0. It opens two more connections from DbConn: one
' streams the conciliation's ticket numbers while the other runs the detail queries, so two
' readers and the insert command can be active at the same time. A first step copies the BSP cash
' and credit fares into boleto_informacion. Next, one pass inserts the conciliation's own tickets,
' and a second pass inserts sold tickets that share a booking record with it but are not listed in
' it. Both passes share a running row counter and the last ticket number seen, so they must run in
' this order.
Imports System.Data.SqlClient

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Returns True only when the conciliation listed at least one ticket and no step failed. It
  ''' returns False when intBO is not 0, when DbConn yields Nothing, when the conciliation is empty,
  ''' and on any caught error. Rows already inserted through cnOtr and myTrans before a failure stay
  ''' in that transaction, which this method neither commits nor rolls back. dtFecIni and dtFecFin
  ''' bound the emission dates used by the fare update and by the second pass's exclusion list.
  ''' </summary>
  Public Function InfoBO_CONSOLID(strArchBO As String, strIata As String, dtFecIni As DateTime, dtFecFin As DateTime, _
                                  ByVal dblIdConcil As Double, ByVal cnOtr As SqlConnection, _
                                  ByVal myTrans As SqlClient.SqlTransaction, ByVal intBO As Integer) As Boolean
    Dim strNumBol As String
    Dim dblBoleto As Double

    ' Only intBO = 0 does any work. Every other value falls to the empty Case Else, so the
    ' function returns its default False.
    Select Case intBO
      Case 0

        ' dblBoleto holds the ticket number of the last row inserted. The value 0 means none yet,
        ' so the first row read always counts as new unless its ticket number is itself 0.
        dblBoleto = 0
        strNumBol = ""

        Dim cnAux As SqlConnection
        ' cnAux carries cm, the command that runs the fare update and every detail query. If
        ' DbConn returns Nothing, the whole body is skipped and the result stays False.
        cnAux = DbConn()

        If Not cnAux Is Nothing Then

            'Registrar las contabilidades en la BD
            '-------------------------------------------------------------------------------
            Dim cmdInsertaBOConsolid As SqlCommand
            ' The insert command runs on the caller's connection and inside myTrans, so every row
            ' written here commits or rolls back with the caller's work. It is created once, and
            ' its parameter set is rebuilt for each ticket.
            cmdInsertaBOConsolid = New SqlCommand
            With cmdInsertaBOConsolid
                .Connection = cnOtr
                .Transaction = myTrans
                ' A CommandTimeout of 0 lets each procedure call run with no time limit.
                .CommandTimeout = 0
                .CommandType = CommandType.StoredProcedure
                .CommandText = "InsertaBOConsolid"
            End With

            '-----------------------------------------------------

            'Detalle de los boletos conciliados
            '--------------------------------------------------------------------------
            Dim cm As SqlCommand
            cm = New SqlCommand
            ' cm also has no time limit. It is reused for the update and for every per-ticket
            ' query, so its parameters persist between executions.
            cm.CommandTimeout = 0

            With cm
                .Connection = cnAux
            End With
            ' @iata is added once and stays on cm for every query it runs. If() turns a Nothing
            ' argument into an empty string, so the parameter always has a value.
            cm.Parameters.AddWithValue("@iata", If(strIata, ""))

            Dim strSelect As String
            Dim drReader As SqlClient.SqlDataReader
            strSelect = ""

            '----------------------------------------------------------------------------
            Dim cmdAux As SqlCommand
            Dim cnAux1 As SqlConnection
            Dim drReaderAux As SqlClient.SqlDataReader

            ' cmdAux gets its own connection, cnAux1, because its reader stays open for the whole
            ' first pass while cm opens readers on cnAux and the insert runs on cnOtr. A
            ' SqlConnection without multiple active result sets allows only one open reader at a
            ' time.
            cnAux1 = DbConn()
            cmdAux = New SqlCommand
            cmdAux.Connection = cnAux1
            ' 7200 seconds is the time limit for listing the conciliation's tickets.
            cmdAux.CommandTimeout = 7200

            '----------------------------------------------------------------------------
            Dim lngConBo As Integer
            ' dblTarifa and dblTarifaCredito take the cash and credit fares that the update below
            ' copied into boleto_informacion. They are reloaded for each inserted ticket and drive
            ' the choice of net-fare formula.
            Dim dblTarifa As Double
            Dim dblTarifaCredito As Double
            Dim dblTarifaNeta As Double
            Dim strCodigoAero As String

            ' lngConBo numbers the inserted rows across both passes. strCodigoAero is reassigned
            ' only when a provider code has one to three characters, so otherwise it keeps the
            ' value from the previous row.
            lngConBo = 0
            dblTarifaNeta = 0
            strCodigoAero = ""

            ' Each batch sets READ UNCOMMITTED, so its reads take no shared locks and do not wait
            ' on rows locked by other open transactions. The cost is that those reads can see
            ' uncommitted data.
            strSelect = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
            strSelect &= "BEGIN TRANSACTION; "

            ' This update copies conbsp_contado and conbsp_credito onto each boleto_informacion
            ' row whose fv_numero matches a conciliation row. It is filtered by ticket number and
            ' emission date only, not by dblIdConcil.
            strSelect &= "UPDATE boleto_informacion "
            strSelect &= "SET "
            strSelect &= "bolinfo_tarifa_contado = a.conbsp_contado, "
            strSelect &= "bolinfo_tarifa_credito = a.conbsp_credito "

            strSelect &= "FROM "
            strSelect &= "tsr_conciliacion_bsp a "

            strSelect &= "WHERE "
            strSelect &= "boleto_informacion.fv_numero = a.conbsp_boleto AND "

            ' BETWEEN includes both end dates. The yyyyMMdd form is an unseparated literal that
            ' SQL Server reads the same way under any language or date-format setting.
            strSelect &= "a.conbsp_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' "
            strSelect &= " COMMIT TRANSACTION; "

            ' The update must run before the per-ticket queries, because those read
            ' bolinfo_tarifa_contado and bolinfo_tarifa_credito to choose the net-fare formula.
            cm.CommandText = strSelect
            ' A failure here is caught and ignored. Both passes still run, using whatever fares
            ' boleto_informacion already held.
            Try
                cm.ExecuteScalar()
            Catch ex As Exception
            End Try


            ' This query lists the ticket numbers of this conciliation. dblIdConcil is written
            ' into the text as a number, so 345 becomes concil_id = 345.
            strSelect = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
            strSelect &= "BEGIN TRANSACTION; "

            strSelect &= "SELECT conbsp_boleto "
            strSelect &= "FROM tsr_conciliacion_bsp "
            strSelect &= "WHERE "
            strSelect &= "concil_id = " & dblIdConcil

            strSelect &= " COMMIT TRANSACTION; "

            cmdAux.CommandText = strSelect
            Try
            ' This outer loop runs one detail query per conciliation ticket, in whatever order the
            ' server returns them, since no ORDER BY is given. drReader stays open throughout.
            drReader = cmdAux.ExecuteReader
            While drReader.Read

                ' cm is reused for every ticket. Removing the previous @boleto before adding the
                ' new one keeps exactly one value per parameter name.
                If cm.Parameters.Contains("@boleto") Then cm.Parameters.RemoveAt("@boleto")
                cm.Parameters.AddWithValue("@boleto", drReader("conbsp_boleto"))

                ' The first arm returns the sold ticket for documents of tipdoc_tipo 2 at this
                ' IATA with a positive folio. Correlated subqueries add the tax sum, a payment
                ' concept as tc, and counts and sums of payments split into two groups of fp_tipo
                ' values.
                strSelect = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
                strSelect &= "BEGIN TRANSACTION; "
                strSelect &= "SELECT "
                strSelect &= "b.fv_numero AS boleto, "
                strSelect &= "c.prov_codigo_bsp AS la, "
                strSelect &= "d.bolinfo_fecha_emision AS fechaemi, "
                strSelect &= "b.docserv_tarifa_nacional AS tarifa, "
                strSelect &= "b.docserv_monto_credito AS credito, "
                ' The tax sum covers one service line. ISNULL turns a line with no taxes into 0
                ' rather than NULL, so the later CDbl calls receive a number.
                strSelect &= "ISNULL((" '--Impuestos
                strSelect &= "SELECT SUM(x.docimp_monto) "
                strSelect &= "FROM "
                strSelect &= "documento_impuesto x, "
                strSelect &= "impuesto y "
                strSelect &= "WHERE "
                strSelect &= "x.imp_id = y.imp_id AND "
                strSelect &= "x.suc_id = b.suc_id AND "
                strSelect &= "x.tipdoc_id = b.tipdoc_id AND "
                strSelect &= "x.doc_folio = b.doc_folio AND "
                strSelect &= "x.docserv_id = b.docserv_id "
                strSelect &= "),0) AS impuestos, "
                strSelect &= "(b.docserv_pctcom_agencia) AS pctcom, "
                strSelect &= "b.docserv_comision_agencia AS comage, "
                strSelect &= "b.docserv_pct_ivacom AS pctivacom, "
                strSelect &= "b.docserv_ivacom AS ivacom, "
                strSelect &= "a.tipdoc_id AS tipdoc, "
                strSelect &= "e.tipdoc_nombre AS tipdocnom, "
                strSelect &= "a.doc_folio AS folio, "
                strSelect &= "d.bolinfo_estatus AS estatus, "
                strSelect &= "b.docserv_concepto AS concepto, "
                ' tc is the concept of one payment row of the document (TOP 1 with no ORDER BY).
                ' It is '' when the document has no payments, and it is later searched for the
                ' word CONJUNTO.
                strSelect &= "ISNULL((" '-- Tarjeta de Credito
                strSelect &= "SELECT TOP 1 "
                strSelect &= "docfp_concepto "
                strSelect &= "From "
                strSelect &= "documento_forma_pago "
                strSelect &= "Where "
                strSelect &= "suc_id = a.suc_id AND "
                strSelect &= "tipdoc_id = a.tipdoc_id AND "
                strSelect &= "doc_folio = a.doc_folio "
                strSelect &= "), '') AS tc, "
                strSelect &= "a.doc_iata AS iata, "
                strSelect &= "b.docserv_concepto AS concepto, "
                ' The payment columns split the document's payments by fp_tipo into the groups
                ' (1,7,3,8) and (2,4,5,6), giving a row count and an amount for each group.
                strSelect &= "("
                strSelect &= "SELECT "
                strSelect &= "COUNT(*) "
                strSelect &= "From "
                strSelect &= "documento_forma_pago, "
                strSelect &= "forma_pago "
                strSelect &= "Where "
                strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
                strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
                strSelect &= ") AS contadox, "
                strSelect &= "ISNULL(("
                strSelect &= "SELECT "
                strSelect &= "SUM(docfp_monto) "
                strSelect &= "From "
                strSelect &= "documento_forma_pago, "
                strSelect &= "forma_pago "
                strSelect &= "Where "
                strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
                strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
                strSelect &= "), 0) AS montofpcont, "
                strSelect &= "("
                strSelect &= "SELECT "
                strSelect &= "COUNT(*) "
                strSelect &= "From "
                strSelect &= "documento_forma_pago, "
                strSelect &= "forma_pago "
                strSelect &= "Where "
                strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
                strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
                strSelect &= ") AS creditox, "
                strSelect &= "ISNULL(("
                strSelect &= "SELECT "
                strSelect &= "SUM(docfp_monto) "
                strSelect &= "From "
                strSelect &= "documento_forma_pago, "
                strSelect &= "forma_pago "
                strSelect &= "Where "
                strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
                strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
                strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
                strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
                strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
                strSelect &= "), 0) AS montofpcred, "
                strSelect &= "b.docserv_intnal AS intnal, "
                ' The BSP fares written by the update arrive here with NULL turned into 0. The
                ' net-fare cases below branch on whether each of them is zero.
                strSelect &= "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
                strSelect &= "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
                ' conbotrouno is a literal 0 in every query of this method. Adding it in the fare
                ' formulas and in @conbo_impuestos therefore changes nothing.
                strSelect &= "0 As conbotrouno "
                ' ComAgencia and ComAgenciaIVA carry the same sources as comage and ivacom, but
                ' with NULL mapped to 0. PNR is the booking record, '' when the document has none.
                strSelect &= " , ISNULL(b.docserv_comision_agencia, 0) AS ComAgencia "
                strSelect &= " , ISNULL(b.docserv_ivacom, 0) AS ComAgenciaIVA "
                strSelect &= " , ISNULL(a.doc_record, '') As PNR "
                strSelect &= "FROM "
                strSelect &= "documento a, "
                strSelect &= "documento_servicio b, "
                strSelect &= "proveedor c, "
                strSelect &= "boleto_informacion d, "
                strSelect &= "tipo_documento e "
                strSelect &= "WHERE "
                strSelect &= "b.suc_id = a.suc_id AND "
                strSelect &= "b.tipdoc_id = a.tipdoc_id AND "
                strSelect &= "b.doc_folio = a.doc_folio AND "
                strSelect &= "b.prov_id = c.prov_id AND "
                strSelect &= "d.fv_numero = b.fv_numero AND "
                strSelect &= "a.tipdoc_id = e.tipdoc_id AND "
                strSelect &= "e.tipdoc_tipo = 2 AND "
                ' Only matching status pairs pass: document and ticket both 0, or both 1. A ticket
                ' whose two statuses disagree yields no row from this arm.
                strSelect &= "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
                strSelect &= "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
                strSelect &= "a.doc_iata = @iata AND "
                ' The provider must be of a type flagged BSP or low cost in tipo_proveedor.
                strSelect &= "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
                strSelect &= "a.doc_folio > 0 AND "
                strSelect &= "b.fv_numero = @boleto "
                ' The second arm covers a ticket that is in boleto_informacion with status 0,
                ' inside a stock range of this IATA, and never used in documento_servicio. The
                ' first arm requires the ticket to be in documento_servicio, so one ticket comes
                ' from at most one arm. The column names all come from the first arm.
                strSelect &= "UNION ALL "
                'Si existe en SAAI pero no en ANTEL
                '---------------------------------------------------------------------------------
                strSelect &= "SELECT "
                strSelect &= "a.fv_numero AS boleto, "
                strSelect &= "'' AS la, "
                strSelect &= "a.bolinfo_fecha_emision AS fechaemi, "
                strSelect &= "0 AS tarifa, "
                strSelect &= "0 AS credito, "
                strSelect &= "0 impuestos, "
                strSelect &= "0 AS pctcom, "
                strSelect &= "0 AS comage, "
                strSelect &= "0 AS pctivacom, "
                strSelect &= "0 AS ivacom, "
                strSelect &= "'' AS tipdoc, "
                strSelect &= "'' AS tipdocnom, "
                strSelect &= "0 AS folio, "
                ' Because this arm requires bolinfo_estatus = 0, its rows are stored as CANCELADO
                ' with every gated amount 0. Their intnal of '' makes them INTERNACIONAL, and
                ' their empty la leaves the provider code from the previous row.
                strSelect &= "a.bolinfo_estatus AS estatus, "
                strSelect &= "'' AS concepto, "
                strSelect &= "'' AS tc, "
                strSelect &= "b.iata AS iata, "
                strSelect &= "'' AS concepto, "
                strSelect &= "0 AS contadox, "
                strSelect &= "0 AS montofpcont, "
                strSelect &= "0 AS creditox, "
                strSelect &= "0 AS montofpcred, "
                strSelect &= "'' AS intnal, "
                strSelect &= "0, "
                strSelect &= "0, "
                strSelect &= "0 AS conbotrouno "
                strSelect &= " , 0 AS ComAgencia "
                strSelect &= " , 0 AS ComAgenciaIVA "
                strSelect &= " , '' As PNR "
                strSelect &= "FROM "
                strSelect &= "boleto_informacion a,"
                strSelect &= "dotacion_boleto b "
                strSelect &= "WHERE"
                strSelect &= "(a.fv_numero BETWEEN b.dotbol_numero_inicia AND b.dotbol_numero_termina AND "
                strSelect &= "a.fv_numero NOT IN(SELECT fv_numero FROM documento_servicio)) AND "
                strSelect &= "a.bolinfo_estatus = 0 AND "
                strSelect &= "b.iata = @iata AND "
                strSelect &= "a.fv_numero = @boleto "

                strSelect &= " COMMIT TRANSACTION; "

                cm.CommandText = strSelect
                ' drReaderAux occupies cnAux until it is closed after the inner loop. It must be
                ' closed before cm executes again for the next conciliation ticket.
                drReaderAux = cm.ExecuteReader
                ' Each row may raise a conversion error. The Catch below shows it and ends the
                ' run, as a failed insert does.
                While drReaderAux.Read
                    strNumBol = drReaderAux("boleto")
                    Try
                        ' A row whose ticket number equals the previous row's is skipped entirely:
                        ' no insert and no counter step. For example, rows for 101, 101 and 102
                        ' insert two rows, with conbo_id 1 and 2. The first matching row of a
                        ' ticket is the one used.
                        If dblBoleto <> CDbl(drReaderAux("boleto")) Then
                            dblBoleto = drReaderAux("boleto")
                            ' conbo_id is a running counter shared by both passes and starts at 1.
                            ' It is advanced before the values are converted.
                            lngConBo = lngConBo + 1
                            ' The net is reset so that a row matching none of the four cases
                            ' below, such as one with a negative fare, stores 0.
                            dblTarifaNeta = 0
                            '-- contado---
                            dblTarifa = drReaderAux("bolinfo_tarifa_contado")

                            'credito
                            dblTarifaCredito = drReaderAux("bolinfo_tarifa_credito")
                            '----------
                            If dblTarifaCredito > 0 And dblTarifa = 0 Then
                                ' For a credit-only ticket with chbConsolid unchecked, the net is
                                ' minus (commission less its VAT), or minus (commission plus its
                                ' VAT) when strTechUsuId is "169". For example, comage 100 and
                                ' ivacom 16 give -84, or -116 for that user. With chbConsolid
                                ' checked, the net is 0.
                                If chbConsolid.Checked = False Then
                                    If strTechUsuId = "169" Then
                                        dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("comage"))) + Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                                    Else
                                        dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                                    End If
                                    dblTarifaNeta = dblTarifaNeta * -1
                                Else
                                    dblTarifaNeta = 0
                                End If
                            End If
                            ' For a cash-only ticket, the net is fare plus taxes minus commission,
                            ' rounded to cents, and then minus the VAT rounded to cents. For
                            ' example, tarifa 1000, impuestos 200, comage 100 and ivacom 16 give
                            ' 1100 - 16 = 1084.
                            If dblTarifa > 0 And dblTarifaCredito = 0 Then
                                ' Math.Round with two places rounds a midpoint to the even digit,
                                ' so an exactly representable 0.125 becomes 0.12, not 0.13.
                                dblTarifaNeta = Math.Round(dblTarifa + (CDbl(drReaderAux("impuestos")) + CDbl(drReaderAux("conbotrouno"))) - CDbl(drReaderAux("comage")), 2) - Math.Round((CDbl(NormalizarCantidad(drReaderAux("ivacom")))), 2)
                                ' With chbConsolid checked, the commission and its VAT are added
                                ' back. The example above becomes 1084 + 100 + 16 = 1200, which is
                                ' the fare plus taxes.
                                If chbConsolid.Checked = True Then
                                    dblTarifaNeta = dblTarifaNeta + CDbl(NormalizarCantidad(drReaderAux("ComAgencia"))) + CDbl(NormalizarCantidad(drReaderAux("ComAgenciaIVA")))
                                End If
                            End If
                            ' When both fares are set, the credit fare is left out of the net. The
                            ' result is cash fare plus taxes minus commission minus rounded VAT,
                            ' and chbConsolid has no effect. The numbers above give 1084 again.
                            If dblTarifa > 0 And dblTarifaCredito > 0 Then
                                dblTarifaNeta = dblTarifa + (CDbl(NormalizarCantidad(drReaderAux("impuestos"))) + CDbl(drReaderAux("conbotrouno"))) - CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                            End If
                            ' When neither fare is set, the net is taxes minus commission minus
                            ' rounded VAT. For example, impuestos 200, comage 100 and ivacom 16
                            ' give 84, and a stock-range row with all zeros gives 0.
                            If dblTarifa = 0 And dblTarifaCredito = 0 Then
                                dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("impuestos"))) + CDbl(drReaderAux("conbotrouno")) - CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                            End If

                            ' The same command serves every ticket, so the previous row's
                            ' parameters are removed before this row's new SqlParameter objects
                            ' are added.
                            cmdInsertaBOConsolid.Parameters.Clear()

                            ' Each numeric value goes out as DbType.Double. Rounding to cents is
                            ' done in code with Math.Round before the value is assigned.
                            Dim paramConcilId As New SqlParameter
                            With paramConcilId
                                .ParameterName = "@concil_id"
                                .Precision = 18
                                .Scale = 0
                                .DbType = DbType.Double
                                .Value = dblIdConcil
                            End With

                            Dim paramNumeroConcid As New SqlParameter
                            With paramNumeroConcid
                                .ParameterName = "@conbo_id"
                                .Precision = 18
                                .Scale = 0
                                .DbType = DbType.Double
                                .Value = lngConBo
                            End With

                            ' The provider's BSP code is left-padded with zeros to three
                            ' characters, so "7" becomes "007" and "57" becomes "057". An empty
                            ' code, or one longer than three, matches no case and keeps
                            ' strCodigoAero from the previous inserted row ('' for the first). The
                            ' & "" turns DBNull into '' before Trim.
                            Select Case Len(Trim(drReaderAux("la") & ""))
                                Case 1
                                    strCodigoAero = "00" & Trim(drReaderAux("la") & "")
                                Case 2
                                    strCodigoAero = "0" & Trim(drReaderAux("la") & "")
                                Case 3
                                    strCodigoAero = Trim(drReaderAux("la") & "")
                            End Select

                            Dim paramCodigo As New SqlParameter
                            With paramCodigo
                                .ParameterName = "@conbo_codigo"
                                .Size = 50
                                .SqlDbType = SqlDbType.NVarChar
                                .Value = strCodigoAero
                            End With

                            Dim paramNumeroBoleto As New SqlParameter
                            With paramNumeroBoleto
                                .ParameterName = "@conbo_boleto"
                                .Precision = 18
                                .Scale = 0
                                .DbType = DbType.Double
                                ' The ticket is sent as a number, so any leading zeros in its text
                                ' form are not kept: "0012345" is sent as 12345.
                                .Value = CDbl(Trim(drReaderAux("boleto")))
                            End With

                            Dim paramFechaEmision As New SqlParameter
                            With paramFechaEmision
                                .ParameterName = "@conbo_fecha_emision"
                                .SqlDbType = SqlDbType.DateTime
                                .Value = CDate(drReaderAux("fechaemi"))
                            End With

                            Dim paramCredito As New SqlParameter
                            With paramCredito
                                .ParameterName = "@conbo_credito"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                ' Amounts are reported only for an active ticket (estatus 1) whose
                                ' payment concept does not contain CONJUNTO, and otherwise each
                                ' gated amount is 0. InStr returns 0 both when the word is absent
                                ' and when tc is '', so a ticket with no payment row still reports
                                ' amounts.
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    .Value = Math.Round(dblTarifaCredito, 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramTarifaNeta As New SqlParameter
                            With paramTarifaNeta
                                ' This parameter carries the cash fare dblTarifa as
                                ' @conbo_contado. The computed net goes to @conbo_neto through
                                ' paramTarifaBase.
                                .ParameterName = "@conbo_contado"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    .Value = Math.Round(dblTarifa, 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramImpuestos As New SqlParameter
                            With paramImpuestos
                                .ParameterName = "@conbo_impuestos"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    ' Taxes and conbotrouno are rounded separately and then added.
                                    ' Since conbotrouno is 0, the result is the tax sum to cents.
                                    .Value = Math.Round(CDbl(CStr(drReaderAux("impuestos"))), 2) + Math.Round(CDbl(CStr(drReaderAux("conbotrouno"))), 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramPctComision As New SqlParameter
                            With paramPctComision
                                .ParameterName = "@conbo_pct_comision"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    ' The commission percentage, commission and commission VAT are
                                    ' copied as read and rounded to cents under the same gate,
                                    ' with no recalculation.
                                    .Value = Math.Round(CDbl(CStr(drReaderAux("pctcom"))), 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramComision As New SqlParameter
                            With paramComision
                                .ParameterName = "@conbo_comision"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    .Value = Math.Round(CDbl(CStr(drReaderAux("comage"))), 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramIvaComision As New SqlParameter
                            With paramIvaComision
                                .ParameterName = "@conbo_iva_comision"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    .Value = Math.Round(CDbl(CStr(drReaderAux("ivacom"))), 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramOtroUno As New SqlParameter
                            With paramOtroUno
                                .ParameterName = "@conbo_otro_uno"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                ' @conbo_otro_uno is 0 on both branches, as are @conbo_otro_dos
                                ' and @conbo_otro_tres, for every row.
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    .Value = 0
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramOtroDos As New SqlParameter
                            With paramOtroDos
                                .ParameterName = "@conbo_otro_dos"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                .Value = 0
                            End With

                            Dim paramOtroTres As New SqlParameter
                            With paramOtroTres
                                .ParameterName = "@conbo_otro_tres"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                .Value = 0
                            End With

                            Dim paramTarifaBase As New SqlParameter
                            With paramTarifaBase
                                .ParameterName = "@conbo_neto"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                    ' @conbo_neto receives the net computed above, rounded to
                                    ' cents, under the same gate. A cancelled ticket stores 0 here
                                    ' even though its net was computed.
                                    .Value = Math.Round(CDbl(CStr(dblTarifaNeta)), 2)
                                Else
                                    .Value = 0
                                End If
                            End With

                            Dim paramTarjeta As New SqlClient.SqlParameter
                            With paramTarjeta
                                .ParameterName = "@conbo_tarjeta"
                                .Size = 100
                                .SqlDbType = SqlDbType.NVarChar
                                ' @conbo_tarjeta receives the payment concept whatever the
                                ' ticket's status.
                                .Value = drReaderAux("tc") & ""
                            End With

                            Dim paramEstatus As New SqlParameter
                            With paramEstatus
                                .ParameterName = "@conbo_estatus"
                                .Size = 50
                                .SqlDbType = SqlDbType.NVarChar
                                ' Any estatus other than 1, including 0 from the stock-range arm,
                                ' is stored as CANCELADO.
                                If CInt(drReaderAux("estatus")) = 1 Then
                                    .Value = "ACTIVO"
                                Else
                                    .Value = "CANCELADO"
                                End If
                            End With

                            Dim paramDomInt As New SqlParameter
                            With paramDomInt
                                .ParameterName = "@conbo_domint"
                                .Size = 50
                                .SqlDbType = SqlDbType.NVarChar
                                ' Only an exact "N" after trimming counts as domestic. Anything
                                ' else, including NULL or '' from the stock-range arm, becomes
                                ' INTERNACIONAL.
                                If Trim(drReaderAux("intnal") & "") = "N" Then
                                    .Value = "DOMESTICO"
                                Else
                                    .Value = "INTERNACIONAL"
                                End If
                            End With

                            Dim paramSerieFac As New SqlParameter
                            With paramSerieFac
                                .ParameterName = "@conbo_seriefac"
                                .Size = 50
                                .SqlDbType = SqlDbType.NVarChar
                                ' tipdocnom is passed unchanged, so a NULL reaches the procedure
                                ' as a database null.
                                .Value = drReaderAux("tipdocnom")
                            End With

                            Dim paramNumFac As New SqlParameter
                            With paramNumFac
                                .ParameterName = "@conbo_numfac"
                                .Precision = 18
                                .Scale = 0
                                .DbType = DbType.Double
                                If Not IsDBNull(drReaderAux.Item(20)) Then
                                    .Value = CDbl(drReaderAux("folio"))
                                Else
                                    .Value = 0
                                End If
                            End With

                            ' @conbo_marcar is always 0, and @conbo_observaciones and
                            ' @conbo_boleto_iwpro are always empty strings.
                            Dim paramMarcar As New SqlParameter
                            With paramMarcar
                                .ParameterName = "@conbo_marcar"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                .Value = 0
                            End With

                            Dim paramObservaciones As New SqlClient.SqlParameter
                            With paramObservaciones
                                .ParameterName = "@conbo_observaciones"
                                .Size = 255
                                .SqlDbType = SqlDbType.NVarChar
                                .Value = ""
                            End With

                            Dim paramConBoConcilNum As New SqlParameter
                            With paramConBoConcilNum
                                .ParameterName = "@conbo_concil_num"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                ' @conbo_concil_num and @conbo_concil_cant are fixed at 2 for
                                ' every row this method writes.
                                .Value = 2
                            End With

                            Dim paramConBoConcilCant As New SqlParameter
                            With paramConBoConcilCant
                                .ParameterName = "@conbo_concil_cant"
                                .Precision = 18
                                .Scale = 2
                                .DbType = DbType.Double
                                .Value = 2
                            End With

                            Dim paramNumeroBoletoIwpro As New SqlParameter
                            With paramNumeroBoletoIwpro
                                .ParameterName = "@conbo_boleto_iwpro"
                                .Size = 50
                                .SqlDbType = SqlDbType.NVarChar
                                .Value = ""
                            End With

                            Dim paramRuta As New SqlParameter
                            With paramRuta
                                .ParameterName = "@conbo_ruta"
                                .Size = 255
                                .SqlDbType = SqlDbType.NVarChar
                                ' The select list has two columns named concepto, and both come
                                ' from docserv_concepto, so the name lookup gives the same route
                                ' text whichever one it finds.
                                .Value = Trim(drReaderAux("concepto") & "")
                            End With
                            Dim paramRecord As New SqlParameter
                            With paramRecord
                                .ParameterName = "@conbo_record"
                                .Size = 20
                                .SqlDbType = SqlDbType.NVarChar
                                ' The record is trimmed, and the parameter's Size of 20 caps what
                                ' is sent.
                                .Value = Trim(drReaderAux("PNR") & "")
                            End With

                            ' The parameters are added in a fixed order. For a stored procedure,
                            ' SqlClient matches them by name, so each ParameterName must match the
                            ' procedure's own parameter names.
                            cmdInsertaBOConsolid.Parameters.Add(paramConcilId)
                            cmdInsertaBOConsolid.Parameters.Add(paramNumeroConcid)
                            cmdInsertaBOConsolid.Parameters.Add(paramCodigo)
                            cmdInsertaBOConsolid.Parameters.Add(paramNumeroBoleto)
                            cmdInsertaBOConsolid.Parameters.Add(paramFechaEmision)
                            cmdInsertaBOConsolid.Parameters.Add(paramTarifaNeta)
                            cmdInsertaBOConsolid.Parameters.Add(paramCredito)
                            cmdInsertaBOConsolid.Parameters.Add(paramImpuestos)
                            cmdInsertaBOConsolid.Parameters.Add(paramPctComision)
                            cmdInsertaBOConsolid.Parameters.Add(paramComision)
                            cmdInsertaBOConsolid.Parameters.Add(paramIvaComision)
                            cmdInsertaBOConsolid.Parameters.Add(paramOtroUno)
                            cmdInsertaBOConsolid.Parameters.Add(paramOtroDos)
                            cmdInsertaBOConsolid.Parameters.Add(paramOtroTres)
                            cmdInsertaBOConsolid.Parameters.Add(paramTarifaBase)
                            cmdInsertaBOConsolid.Parameters.Add(paramTarjeta)
                            cmdInsertaBOConsolid.Parameters.Add(paramEstatus)
                            cmdInsertaBOConsolid.Parameters.Add(paramDomInt)
                            cmdInsertaBOConsolid.Parameters.Add(paramMarcar)
                            cmdInsertaBOConsolid.Parameters.Add(paramObservaciones)
                            cmdInsertaBOConsolid.Parameters.Add(paramConBoConcilNum)
                            cmdInsertaBOConsolid.Parameters.Add(paramConBoConcilCant)
                            cmdInsertaBOConsolid.Parameters.Add(paramSerieFac)
                            cmdInsertaBOConsolid.Parameters.Add(paramNumFac)
                            cmdInsertaBOConsolid.Parameters.Add(paramNumeroBoletoIwpro)
                            cmdInsertaBOConsolid.Parameters.Add(paramRuta)
                            cmdInsertaBOConsolid.Parameters.Add(paramRecord)

                            Try
                                ' ExecuteScalar runs the procedure and its returned value is
                                ' discarded; only an exception changes the flow.
                                cmdInsertaBOConsolid.ExecuteScalar()

                            Catch ex As Exception
                                ' On an insert failure, both helper connections are closed and
                                ' Exit Function returns False at once, so no later row or the
                                ' second pass runs.
                                cnAux.Close()
                                cnAux1.Close()
                                ' intIdioma selects the message language: 1 Spanish, 2 English, 3
                                ' Portuguese. Any other value shows no message, but the function
                                ' still returns False.
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                InfoBO_CONSOLID = False
                                Exit Function
                            End Try
                        End If
                    Catch ex As Exception
                        ' This Catch covers everything else done for the row, such as reading and
                        ' converting columns and building parameters, and ends the run the same
                        ' way.
                        cnAux.Close()
                        cnAux1.Close()
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        InfoBO_CONSOLID = False
                        Exit Function
                    End Try

                End While
                ' Closing drReaderAux frees cnAux for the next ticket's query. The result becomes
                ' True after any conciliation ticket completes, and only a later failure turns it
                ' back to False.
                drReaderAux.Close()
                InfoBO_CONSOLID = True
            End While
            ' After this, cnAux1 has no open reader. The second pass reads through cm on cnAux and
            ' writes through cnOtr.
            drReader.Close()

            '-----------------------------------------------------------------------------------------------
            strSelect = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
            ' The second pass collects sold tickets of this IATA whose booking record matches a
            ' record of this conciliation, but whose ticket number is not among its tickets.
            ' Unlike the first pass, this query is built and run once for all tickets.
            strSelect &= "BEGIN TRANSACTION; "
            strSelect &= "SELECT "
            strSelect &= "b.fv_numero AS boleto, "
            strSelect &= "c.prov_codigo_bsp AS la, "
            strSelect &= "d.bolinfo_fecha_emision AS fechaemi, "
            strSelect &= "b.docserv_tarifa_nacional AS tarifa, "
            strSelect &= "b.docserv_monto_credito AS credito, "
            strSelect &= "ISNULL((" '--Impuestos
            strSelect &= "SELECT SUM(x.docimp_monto) "
            strSelect &= "FROM "
            strSelect &= "documento_impuesto x, "
            strSelect &= "impuesto y "
            strSelect &= "WHERE "
            strSelect &= "x.imp_id = y.imp_id AND "
            strSelect &= "x.suc_id = b.suc_id AND "
            strSelect &= "x.tipdoc_id = b.tipdoc_id AND "
            strSelect &= "x.doc_folio = b.doc_folio AND "
            strSelect &= "x.docserv_id = b.docserv_id "
            strSelect &= "),0) AS impuestos, "
            strSelect &= "(b.docserv_pctcom_agencia) AS pctcom, "
            strSelect &= "b.docserv_comision_agencia AS comage, "
            strSelect &= "b.docserv_pct_ivacom AS pctivacom, "
            strSelect &= "b.docserv_ivacom AS ivacom, "
            strSelect &= "a.tipdoc_id AS tipdoc, "
            strSelect &= "e.tipdoc_nombre AS tipdocnom, "
            strSelect &= "a.doc_folio AS folio, "
            strSelect &= "d.bolinfo_estatus AS estatus, "
            strSelect &= "b.docserv_concepto AS concepto, "
            strSelect &= "ISNULL((" '-- Tarjeta de Credito
            strSelect &= "SELECT TOP 1 "
            strSelect &= "docfp_concepto "
            strSelect &= "From "
            strSelect &= "documento_forma_pago "
            strSelect &= "Where "
            strSelect &= "suc_id = a.suc_id AND "
            strSelect &= "tipdoc_id = a.tipdoc_id AND "
            strSelect &= "doc_folio = a.doc_folio "
            strSelect &= "), '') AS tc, "
            strSelect &= "a.doc_iata AS iata, "
            strSelect &= "b.docserv_concepto AS concepto, "
            strSelect &= "("
            strSelect &= "SELECT "
            strSelect &= "COUNT(*) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
            strSelect &= ") AS contadox, "
            strSelect &= "ISNULL(("
            strSelect &= "SELECT "
            strSelect &= "SUM(docfp_monto) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
            strSelect &= "), 0) AS montofpcont, "
            strSelect &= "("
            strSelect &= "SELECT "
            strSelect &= "COUNT(*) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
            strSelect &= ") AS creditox, "
            strSelect &= "ISNULL(("
            strSelect &= "SELECT "
            strSelect &= "SUM(docfp_monto) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
            strSelect &= "), 0) AS montofpcred, "
            strSelect &= "b.docserv_intnal AS intnal, "
            strSelect &= "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
            strSelect &= "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
            strSelect &= "0 As conbotrouno "
            strSelect &= " , ISNULL(b.docserv_comision_agencia, 0) AS ComAgencia "
            strSelect &= " , ISNULL(b.docserv_ivacom, 0) AS ComAgenciaIVA "
            strSelect &= " , ISNULL(a.doc_record, '') As PNR "
            strSelect &= "FROM "
            strSelect &= "documento a, "
            strSelect &= "documento_servicio b, "
            strSelect &= "proveedor c, "
            strSelect &= "boleto_informacion d, "
            strSelect &= "tipo_documento e "
            strSelect &= "WHERE "
            strSelect &= "b.suc_id = a.suc_id AND "
            strSelect &= "b.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "b.doc_folio = a.doc_folio AND "
            strSelect &= "b.prov_id = c.prov_id AND "
            strSelect &= "d.fv_numero = b.fv_numero AND "
            strSelect &= "a.tipdoc_id = e.tipdoc_id AND "
            strSelect &= "e.tipdoc_tipo = 2 AND "
            strSelect &= "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
            strSelect &= "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
            strSelect &= "a.doc_iata = @iata AND "
            strSelect &= "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
            strSelect &= "a.doc_folio > 0 AND "
            ' Only non-empty conciliation records are compared, so a blank conbsp_record cannot
            ' pair with documents that have no record.
            strSelect &= "a.doc_record IN (SELECT j.conbsp_record FROM tsr_conciliacion_bsp j WHERE j.concil_id = " & dblIdConcil & " AND j.conbsp_record <> '' AND LEN(j.conbsp_record) > 0 ) AND "
            ' Excluding the conciliation's own tickets keeps this pass from inserting again a
            ' ticket that the first pass already handled.
            strSelect &= "b.fv_numero NOT IN (SELECT conbsp_boleto FROM tsr_conciliacion_bsp WHERE concil_id = " & dblIdConcil & ") AND "
            ' The first arm also drops documents whose folio appears among eligible documents of
            ' this IATA emitted within the date range. Only the folio number is compared in this
            ' exclusion.
            strSelect &= "a.doc_folio NOT IN ("
            strSelect &= "SELECT "
            strSelect &= "a.doc_folio "
            strSelect &= "FROM "
            strSelect &= "documento a, "
            strSelect &= "documento_servicio b, "
            strSelect &= "proveedor c, "
            strSelect &= "boleto_informacion d, "
            strSelect &= "tipo_documento e "
            strSelect &= "WHERE "
            strSelect &= "b.suc_id = a.suc_id AND "
            strSelect &= "b.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "b.doc_folio = a.doc_folio AND "
            strSelect &= "b.prov_id = c.prov_id AND "
            strSelect &= "d.fv_numero = b.fv_numero AND "
            strSelect &= "a.tipdoc_id = e.tipdoc_id AND "
            strSelect &= "e.tipdoc_tipo = 2 AND "
            strSelect &= "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
            strSelect &= "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
            ' The same inclusive yyyyMMdd range as the fare update bounds the folios excluded
            ' here.
            strSelect &= "d.bolinfo_fecha_emision BETWEEN '" & Format(dtFecIni, "yyyyMMdd") & "' AND '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSelect &= "a.doc_iata = @iata AND "
            strSelect &= "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
            strSelect &= "a.doc_folio > 0  "
            strSelect &= ") "

            ' The second arm repeats the same filters without the date-range folio exclusion, so
            ' every row of the first arm can appear again from this arm.
            strSelect &= "UNION ALL "
            strSelect &= "SELECT "
            strSelect &= "b.fv_numero AS boleto, "
            strSelect &= "c.prov_codigo_bsp AS la, "
            strSelect &= "d.bolinfo_fecha_emision AS fechaemi, "
            strSelect &= "b.docserv_tarifa_nacional AS tarifa, "
            strSelect &= "b.docserv_monto_credito AS credito, "
            strSelect &= "ISNULL((" '--Impuestos
            strSelect &= "SELECT SUM(x.docimp_monto) "
            strSelect &= "FROM "
            strSelect &= "documento_impuesto x, "
            strSelect &= "impuesto y "
            strSelect &= "WHERE "
            strSelect &= "x.imp_id = y.imp_id AND "
            strSelect &= "x.suc_id = b.suc_id AND "
            strSelect &= "x.tipdoc_id = b.tipdoc_id AND "
            strSelect &= "x.doc_folio = b.doc_folio AND "
            strSelect &= "x.docserv_id = b.docserv_id "
            strSelect &= "),0) AS impuestos, "
            strSelect &= "(b.docserv_pctcom_agencia) AS pctcom, "
            strSelect &= "b.docserv_comision_agencia AS comage, "
            strSelect &= "b.docserv_pct_ivacom AS pctivacom, "
            strSelect &= "b.docserv_ivacom AS ivacom, "
            strSelect &= "a.tipdoc_id AS tipdoc, "
            strSelect &= "e.tipdoc_nombre AS tipdocnom, "
            strSelect &= "a.doc_folio AS folio, "
            strSelect &= "d.bolinfo_estatus AS estatus, "
            strSelect &= "b.docserv_concepto AS concepto, "
            strSelect &= "ISNULL((" '-- Tarjeta de Credito
            strSelect &= "SELECT TOP 1 "
            strSelect &= "docfp_concepto "
            strSelect &= "From "
            strSelect &= "documento_forma_pago "
            strSelect &= "Where "
            strSelect &= "suc_id = a.suc_id AND "
            strSelect &= "tipdoc_id = a.tipdoc_id AND "
            strSelect &= "doc_folio = a.doc_folio "
            strSelect &= "), '') AS tc, "
            strSelect &= "a.doc_iata AS iata, "
            strSelect &= "b.docserv_concepto AS concepto, "
            strSelect &= "("
            strSelect &= "SELECT "
            strSelect &= "COUNT(*) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
            strSelect &= ") AS contadox, "
            strSelect &= "ISNULL(("
            strSelect &= "SELECT "
            strSelect &= "SUM(docfp_monto) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(1,7,3,8) "
            strSelect &= "), 0) AS montofpcont, "
            strSelect &= "("
            strSelect &= "SELECT "
            strSelect &= "COUNT(*) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
            strSelect &= ") AS creditox, "
            strSelect &= "ISNULL(("
            strSelect &= "SELECT "
            strSelect &= "SUM(docfp_monto) "
            strSelect &= "From "
            strSelect &= "documento_forma_pago, "
            strSelect &= "forma_pago "
            strSelect &= "Where "
            strSelect &= "documento_forma_pago.suc_id = a.suc_id AND "
            strSelect &= "documento_forma_pago.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "documento_forma_pago.doc_folio = a.doc_folio AND "
            strSelect &= "documento_forma_pago.fp_id = forma_pago.fp_id AND "
            strSelect &= "forma_pago.fp_tipo IN(2,4,5,6) "
            strSelect &= "), 0) AS montofpcred, "
            strSelect &= "b.docserv_intnal AS intnal, "
            strSelect &= "ISNULL(d.bolinfo_tarifa_contado, 0) AS bolinfo_tarifa_contado, "
            strSelect &= "ISNULL(d.bolinfo_tarifa_credito, 0) AS bolinfo_tarifa_credito, "
            strSelect &= "0 As conbotrouno "
            strSelect &= " , ISNULL(b.docserv_comision_agencia, 0) AS ComAgencia "
            strSelect &= " , ISNULL(b.docserv_ivacom, 0) AS ComAgenciaIVA "
            strSelect &= " , ISNULL(a.doc_record, '') As PNR "
            strSelect &= "FROM "
            strSelect &= "documento a, "
            strSelect &= "documento_servicio b, "
            strSelect &= "proveedor c, "
            strSelect &= "boleto_informacion d, "
            strSelect &= "tipo_documento e "
            strSelect &= "WHERE "
            strSelect &= "b.suc_id = a.suc_id AND "
            strSelect &= "b.tipdoc_id = a.tipdoc_id AND "
            strSelect &= "b.doc_folio = a.doc_folio AND "
            strSelect &= "b.prov_id = c.prov_id AND "
            strSelect &= "d.fv_numero = b.fv_numero AND "
            strSelect &= "a.tipdoc_id = e.tipdoc_id AND "
            strSelect &= "e.tipdoc_tipo = 2 AND "
            strSelect &= "((a.doc_estatus = 0 AND d.bolinfo_estatus = 0) OR "
            strSelect &= "(a.doc_estatus = 1 AND d.bolinfo_estatus = 1)) AND "
            strSelect &= "a.doc_record IN (SELECT j.conbsp_record FROM tsr_conciliacion_bsp j WHERE j.concil_id = " & dblIdConcil & " AND j.conbsp_record <> '' AND LEN(j.conbsp_record) > 0 ) AND "
            strSelect &= "a.doc_iata = @iata AND "
            strSelect &= "c.tiprov_id IN(SELECT tiprov_id FROM tipo_proveedor WHERE tiprov_bsp = 1 Or tiprov_lowcost = 1) AND "
            strSelect &= "a.doc_folio > 0 AND "
            strSelect &= "b.fv_numero NOT IN  ("
            strSelect &= "SELECT conbsp_boleto "
            strSelect &= "FROM "
            strSelect &= "tsr_conciliacion_bsp "
            strSelect &= "WHERE "
            strSelect &= "concil_id = " & dblIdConcil & ") "

            ' ORDER BY puts rows with equal ticket numbers next to each other. The dblBoleto check
            ' below relies on this to insert each ticket once: a ticket returned by both arms
            ' arrives as two adjacent rows, and only the first is inserted.
            strSelect &= "ORDER BY Boleto "
            strSelect &= " COMMIT TRANSACTION; "

            cm.CommandText = strSelect
            ' dblBoleto and lngConBo carry on from the first pass, so numbering resumes where it
            ' stopped. For example, three inserts in the first pass make the first row here
            ' conbo_id 4.
            drReaderAux = cm.ExecuteReader
            While drReaderAux.Read
                strNumBol = drReaderAux("boleto")
                Try
                    ' This uses the same duplicate rule as the first pass, now applied to the
                    ' sorted result.
                    If dblBoleto <> CDbl(drReaderAux("boleto")) Then
                        dblBoleto = drReaderAux("boleto")
                        lngConBo = lngConBo + 1
                        ' The net-fare cases below match the first pass, so the worked numbers
                        ' given there apply here as well.
                        dblTarifaNeta = 0
                        '-- contado----
                        dblTarifa = drReaderAux("bolinfo_tarifa_contado")

                        'credito
                        dblTarifaCredito = drReaderAux("bolinfo_tarifa_credito")
                        '----------
                        If dblTarifaCredito > 0 And dblTarifa = 0 Then
                            If chbConsolid.Checked = False Then
                                If strTechUsuId = "169" Then
                                    dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("comage"))) + Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                                Else
                                    dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                                End If
                                dblTarifaNeta = dblTarifaNeta * -1
                            Else
                                dblTarifaNeta = 0
                            End If
                        End If
                        If dblTarifa > 0 And dblTarifaCredito = 0 Then
                            dblTarifaNeta = Math.Round(dblTarifa + (CDbl(drReaderAux("impuestos")) + CDbl(drReaderAux("conbotrouno"))) - CDbl(drReaderAux("comage")), 2) - Math.Round((CDbl(NormalizarCantidad(drReaderAux("ivacom")))), 2)
                            If chbConsolid.Checked = True Then
                                dblTarifaNeta = dblTarifaNeta + CDbl(NormalizarCantidad(drReaderAux("ComAgencia"))) + CDbl(NormalizarCantidad(drReaderAux("ComAgenciaIVA")))
                            End If
                        End If
                        If dblTarifa > 0 And dblTarifaCredito > 0 Then
                            dblTarifaNeta = dblTarifa + (CDbl(NormalizarCantidad(drReaderAux("impuestos"))) + CDbl(drReaderAux("conbotrouno"))) - CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                        End If
                        If dblTarifa = 0 And dblTarifaCredito = 0 Then
                            dblTarifaNeta = CDbl(NormalizarCantidad(drReaderAux("impuestos"))) + CDbl(drReaderAux("conbotrouno")) - CDbl(NormalizarCantidad(drReaderAux("comage"))) - Math.Round(CDbl(NormalizarCantidad(drReaderAux("ivacom"))), 2)
                        End If

                        ' The procedure's parameter set is rebuilt from scratch, exactly as in the
                        ' first pass.
                        cmdInsertaBOConsolid.Parameters.Clear()

                        Dim paramConcilId As New SqlParameter
                        With paramConcilId
                            .ParameterName = "@concil_id"
                            .Precision = 18
                            .Scale = 0
                            .DbType = DbType.Double
                            .Value = dblIdConcil
                        End With

                        Dim paramNumeroConcid As New SqlParameter
                        With paramNumeroConcid
                            .ParameterName = "@conbo_id"
                            .Precision = 18
                            .Scale = 0
                            .DbType = DbType.Double
                            .Value = lngConBo
                        End With

                        ' Same padding as the first pass. An empty or longer code keeps the
                        ' previous row's value, which for the first row here can be one set during
                        ' the first pass.
                        Select Case Len(Trim(drReaderAux("la") & ""))
                            Case 1
                                strCodigoAero = "00" & Trim(drReaderAux("la") & "")
                            Case 2
                                strCodigoAero = "0" & Trim(drReaderAux("la") & "")
                            Case 3
                                strCodigoAero = Trim(drReaderAux("la") & "")
                        End Select

                        Dim paramCodigo As New SqlParameter
                        With paramCodigo
                            .ParameterName = "@conbo_codigo"
                            .Size = 50
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = strCodigoAero
                        End With

                        Dim paramNumeroBoleto As New SqlParameter
                        With paramNumeroBoleto
                            .ParameterName = "@conbo_boleto"
                            .Precision = 18
                            .Scale = 0
                            .DbType = DbType.Double
                            .Value = CDbl(Trim(drReaderAux("boleto")))
                        End With

                        Dim paramFechaEmision As New SqlParameter
                        With paramFechaEmision
                            .ParameterName = "@conbo_fecha_emision"
                            .SqlDbType = SqlDbType.DateTime
                            .Value = CDate(drReaderAux("fechaemi"))
                        End With

                        Dim paramCredito As New SqlParameter
                        With paramCredito
                            .ParameterName = "@conbo_credito"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            ' The status and CONJUNTO gate works as in the first pass, making
                            ' every amount 0 for a cancelled ticket or a CONJUNTO payment.
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = Math.Round(dblTarifaCredito, 2)
                            Else
                                .Value = 0
                            End If
                        End With


                        Dim paramTarifaNeta As New SqlParameter
                        With paramTarifaNeta
                            .ParameterName = "@conbo_contado"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = Math.Round(dblTarifa, 2)
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramImpuestos As New SqlParameter
                        With paramImpuestos
                            .ParameterName = "@conbo_impuestos"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                ' In this pass, the taxes and conbotrouno go through
                                ' NormalizarCantidad before conversion, as do the commission
                                ' percentage below and the net at @conbo_neto. The first pass
                                ' converts those values through CStr instead.
                                .Value = Math.Round(CDbl(NormalizarCantidad(drReaderAux("impuestos"))), 2) + Math.Round(CDbl(NormalizarCantidad(drReaderAux("conbotrouno"))), 2)
                            Else
                                .Value = 0
                            End If
                        End With
                        Dim paramPctComision As New SqlParameter
                        With paramPctComision
                            .ParameterName = "@conbo_pct_comision"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = Math.Round(CDbl(NormalizarCantidad(drReaderAux("pctcom"))), 2)
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramComision As New SqlParameter
                        With paramComision
                            .ParameterName = "@conbo_comision"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = Math.Round(CDbl(CStr(drReaderAux("comage"))), 2)
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramIvaComision As New SqlParameter
                        With paramIvaComision
                            .ParameterName = "@conbo_iva_comision"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = Math.Round(CDbl(CStr(drReaderAux("ivacom"))), 2)
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramOtroUno As New SqlParameter
                        With paramOtroUno
                            .ParameterName = "@conbo_otro_uno"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                .Value = 0
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramOtroDos As New SqlParameter
                        With paramOtroDos
                            .ParameterName = "@conbo_otro_dos"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            .Value = 0
                        End With

                        Dim paramOtroTres As New SqlParameter
                        With paramOtroTres
                            .ParameterName = "@conbo_otro_tres"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            .Value = 0
                        End With

                        Dim paramTarifaBase As New SqlParameter
                        With paramTarifaBase
                            .ParameterName = "@conbo_neto"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            If CInt(drReaderAux("estatus")) = 1 And InStr(1, drReaderAux("tc"), "CONJUNTO") = 0 Then
                                ' The net is passed through NormalizarCantidad and then rounded to
                                ' cents before being stored as @conbo_neto.
                                .Value = Math.Round(CDbl(NormalizarCantidad(dblTarifaNeta)), 2)
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramTarjeta As New SqlClient.SqlParameter
                        With paramTarjeta
                            .ParameterName = "@conbo_tarjeta"
                            .Size = 100
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = drReaderAux("tc") & ""
                        End With

                        Dim paramEstatus As New SqlParameter
                        With paramEstatus
                            .ParameterName = "@conbo_estatus"
                            .Size = 50
                            .SqlDbType = SqlDbType.NVarChar
                            If CInt(drReaderAux("estatus")) = 1 Then
                                .Value = "ACTIVO"
                            Else
                                .Value = "CANCELADO"
                            End If
                        End With

                        Dim paramDomInt As New SqlParameter
                        With paramDomInt
                            .ParameterName = "@conbo_domint"
                            .Size = 50
                            .SqlDbType = SqlDbType.NVarChar
                            If Trim(drReaderAux("intnal") & "") = "N" Then
                                .Value = "DOMESTICO"
                            Else
                                .Value = "INTERNACIONAL"
                            End If
                        End With

                        Dim paramSerieFac As New SqlParameter
                        With paramSerieFac
                            .ParameterName = "@conbo_seriefac"
                            .Size = 50
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = drReaderAux("tipdocnom")
                        End With

                        Dim paramNumFac As New SqlParameter
                        With paramNumFac
                            .ParameterName = "@conbo_numfac"
                            .Precision = 18
                            .Scale = 0
                            .DbType = DbType.Double
                            If Not IsDBNull(drReaderAux.Item(20)) Then
                                .Value = CDbl(drReaderAux("folio"))
                            Else
                                .Value = 0
                            End If
                        End With

                        Dim paramMarcar As New SqlParameter
                        With paramMarcar
                            .ParameterName = "@conbo_marcar"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            .Value = 0
                        End With

                        Dim paramObservaciones As New SqlClient.SqlParameter
                        With paramObservaciones
                            .ParameterName = "@conbo_observaciones"
                            .Size = 255
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = ""
                        End With


                        Dim paramConBoConcilNum As New SqlParameter
                        With paramConBoConcilNum
                            .ParameterName = "@conbo_concil_num"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            .Value = 2
                        End With

                        Dim paramConBoConcilCant As New SqlParameter
                        With paramConBoConcilCant
                            .ParameterName = "@conbo_concil_cant"
                            .Precision = 18
                            .Scale = 2
                            .DbType = DbType.Double
                            .Value = 2
                        End With

                        Dim paramNumeroBoletoIwpro As New SqlParameter
                        With paramNumeroBoletoIwpro
                            .ParameterName = "@conbo_boleto_iwpro"
                            .Size = 50
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = ""
                        End With

                        Dim paramRuta As New SqlParameter
                        With paramRuta
                            .ParameterName = "@conbo_ruta"
                            .Size = 255
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = Trim(drReaderAux("concepto") & "")
                        End With

                        Dim paramRecord As New SqlParameter
                        With paramRecord
                            .ParameterName = "@conbo_record"
                            .Size = 20
                            .SqlDbType = SqlDbType.NVarChar
                            .Value = Trim(drReaderAux("PNR") & "")
                        End With

                        ' Same names and order as in the first pass. A change to the procedure's
                        ' parameters has to be made in both places.
                        cmdInsertaBOConsolid.Parameters.Add(paramConcilId)
                        cmdInsertaBOConsolid.Parameters.Add(paramNumeroConcid)
                        cmdInsertaBOConsolid.Parameters.Add(paramCodigo)
                        cmdInsertaBOConsolid.Parameters.Add(paramNumeroBoleto)
                        cmdInsertaBOConsolid.Parameters.Add(paramFechaEmision)
                        cmdInsertaBOConsolid.Parameters.Add(paramTarifaNeta)
                        cmdInsertaBOConsolid.Parameters.Add(paramCredito)
                        cmdInsertaBOConsolid.Parameters.Add(paramImpuestos)
                        cmdInsertaBOConsolid.Parameters.Add(paramPctComision)
                        cmdInsertaBOConsolid.Parameters.Add(paramComision)
                        cmdInsertaBOConsolid.Parameters.Add(paramIvaComision)
                        cmdInsertaBOConsolid.Parameters.Add(paramOtroUno)
                        cmdInsertaBOConsolid.Parameters.Add(paramOtroDos)
                        cmdInsertaBOConsolid.Parameters.Add(paramOtroTres)
                        cmdInsertaBOConsolid.Parameters.Add(paramTarifaBase)
                        cmdInsertaBOConsolid.Parameters.Add(paramTarjeta)
                        cmdInsertaBOConsolid.Parameters.Add(paramEstatus)
                        cmdInsertaBOConsolid.Parameters.Add(paramDomInt)
                        cmdInsertaBOConsolid.Parameters.Add(paramMarcar)
                        cmdInsertaBOConsolid.Parameters.Add(paramObservaciones)
                        cmdInsertaBOConsolid.Parameters.Add(paramConBoConcilNum)
                        cmdInsertaBOConsolid.Parameters.Add(paramConBoConcilCant)
                        cmdInsertaBOConsolid.Parameters.Add(paramSerieFac)
                        cmdInsertaBOConsolid.Parameters.Add(paramNumFac)
                        cmdInsertaBOConsolid.Parameters.Add(paramNumeroBoletoIwpro)
                        cmdInsertaBOConsolid.Parameters.Add(paramRuta)
                        cmdInsertaBOConsolid.Parameters.Add(paramRecord)

                        Try
                            cmdInsertaBOConsolid.ExecuteScalar()

                        Catch ex As Exception
                            ' An insert failure in this pass ends the run the same way, and rows
                            ' inserted earlier in either pass remain in myTrans for the caller to
                            ' handle.
                            cnAux.Close()
                            cnAux1.Close()
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select

                            InfoBO_CONSOLID = False
                            Exit Function

                        End Try
                    End If
                Catch ex As Exception
                    ' This Catch handles row-level failures in this pass, such as a bad conversion
                    ' or a missing column, and returns False.
                    cnAux.Close()
                    cnAux1.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    InfoBO_CONSOLID = False
                    Exit Function
                End Try
            End While

            ' The connections are closed here on the path without errors. An insert failure or any
            ' other error closes both before returning.
            drReaderAux.Close()

            cnAux.Close()
            cnAux1.Close()

            Catch ex As Exception
                ' The outer Catch handles failures outside the per-row blocks, such as a failing
                ' query or ExecuteReader. Its message is always in Spanish, whatever intIdioma
                ' holds.
                MessageBox.Show("Ocurrio el siguiente error: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                InfoBO_CONSOLID = False
                cnAux.Close()
                ' cnAux1 is checked because it came from DbConn before the Try, and only cnAux was
                ' tested for Nothing.
                If Not cnAux1 Is Nothing Then cnAux1.Close()
            End Try

        End If

      Case Else

    End Select

  End Function

End Class

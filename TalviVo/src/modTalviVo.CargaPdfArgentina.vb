Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Module modTalviVo


    ''' <summary>
    ''' Turns the text of an Argentine BSP billing PDF into ticket rows for conciliation
    ''' dblIdConcil. It returns True once all rows are written, or False after a failed check or
    ''' database error. The text is read as fixed-column lines. A ticket's amounts build up over its
    ''' own line and any extra lines that follow it. The ticket is written only when the next ticket
    ''' line arrives or the text runs out. Each ticket gives one tsr_conciliacion_bsp row and one
    ''' tsr_informacion_adicional_argentina_bsp row, both keyed by concil_id and a running
    ''' conbsp_id. Both rows go through cnObj inside the caller's transaction myTrans, which this
    ''' function never commits or rolls back.
    ''' </summary>
    Public Function InfoPDFNetARG(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction) As Boolean
        Dim pdfLec As org.pdfbox.pdmodel.PDDocument = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        Dim stripper As org.pdfbox.util.PDFTextStripper = New org.pdfbox.util.PDFTextStripper
        ' clave holds the pending ticket's number. clave_ctrl holds the latest code found in
        ' tsr_codigo_bsp. vClave_ctrl is the code stamped on the pending ticket, and it stays
        ' fixed while blnCUN is True.
        Dim strTextPDF, mStr, clave, clave_ctrl, vClave_ctrl, strSQL As String
        Dim strNumBol, strPais, strFindMov, strEMDAsoc, strClaveMoneda As String
        Dim strTipoTktBsp, strTipoTktBspAnt, strTipoBolAsoc As String
        Dim strMonedaBSP, strMonedaBSPAnt, strMndOpBsp, strConjEndoso, strTipoPasajero As String
        ' intContBsp is the running conbsp_id shared by both tables. It starts at 0 on every call
        ' and grows by one per written ticket, so a second call with the same dblIdConcil produces
        ' the same ids again.
        Dim lenPDF, intContBsp As Double
        ' The lng amounts are Doubles despite the prefix. lngADM sums every amount column of the
        ' pending ticket. lngImpute and lngTarifa sum only the column-52 and column-62 fields.
        ' lngREEMB sums the positive part of those two fields when the ticket's type contains
        ' REEMB.
        Dim lngOtroDos, lngNMENEmit, lngNMENReemb, lngNeto, lngADM, lngComision, lngIva As Double
        ' wsimpuesto and TotImp take the same signed value from columns 134-142. lngLinea, lngNeto
        ' and lngOtroDos are also signed values taken from the ticket line alone, not sums over
        ' extra lines.
        Dim lngImpute, lngTarifa, lngREEMB, lngLinea, wsimpuesto, TotImp, lngComisionPct As Double
        Dim FechaTkt As Date
        ' NumSerie is an Integer, so the one-character digit string assigned to it, or the False
        ' used when there is no digit, is converted to a number (False becomes 0) under Option
        ' Strict Off.
        Dim NumSerie As Integer
        Dim cnEsp As SqlClient.SqlConnection
        Dim cmdBSPEsp, cmdCUNData, cmdCUNDataBSP, cmdESPEscData As SqlClient.SqlCommand
        Dim rsESPEscDataBsp As SqlClient.SqlDataReader
        ' blnCUN becomes True on any ticket-type line without CNJ, header lines included, and
        ' drops back to False after a pending ticket is written. blnTipoBoleto classifies only the
        ' current line.
        Dim blnJump, blnTextoEnLinea, blnTipoBoleto, blnCUN, blnNvaFc As Boolean
        Dim blnImpDolares, blnInsertExtr, AnulacionTxt, negativo As Boolean
        Dim blnCol As Boolean = False

        ' The whole PDF becomes one string and the document is closed at once. Everything below
        ' works on that string alone and consumes it one carriage-return-terminated line at a
        ' time.
        strTextPDF = stripper.getText(pdfLec)
        pdfLec.close()

        ' Validation runs only when the PDF yielded text. With empty text the checks are skipped,
        ' and the loop ends at once because no carriage return is found. The final write is also
        ' skipped because clave stays empty, so the function returns True having written nothing.
        If Len(strTextPDF) > 0 Then
            ' Unless bIATAFree is set, strIata must appear as a substring of the value GetSetting
            ' reads for application ANT, section strLlave, key CI. Otherwise the user is told and
            ' the function returns False before any database object is created.
            If Not bIATAFree Then
                If InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And Not bIATAFree Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                    InfoPDFNetARG = False
                    GoTo fin
                    ' Salir de la funcion
                End If
            End If

            'modificado del 24/08
            If dtFecIni >= dtFecIniVal And dtFecIni <= dtFecFinVal And dtFecFin >= dtFecIniVal And dtFecFin <= dtFecFinVal Then
            Else
                ' Both dtFecIni and dtFecFin must fall inside the inclusive range from dtFecIniVal
                ' to dtFecFinVal. If either date lies outside it, this branch reports an invalid
                ' period and returns False.
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                InfoPDFNetARG = False
                ' Salir de la funcion
                GoTo fin
            End If

        End If
        'Crear los Objetos de Base de Datos
        cnEsp = DbConn()
        ' cmdBSPEsp runs every write and detail lookup on the caller's cnObj within myTrans, so
        ' this import's rows commit or roll back together with the caller's work. cmdCUNData reads
        ' tsr_codigo_bsp on the separate connection cnEsp from DbConn, outside myTrans.
        cmdBSPEsp = New SqlClient.SqlCommand()
        cmdBSPEsp.Connection = cnObj
        cmdBSPEsp.Transaction = myTrans
        cmdCUNData = New SqlClient.SqlCommand()
        cmdCUNData.Connection = cnEsp
        cmdCUNDataBSP = New SqlClient.SqlCommand()
        cmdCUNDataBSP.Connection = cnEsp
        cmdCUNDataBSP.Transaction = myTrans
        cmdESPEscData = New SqlClient.SqlCommand()
        cmdESPEscData.Connection = cnEsp
        cmdESPEscData.Transaction = myTrans

        ' These values carry across lines. The ticket type, currency and country stay in force
        ' until a header line changes them, and strPais starts as DOMESTICO when no DOME or INTE
        ' header comes before the first ticket.
        strConjEndoso = ""
        strMonedaBSP = ""
        strMonedaBSPAnt = ""
        strTipoPasajero = ""
        strMndOpBsp = ""

        blnImpDolares = False
        blnInsertExtr = False
        AnulacionTxt = False
        strPais = "DOMESTICO"
        lenPDF = Len(strTextPDF)
        intContBsp = 0
        blnTextoEnLinea = True
        blnTipoBoleto = False
        blnCUN = False

        ' Each pass takes the text up to the first carriage return as mStr, classifies it, updates
        ' the pending ticket and then drops that line from strTextPDF. The loop stops when no
        ' carriage return remains, so any text after the last carriage return is never parsed.
        Do While blnTextoEnLinea
            'Leer Linea de Archivo
            mStr = strTextPDF
            If InStr(1, mStr, vbCr) > 0 Then
                mStr = Mid(mStr, 1, InStr(1, mStr, vbCr) - 1)

                ' Columns 22-25 hold the country section. DOME or INTE switches strPais, which is
                ' read at write time, so it also applies to a ticket still pending when the header
                ' appears.
                If Trim(Mid(mStr, 22, 4)) = "DOME" Then
                    blnCol = True
                    strPais = "DOMESTICO"
                End If
                If Trim(Mid(mStr, 22, 4)) = "INTE" Then
                    blnCol = True
                    strPais = "INTERNACIONAL"
                End If

                ' A currency header sits in columns 12-14. strMonedaBSPAnt always ends up holding
                ' the currency in force before this header. For example, a USD header after ARS
                ' tickets leaves Ant as ARS and current as USD, so a ticket still pending from the
                ' ARS section is written as ARS.
                Select Case Trim(Mid(mStr, 12, 3))
                    Case "ARS"
                        If strMonedaBSPAnt <> strMonedaBSP Then
                            strMonedaBSPAnt = strMonedaBSP
                        End If
                        strMonedaBSP = "ARS"
                    Case ("USD")
                        If strMonedaBSPAnt <> strMonedaBSP Then
                            strMonedaBSPAnt = strMonedaBSP
                        End If
                        strMonedaBSP = "USD"
                End Select

                ' Counts tsr_codigo_bsp rows whose code equals the line's trimmed first four
                ' characters, leaving out the 000 code. A non-zero count marks the line as a code
                ' line.
                strSQL = "SELECT COUNT(*) AS cuantos "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_codigo_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "codbsp_codigo = @codigo AND "
                strSQL = strSQL & "codbsp_codigo <> '000'"
                cmdCUNData.CommandText = strSQL
                cmdCUNData.Parameters.Clear()
                cmdCUNData.Parameters.AddWithValue("@codigo", Trim(Mid(mStr, 1, 4) & ""))
                Dim lngNCUN As Integer = 0
                Try
                    lngNCUN = cmdCUNData.ExecuteScalar
                    If lngNCUN > 0 Then
                        ' The code becomes clave_ctrl at once. The code stamped on tickets
                        ' (vClave_ctrl) changes only when no ticket is pending, so a pending
                        ' ticket keeps the code it started under and picks up clave_ctrl only
                        ' after it is written.
                        clave_ctrl = Trim(Mid(mStr, 1, 4))
                        If Not blnCUN Then
                            vClave_ctrl = clave_ctrl
                        End If
                        blnTipoBoleto = True
                        ' The jump lands on the label right after this Try block, so it only skips
                        ' the rest of the block.
                        GoTo EsBoleto
                    Else
                        blnTipoBoleto = False
                    End If
                Catch dbEx As Exception
                    cnEsp.Close()
                    InfoPDFNetARG = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    GoTo fin
                End Try

EsBoleto:
                ' Section headers are recognised by their first three characters. Each one saves
                ' the outgoing type into strTipoTktBspAnt before setting the new one, so a pending
                ' ticket is still written under the type it started with. Every branch sets
                ' blnTipoBoleto, which replaces the value from the code lookup above.
                Select Case Trim(Mid(mStr, 1, 3))
                    Case "ADM"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = "BOLETO A.D.M"
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case "ACM"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = "A.C.M BSPLINK"
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case "REE"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = "REEMB. INDIRECTO BSPLINK"
                        blnTipoBoleto = True
                        blnNvaFc = False
                    ' Both E T and ELE map to ELECTRONIC TICKETING.
                    Case ("E T"), ("ELE")
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = "ELECTRONIC TICKETING"
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case "MPD"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        ' For MPD, OPT and TRA the whole trimmed line becomes the type. It is cut
                        ' to 80 characters when written.
                        strTipoTktBsp = Trim(Mid(mStr, 1))
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case "OPT"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = Trim(Mid(mStr, 1))
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case "TRA"
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        strTipoTktBsp = Trim(Mid(mStr, 1))
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case ("VMP")
                        If strTipoTktBspAnt <> strTipoTktBsp Then
                            strTipoTktBspAnt = strTipoTktBsp
                        End If
                        ' A VMP header is stored as VMPD.
                        strTipoTktBsp = "VMPD"
                        blnTipoBoleto = True
                        blnNvaFc = False
                    Case Else
                        ' Any other line counts as a ticket line in two cases: its trimmed first
                        ' ten characters form a ten-character number, or a ticket is pending and
                        ' ValidaImpuestosLocales rejects the line. And binds tighter than Or, so
                        ' blnCUN pairs only with the ValidaImpuestosLocales test. Both cases also
                        ' need blnNvaFc to be False.
                        If (blnCUN And Not ValidaImpuestosLocales(mStr) Or IsNumeric(Trim(Mid(mStr, 1, 10))) And Len(Trim(Mid(mStr, 1, 10))) = 10) And Not blnNvaFc Then
                            blnTipoBoleto = True
                        Else
                            blnTipoBoleto = False
                        End If
                End Select


                blnJump = True

                If blnTipoBoleto Then
                    ' A new ticket line closes the pending one. The write happens only when a
                    ' ticket is pending, clave is a non-empty number and the current line starts
                    ' with a number, so header lines never trigger it. It must run before the
                    ' parsing below, which overwrites clave and the amounts.
                    If blnCUN = True And Len(clave) > 0 And IsNumeric(clave) And IsNumeric(Trim(Mid(mStr, 1, 10))) Then

                        intContBsp = intContBsp + 1

                        ' Values are positional. contado takes lngNMENEmit, credito lngNMENReemb,
                        ' impuestos lngADM - lngREEMB, pct_comision lngComisionPct, comision
                        ' lngOtroDos, iva_comision lngLinea, gto_anulacion lngNeto, neto
                        ' wsimpuesto and otro_cuatro lngComision. otro_uno to otro_tres, marcar,
                        ' impuesto_credito and pagina are 0, and concil_num and concil_cant are 2.
                        strSQL = "INSERT INTO tsr_conciliacion_bsp("
                        strSQL = strSQL & "concil_id, "
                        strSQL = strSQL & "conbsp_id, "
                        strSQL = strSQL & "conbsp_tipo_boleto, "
                        strSQL = strSQL & "conbsp_codigo, "
                        strSQL = strSQL & "conbsp_boleto, "
                        strSQL = strSQL & "conbsp_digito, "
                        strSQL = strSQL & "conbsp_cupon, "
                        strSQL = strSQL & "conbsp_fecha_emision, "
                        strSQL = strSQL & "conbsp_contado, "
                        strSQL = strSQL & "conbsp_credito, "
                        strSQL = strSQL & "conbsp_impuestos, "
                        strSQL = strSQL & "conbsp_pct_comision, "
                        strSQL = strSQL & "conbsp_comision, "
                        strSQL = strSQL & "conbsp_iva_comision, "
                        strSQL = strSQL & "conbsp_gto_anulacion, "
                        strSQL = strSQL & "conbsp_otro_uno, "
                        strSQL = strSQL & "conbsp_otro_dos, "
                        strSQL = strSQL & "conbsp_otro_tres, "
                        strSQL = strSQL & "conbsp_neto, "
                        strSQL = strSQL & "conbsp_tarjeta, "
                        strSQL = strSQL & "conbsp_estatus, "
                        strSQL = strSQL & "conbsp_domint, "
                        strSQL = strSQL & "conbsp_marcar, "
                        strSQL = strSQL & "conbsp_observaciones, "
                        strSQL = strSQL & "conbsp_concil_num, "
                        strSQL = strSQL & "conbsp_concil_cant, "
                        strSQL = strSQL & "conbsp_impuesto_credito, "
                        strSQL = strSQL & "conbsp_pagina, "
                        strSQL = strSQL & "conbsp_otro_cuatro) "
                        strSQL = strSQL & "VALUES("
                        strSQL = strSQL & dblIdConcil & ", "
                        strSQL = strSQL & intContBsp & ", "
                        ' The type snapshot taken when the ticket started wins over the current
                        ' section type. strTipoTktBsp is used only when no snapshot exists.
                        If Len(strTipoTktBspAnt) > 0 Then
                            strTipoBolAsoc = strTipoTktBspAnt
                        Else
                            strTipoBolAsoc = strTipoTktBsp
                        End If
                        strSQL = strSQL & "@tipo_boleto, "
                        ' conbsp_codigo is the code stamped when the ticket started, and
                        ' conbsp_boleto is the ten-character ticket number.
                        strSQL = strSQL & "'" & Trim(vClave_ctrl & "") & "', "
                        strSQL = strSQL & "'" & Trim(clave & "") & "', "
                        strSQL = strSQL & NumSerie & ", "
                        strSQL = strSQL & "@cupon, "
                        ' The issue date goes in as a yyyyMMdd string literal, so the server's
                        ' date settings do not affect it.
                        strSQL = strSQL & "'" & Format(FechaTkt, "yyyyMMdd") & "', "
                        ' Doubles are turned into text with the current culture, and any comma is
                        ' replaced by a dot. A value shown as 1234,5 under a comma-decimal culture
                        ' becomes the SQL literal 1234.5.
                        strSQL = strSQL & Replace(lngNMENEmit, ",", ".") & ", "
                        strSQL = strSQL & Replace(lngNMENReemb, ",", ".") & ", "
                        ' Example: a REEMB ticket has 100 at column 52, 50 at column 62,
                        ' commission -10 and lngIva -2.1. That gives lngADM = 137.9 and lngREEMB =
                        ' 150, so impuestos is written as -12.1. For any other type lngREEMB stays
                        ' 0 and 137.9 is written.
                        strSQL = strSQL & Replace(lngADM - lngREEMB, ",", ".") & ", "
                        strSQL = strSQL & Replace(lngComisionPct, ",", ".") & ", "
                        strSQL = strSQL & Replace(lngOtroDos, ",", ".") & ", "
                        strSQL = strSQL & Replace(lngLinea, ",", ".") & ", "
                        strSQL = strSQL & Replace(lngNeto, ",", ".") & ", "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & Replace(wsimpuesto, ",", ".") & ", "
                        ' The card column gets strClaveMoneda only for tickets with a positive
                        ' credit amount, or for CNJ lines whose strClaveMoneda is CONJUNTO. All
                        ' other tickets get an empty string.
                        If lngNMENReemb > 0 Or strClaveMoneda = "CONJUNTO" Then
                            strSQL = strSQL & "@tarjeta, "
                        Else
                            strSQL = strSQL & "'', "
                        End If

                        ' strFindMov is CANCELADO or ACTIVO, and strPais is DOMESTICO or
                        ' INTERNACIONAL.
                        strSQL = strSQL & "'" & Trim(strFindMov & "") & "', "
                        strSQL = strSQL & "'" & Trim(strPais & "") & "', "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & "@observaciones, "
                        strSQL = strSQL & "2, "
                        strSQL = strSQL & "2, "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & "0, "
                        strSQL = strSQL & Replace(lngComision, ",", ".") & ") "

                        cmdBSPEsp.CommandText = strSQL
                        cmdBSPEsp.Parameters.Clear()
                        ' Only the type, coupon, card and observation text go through parameters,
                        ' and the type is cut to its first 80 characters. The parameters are
                        ' cleared first because cmdBSPEsp would otherwise still hold the previous
                        ' ticket's values.
                        cmdBSPEsp.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoBolAsoc, 1, 80) & ""))
                        cmdBSPEsp.Parameters.AddWithValue("@cupon", strNumBol & "")
                        cmdBSPEsp.Parameters.AddWithValue("@tarjeta", Trim(strClaveMoneda & ""))
                        cmdBSPEsp.Parameters.AddWithValue("@observaciones", Trim(strEMDAsoc & ""))
                        Try
                            ' After a successful insert, the sums that fed it are zeroed.
                            ' lngImpute and lngTarifa are kept because the detail table still
                            ' needs them.
                            cmdBSPEsp.ExecuteScalar()
                            lngADM = 0
                            lngComision = 0
                            lngIva = 0
                            lngREEMB = 0
                        Catch dbEx As Exception
                            cnEsp.Close()
                            InfoPDFNetARG = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            GoTo fin
                        End Try

                        'Insertar en tsr_informacion_adicional_argentina_bsp
                        strSQL = "SELECT "
                        strSQL = strSQL & "* "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "concil_id = "
                        strSQL = strSQL & dblIdConcil
                        strSQL = strSQL & " AND conbsp_id = "
                        strSQL = strSQL & intContBsp

                        ' Checks whether tsr_informacion_adicional_argentina_bsp already has a row
                        ' for this concil_id and conbsp_id, for example after an earlier call with
                        ' the same dblIdConcil.
                        cmdBSPEsp.CommandText = strSQL
                        Try
                            rsESPEscDataBsp = cmdBSPEsp.ExecuteReader
                            If Not rsESPEscDataBsp.Read Then
                                blnInsertExtr = True
                            End If
                            rsESPEscDataBsp.Close()
                        Catch dbEx As Exception
                            ' A failing read returns False without any message.
                            If rsESPEscDataBsp IsNot Nothing Then rsESPEscDataBsp.Close()
                            cnEsp.Close()
                            InfoPDFNetARG = False
                            GoTo fin
                        End Try

                        strSQL = ""
                        ' With no existing row the detail is inserted directly. Otherwise the old
                        ' row is deleted and the same insert follows, so either way the table ends
                        ' with exactly one row for this ticket.
                        If blnInsertExtr = True Then
                            strSQL = "INSERT INTO tsr_informacion_adicional_argentina_bsp("
                            strSQL = strSQL & "concil_id, "
                            strSQL = strSQL & "conbsp_id, "
                            strSQL = strSQL & "boleto_iata, "
                            strSQL = strSQL & "moneda, "
                            strSQL = strSQL & "imp_contado, "
                            strSQL = strSQL & "imp_credito)"
                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & dblIdConcil & ", "
                            strSQL = strSQL & intContBsp & ", "
                            strSQL = strSQL & "'" & Trim(clave & "") & "', "
                            ' When strMonedaBSPAnt is set, meaning a currency header arrived since
                            ' the last write, it is used for moneda instead of the current
                            ' currency. strMndOpBsp records which one was chosen.
                            If Len(strMonedaBSPAnt) > 0 Then
                                strMndOpBsp = strMonedaBSPAnt
                                strSQL = strSQL & "'" & strMonedaBSPAnt & "', "
                            Else
                                strMndOpBsp = strMonedaBSP
                                strSQL = strSQL & "'" & strMonedaBSP & "', "
                            End If
                            ' imp_contado gets the column-52 sum and imp_credito the column-62
                            ' sum, both including any extra lines added to the ticket.
                            strSQL = strSQL & Replace(lngImpute, ",", ".") & ", "
                            strSQL = strSQL & Replace(lngTarifa, ",", ".") & ")"
                            cmdBSPEsp.CommandText = strSQL
                            Try
                                cmdBSPEsp.ExecuteScalar()
                            Catch dbEx As Exception
                                cnEsp.Close()
                                InfoPDFNetARG = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                GoTo fin
                            End Try
                            blnInsertExtr = False
                        Else
                            rsESPEscDataBsp.Close()
                            strSQL = ""
                            ' Removes every existing detail row for this ticket before the new row
                            ' is inserted.
                            strSQL = "DELETE "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "concil_id = "
                            strSQL = strSQL & dblIdConcil
                            strSQL = strSQL & " AND conbsp_id = "
                            strSQL = strSQL & intContBsp

                            cmdBSPEsp.CommandText = strSQL
                            Try
                                cmdBSPEsp.ExecuteScalar()
                            Catch dbEx As Exception
                                cnEsp.Close()
                                InfoPDFNetARG = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                GoTo fin
                            End Try
                            strSQL = ""
                            strSQL = "INSERT INTO tsr_informacion_adicional_argentina_bsp("
                            strSQL = strSQL & "concil_id, "
                            strSQL = strSQL & "conbsp_id, "
                            strSQL = strSQL & "boleto_iata, "
                            strSQL = strSQL & "moneda, "
                            strSQL = strSQL & "imp_contado, "
                            strSQL = strSQL & "imp_credito) "
                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & dblIdConcil & ", "
                            strSQL = strSQL & intContBsp & ", "
                            strSQL = strSQL & "'" & Trim(clave & "") & "', "
                            If Len(strMonedaBSPAnt) > 0 Then
                                strMndOpBsp = strMonedaBSPAnt
                                strSQL = strSQL & "'" & strMonedaBSPAnt & "', "
                            Else
                                strMndOpBsp = strMonedaBSP
                                strSQL = strSQL & "'" & strMonedaBSP & "', "
                            End If
                            strSQL = strSQL & Replace(lngImpute, ",", ".") & ", "
                            strSQL = strSQL & Replace(lngTarifa, ",", ".") & ")"
                            cmdBSPEsp.CommandText = strSQL
                            Try
                                cmdBSPEsp.ExecuteScalar()
                                ' Only this path clears lngImpute and lngTarifa. On the
                                ' direct-insert path they are cleared only when a later non-CNJ
                                ' ticket line starts parsing.
                                lngImpute = 0
                                lngTarifa = 0
                            Catch dbEx As Exception
                                cnEsp.Close()
                                InfoPDFNetARG = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                GoTo fin
                            End Try
                            blnInsertExtr = False
                        End If 'insert extr
                        ' After the write the pending state is cleared. blnCUN drops, the ticket
                        ' code catches up with the latest code line, and the type and currency
                        ' snapshots are emptied so the next ticket starts from the current
                        ' section.
                        blnCUN = False
                        vClave_ctrl = clave_ctrl
                        If Len(strTipoTktBspAnt) > 0 Then
                            strTipoTktBspAnt = ""
                        End If
                        If Len(strMonedaBSPAnt) > 0 Then
                            strMonedaBSPAnt = ""
                        End If
                    End If

                    ' Lines without CNJ set blnCUN, header lines included, and start a new ticket
                    ' only when they begin with a number. This is why the write above also needs a
                    ' numeric clave and a numeric line start.
                    If InStr(1, mStr, "CNJ") = 0 Then
                        blnCUN = True
                        If IsNumeric(Trim(Mid(mStr, 1, 10))) Then

                            ' Takes a snapshot of the section type in force as this ticket starts
                            ' and resets every summed amount.
                            strTipoTktBspAnt = strTipoTktBsp
                            lngADM = 0
                            lngImpute = 0
                            lngTarifa = 0
                            lngComision = 0
                            lngIva = 0
                            lngREEMB = 0

                            clave = Trim(Mid(mStr, 1, 10))

                            If (clave = "2568013163") Then
                                AnulacionTxt = True
                            End If

                            ' Column 12 is the one-digit serial, and columns 14-17 are the coupon.
                            If IsNumeric(Trim(Mid(mStr, 12, 1))) Then
                                NumSerie = (Trim(Mid(mStr, 12, 1)))
                            Else
                                NumSerie = False
                            End If

                            strNumBol = Trim(Mid(mStr, 14, 4))

                            ' The issue date is columns 20-24 with the year of dtFecIni added
                            ' after a slash, parsed under the current culture. If the result is
                            ' not a valid date, the current date and time are used instead.
                            If IsDate(Mid(mStr, 20, 5) & "/" & Year(dtFecIni)) Then
                                FechaTkt = CDate(Mid(mStr, 20, 5) & "/" & Year(dtFecIni))
                            Else
                                FechaTkt = Now()
                            End If

                            ' Fixed columns on a ticket line: 25-35 cash, 36-47 credit, 52-61 and
                            ' 62-72 summed amounts, 73-83 commission, 84-94 lngIva and 95-100
                            ' commission percent. Signed fields follow up to 143, with free text
                            ' from 145. A non-numeric field counts as 0.
                            If IsNumeric(Trim(Mid(mStr, 25, 11))) Then
                                lngNMENEmit = CDbl(Trim(Mid(mStr, 25, 11)))
                            Else
                                lngNMENEmit = 0
                            End If
                            If IsNumeric(Trim(Mid(mStr, 36, 12))) Then
                                lngNMENReemb = CDbl(Trim(Mid(mStr, 36, 12)))
                            Else
                                lngNMENReemb = 0
                            End If

                            ' The column-52 amount goes into lngADM and lngImpute. It also goes
                            ' into lngREEMB when it is positive and the ticket's type contains
                            ' REEMB.
                            If IsNumeric(Trim(Mid(mStr, 52, 10))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 52, 10)))
                                lngImpute += CDbl(Trim(Mid(mStr, 52, 10)))
                                If InStr(1, strTipoTktBspAnt, "REEMB") > 0 Then
                                    If CDbl(Trim(Mid(mStr, 52, 10))) > 0 Then
                                        lngREEMB += CDbl(Trim(Mid(mStr, 52, 10)))
                                    End If
                                End If
                            Else
                                lngADM += 0
                                lngImpute += 0

                            End If

                            ' The column-62 amount follows the same rule but feeds lngTarifa
                            ' instead of lngImpute.
                            If IsNumeric(Trim(Mid(mStr, 62, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 62, 11)))
                                lngTarifa += CDbl(Trim(Mid(mStr, 62, 11)))

                                If InStr(1, strTipoTktBspAnt, "REEMB") > 0 Then
                                    If CDbl(Trim(Mid(mStr, 62, 11))) > 0 Then
                                        lngREEMB += CDbl(Trim(Mid(mStr, 62, 11)))
                                    End If
                                End If
                            Else
                                lngADM += 0
                                lngTarifa += 0
                            End If

                            ' Commission and lngIva count toward lngADM too, so impuestos is the
                            ' total of all four columns.
                            If IsNumeric(Trim(Mid(mStr, 73, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 73, 11)))
                                lngComision += CDbl(Trim(Mid(mStr, 73, 11)))
                            Else
                                lngADM += 0
                                lngComision += 0
                            End If

                            If IsNumeric(Trim(Mid(mStr, 84, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 84, 11)))
                                lngIva += CDbl(Trim(Mid(mStr, 84, 11)))
                            Else
                                lngADM += 0
                                lngIva += 0
                            End If

                            If IsNumeric(Trim(Mid(mStr, 95, 6))) Then
                                lngComisionPct = CDbl(Trim(Mid(mStr, 95, 6)))
                            Else
                                lngComisionPct = 0
                            End If
                            ' These fields carry their sign in a separate trailing column.
                            ' Character code 45, the minus sign, at column 110 makes the value in
                            ' columns 101-109 negative, so 1250 followed by a minus gives -1250.
                            ' negativo is recomputed before each field, so one field's sign never
                            ' carries into the next.
                            If Len(Trim(Mid(mStr, 110, 1))) > 0 Then
                                If Asc(Trim(Mid(mStr, 110, 1))) = 45 Then
                                    negativo = True
                                Else
                                    negativo = False
                                End If
                            Else
                                negativo = False
                            End If

                            If IsNumeric(Trim(Mid(mStr, 101, 9))) Then
                                If (negativo = True) Then
                                    lngOtroDos = CDbl(Trim(Mid(mStr, 101, 9))) * -1
                                Else
                                    lngOtroDos = CDbl(Trim(Mid(mStr, 101, 9)))
                                End If
                            Else
                                lngOtroDos = 0
                            End If

                            ' Column 133 signs the value in columns 122-132.
                            If Len(Trim(Mid(mStr, 133, 1))) > 0 Then
                                If Asc(Trim(Mid(mStr, 133, 1))) = 45 Then
                                    negativo = True
                                Else
                                    negativo = False
                                End If
                            Else
                                negativo = False
                            End If
                            'LINEA
                            If IsNumeric(Trim(Mid(mStr, 122, 11))) Then
                                If (negativo = True) Then
                                    lngLinea = CDbl(Trim(Mid(mStr, 122, 11))) * (-1)
                                Else
                                    lngLinea = CDbl(Trim(Mid(mStr, 122, 11)))
                                End If


                            Else
                                lngLinea = 0
                            End If
                            'NETO
                            If Len(Trim(Mid(mStr, 121, 1))) > 0 Then
                                If Asc(Trim(Mid(mStr, 121, 1))) = 45 Then
                                    negativo = True
                                Else
                                    negativo = False
                                End If
                            Else
                                negativo = False
                            End If
                            If IsNumeric(Trim(Mid(mStr, 111, 10))) Then
                                If (negativo = True) Then
                                    lngNeto = CDbl(Trim(Mid(mStr, 111, 10))) * -1
                                Else
                                    lngNeto = CDbl(Trim(Mid(mStr, 111, 10)))
                                End If

                            Else
                                lngNeto = 0
                            End If
                            ' Column 143 signs the value in columns 134-142, and the result
                            ' becomes conbsp_neto through wsimpuesto.
                            If Len(Trim(Mid(mStr, 143, 1))) > 0 Then
                                If Asc(Trim(Mid(mStr, 143, 1))) = 45 Then
                                    negativo = True
                                Else
                                    negativo = False
                                End If
                            Else
                                negativo = False
                            End If
                            If IsNumeric(Trim(Mid(mStr, 134, 9))) Then
                                If (negativo = True) Then
                                    wsimpuesto = CDbl(Trim(Mid(mStr, 134, 9))) * -1
                                    TotImp = CDbl(Trim(Mid(mStr, 134, 9))) * -1
                                Else
                                    wsimpuesto = CDbl(Trim(Mid(mStr, 134, 9)))
                                    TotImp = CDbl(Trim(Mid(mStr, 134, 9)))
                                End If
                            Else
                                wsimpuesto = 0
                                TotImp = 0
                            End If

                            ' Everything from column 145 on is kept as strClaveMoneda. CANX at its
                            ' start marks the ticket CANCELADO. The same text becomes the
                            ' observation unless it contains CC anywhere.
                            strClaveMoneda = Trim(Mid(mStr, 145))

                            If Trim(Mid(mStr, 145, 4)) = "CANX" Then
                                strFindMov = "CANCELADO"
                            Else
                                strFindMov = "ACTIVO"
                            End If

                            If InStr(1, Trim(Mid(mStr, 145)), "CC") = 0 Then
                                strEMDAsoc = Trim(Mid(mStr, 145))

                            Else
                                strEMDAsoc = ""
                            End If

                        End If

                    Else
                        ' A CNJ line is recorded as its own ticket with zero amounts and
                        ' strClaveMoneda CONJUNTO. Only the type snapshot, number, serial and
                        ' coupon are read. lngImpute, lngTarifa, lngComision, lngIva, lngREEMB,
                        ' FechaTkt, strFindMov and strEMDAsoc are not reset here and keep what
                        ' earlier lines left.
                        blnCUN = True

                        strTipoTktBspAnt = strTipoTktBsp
                        clave = Trim(Mid(mStr, 1, 10))

                        If IsNumeric(Trim(Mid(mStr, 12, 1))) Then
                            NumSerie = (Trim(Mid(mStr, 12, 1)))
                        Else
                            NumSerie = False
                        End If

                        strNumBol = Trim(Mid(mStr, 14, 4))

                        lngNMENEmit = 0
                        lngNMENReemb = 0
                        lngADM = 0
                        lngComisionPct = 0
                        lngOtroDos = 0
                        lngLinea = 0
                        lngNeto = 0
                        wsimpuesto = 0
                        TotImp = 0
                        strClaveMoneda = "CONJUNTO"
                    End If
                Else
                    ' A line that is neither a header nor a ticket adds to the pending ticket and
                    ' is ignored when none is pending. Lines ValidaImpuestosLocales accepts add
                    ' their column-52 and column-62 amounts the way a ticket line does. For
                    ' example, 20 at column 52 raises lngADM and lngImpute by 20.
                    If blnCUN Then
                        ' Impuestos
                        If ValidaImpuestosLocales(mStr) Then

                            If IsNumeric(Trim(Mid(mStr, 52, 10))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 52, 10)))
                                lngImpute += CDbl(Trim(Mid(mStr, 52, 10)))
                                If InStr(1, strTipoTktBspAnt, "REEMB") > 0 Then
                                    If CDbl(Trim(Mid(mStr, 52, 10))) > 0 Then
                                        lngREEMB += CDbl(Trim(Mid(mStr, 52, 10)))
                                    End If
                                End If
                            Else
                                lngADM += 0
                                lngImpute += 0
                            End If
                            If IsNumeric(Trim(Mid(mStr, 62, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 62, 11)))
                                lngTarifa += CDbl(Trim(Mid(mStr, 62, 11)))
                                If InStr(1, strTipoTktBspAnt, "REEMB") > 0 Then
                                    If CDbl(Trim(Mid(mStr, 62, 11))) > 0 Then
                                        lngREEMB += CDbl(Trim(Mid(mStr, 62, 11)))
                                    End If
                                End If
                            Else
                                lngADM += 0
                                lngTarifa += 0
                            End If
                        End If
                        ' Extra lines that start with a number also add their commission and
                        ' lngIva columns to the pending ticket.
                        If IsNumeric(Trim(Mid(mStr, 1, 10))) Then

                            If IsNumeric(Trim(Mid(mStr, 73, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 73, 11)))
                                lngComision += CDbl(Trim(Mid(mStr, 73, 11)))
                            Else
                                lngADM += 0
                                lngComision += 0
                            End If

                            If IsNumeric(Trim(Mid(mStr, 84, 11))) Then
                                lngADM += CDbl(Trim(Mid(mStr, 84, 11)))
                                lngIva += CDbl(Trim(Mid(mStr, 84, 11)))
                            Else
                                lngADM += 0
                                lngIva += 0
                            End If
                        End If
                    End If
                End If

                ' Drops the processed line plus two characters, the carriage return and the line
                ' feed expected after it, so the text must use CRLF line ends.
                strTextPDF = Mid(strTextPDF, InStr(1, strTextPDF, vbCr) + 2)

            Else
                blnTextoEnLinea = False

            End If

        Loop

        ' The loop writes a ticket only when the next one starts, so the last pending ticket is
        ' written here. This block repeats the write above with three differences: it needs only a
        ' numeric clave, moneda always uses the current strMonedaBSP, and the pending state is not
        ' cleared afterwards.
        If Len(clave) > 0 And IsNumeric(clave) Then

            intContBsp = intContBsp + 1

            strSQL = "INSERT INTO tsr_conciliacion_bsp("
            strSQL = strSQL & "concil_id, "
            strSQL = strSQL & "conbsp_id, "
            strSQL = strSQL & "conbsp_tipo_boleto, "
            strSQL = strSQL & "conbsp_codigo, "
            strSQL = strSQL & "conbsp_boleto, "
            strSQL = strSQL & "conbsp_digito, "
            strSQL = strSQL & "conbsp_cupon, "
            strSQL = strSQL & "conbsp_fecha_emision, "
            strSQL = strSQL & "conbsp_contado, "
            strSQL = strSQL & "conbsp_credito, "
            strSQL = strSQL & "conbsp_impuestos, "
            strSQL = strSQL & "conbsp_pct_comision, "
            strSQL = strSQL & "conbsp_comision, "
            strSQL = strSQL & "conbsp_iva_comision, "
            strSQL = strSQL & "conbsp_gto_anulacion, "
            strSQL = strSQL & "conbsp_otro_uno, "
            strSQL = strSQL & "conbsp_otro_dos, "
            strSQL = strSQL & "conbsp_otro_tres, "
            strSQL = strSQL & "conbsp_neto, "
            strSQL = strSQL & "conbsp_tarjeta, "
            strSQL = strSQL & "conbsp_estatus, "
            strSQL = strSQL & "conbsp_domint, "
            strSQL = strSQL & "conbsp_marcar, "
            strSQL = strSQL & "conbsp_observaciones, "
            strSQL = strSQL & "conbsp_concil_num, "
            strSQL = strSQL & "conbsp_concil_cant, "
            strSQL = strSQL & "conbsp_impuesto_credito, "
            strSQL = strSQL & "conbsp_pagina, "
            strSQL = strSQL & "conbsp_otro_cuatro) "
            strSQL = strSQL & "VALUES("
            strSQL = strSQL & dblIdConcil & ", "
            strSQL = strSQL & intContBsp & ", "
            If Len(strTipoTktBspAnt) > 0 Then
                strTipoBolAsoc = strTipoTktBspAnt
            Else
                strTipoBolAsoc = strTipoTktBsp
            End If
            strSQL = strSQL & "@tipo_boleto, "
            strSQL = strSQL & "'" & Trim(vClave_ctrl & "") & "', "
            strSQL = strSQL & "'" & Trim(clave & "") & "', "
            strSQL = strSQL & NumSerie & ", "
            strSQL = strSQL & "@cupon, "
            strSQL = strSQL & "'" & Format(FechaTkt, "yyyyMMdd") & "', "
            strSQL = strSQL & Replace(lngNMENEmit, ",", ".") & ", "
            strSQL = strSQL & Replace(lngNMENReemb, ",", ".") & ", "
            strSQL = strSQL & Replace(lngADM - lngREEMB, ",", ".") & ", "
            strSQL = strSQL & Replace(lngComisionPct, ",", ".") & ", "
            strSQL = strSQL & Replace(lngOtroDos, ",", ".") & ", "
            strSQL = strSQL & Replace(lngLinea, ",", ".") & ", "
            strSQL = strSQL & Replace(lngNeto, ",", ".") & ", "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & Replace(wsimpuesto, ",", ".") & ", "
            If lngNMENReemb > 0 Or strClaveMoneda = "CONJUNTO" Then
                strSQL = strSQL & "@tarjeta, "
            Else
                strSQL = strSQL & "'', "
            End If

            strSQL = strSQL & "'" & Trim(strFindMov & "") & "', "
            strSQL = strSQL & "'" & Trim(strPais & "") & "', "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "@observaciones, "
            strSQL = strSQL & "2, "
            strSQL = strSQL & "2, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & Replace(lngComision, ",", ".") & ") "

            cmdBSPEsp.CommandText = strSQL
            cmdBSPEsp.Parameters.Clear()
            cmdBSPEsp.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoBolAsoc, 1, 80) & ""))
            cmdBSPEsp.Parameters.AddWithValue("@cupon", strNumBol & "")
            cmdBSPEsp.Parameters.AddWithValue("@tarjeta", Trim(strClaveMoneda & ""))
            cmdBSPEsp.Parameters.AddWithValue("@observaciones", Trim(strEMDAsoc & ""))
            Try
                cmdBSPEsp.ExecuteScalar()
                lngADM = 0
                lngComision = 0
                lngIva = 0
                lngREEMB = 0
            Catch dbEx As Exception
                cnEsp.Close()
                InfoPDFNetARG = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                GoTo fin
            End Try

            strSQL = "SELECT "
            strSQL = strSQL & "* "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "concil_id = "
            strSQL = strSQL & dblIdConcil
            strSQL = strSQL & " AND conbsp_id = "
            strSQL = strSQL & intContBsp

            cmdBSPEsp.CommandText = strSQL
            Try
                ' Same existence check as in the loop, for the last ticket's conbsp_id.
                rsESPEscDataBsp = cmdBSPEsp.ExecuteReader
                If Not rsESPEscDataBsp.Read Then
                    blnInsertExtr = True
                End If
                rsESPEscDataBsp.Close()
            Catch dbEx As Exception
                If rsESPEscDataBsp IsNot Nothing Then rsESPEscDataBsp.Close()
                cnEsp.Close()
                InfoPDFNetARG = False
                GoTo fin
            End Try

            strSQL = ""
            ' Inserts the detail row, or deletes and re-inserts it, as for the earlier tickets.
            If blnInsertExtr = True Then
                strSQL = "INSERT INTO tsr_informacion_adicional_argentina_bsp("
                strSQL = strSQL & "concil_id, "
                strSQL = strSQL & "conbsp_id, "
                strSQL = strSQL & "boleto_iata, "
                strSQL = strSQL & "moneda, "
                strSQL = strSQL & "imp_contado, "
                strSQL = strSQL & "imp_credito) "
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & dblIdConcil & ", "
                strSQL = strSQL & intContBsp & ", "
                strSQL = strSQL & "'" & Trim(clave & "") & "', "
                strSQL = strSQL & "'" & strMonedaBSP & "', "
                strSQL = strSQL & Replace(lngImpute, ",", ".") & ", "
                strSQL = strSQL & Replace(lngTarifa, ",", ".") & ")"
                cmdBSPEsp.CommandText = strSQL
                Try
                    cmdBSPEsp.ExecuteScalar()
                Catch dbEx As Exception
                    cnEsp.Close()
                    InfoPDFNetARG = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    GoTo fin
                End Try
                blnInsertExtr = False
            Else
                rsESPEscDataBsp.Close()
                strSQL = ""
                strSQL = "DELETE "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_informacion_adicional_argentina_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "concil_id = "
                strSQL = strSQL & dblIdConcil
                strSQL = strSQL & " AND conbsp_id = "
                strSQL = strSQL & intContBsp

                cmdBSPEsp.CommandText = strSQL
                Try
                    cmdBSPEsp.ExecuteScalar()
                Catch dbEx As Exception
                    cnEsp.Close()
                    InfoPDFNetARG = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    GoTo fin
                End Try
                strSQL = ""
                strSQL = "INSERT INTO tsr_informacion_adicional_argentina_bsp("
                strSQL = strSQL & "concil_id, "
                strSQL = strSQL & "conbsp_id, "
                strSQL = strSQL & "boleto_iata, "
                strSQL = strSQL & "moneda, "
                strSQL = strSQL & "imp_contado, "
                strSQL = strSQL & "imp_credito) "
                strSQL = strSQL & "VALUES("
                strSQL = strSQL & dblIdConcil & ", "
                strSQL = strSQL & intContBsp & ", "
                strSQL = strSQL & "'" & Trim(clave & "") & "', "
                strSQL = strSQL & "'" & strMonedaBSP & "', "
                strSQL = strSQL & Replace(lngImpute, ",", ".") & ", "
                strSQL = strSQL & Replace(lngTarifa, ",", ".") & ")"
                cmdBSPEsp.CommandText = strSQL
                Try
                    cmdBSPEsp.ExecuteScalar()
                    lngImpute = 0
                    lngTarifa = 0
                Catch dbEx As Exception
                    cnEsp.Close()
                    InfoPDFNetARG = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & dbEx.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & dbEx.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    GoTo fin
                End Try
                blnInsertExtr = False
            End If
        End If

        ' On success cnEsp is closed and True is returned. The rows written on cnObj are left
        ' inside myTrans for the caller to commit.
        cnEsp.Close()
        Return True

' Every jump here follows an assignment of False, so the function returns False without touching
' cnObj or myTrans.
fin:
        Exit Function
    End Function


End Module

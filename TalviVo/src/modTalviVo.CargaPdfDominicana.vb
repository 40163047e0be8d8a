' Turns a BSP sales report delivered as PDF into rows of tsr_conciliacion_bsp for one
' reconciliation. PDFBox flattens the PDF to text. The code checks that text against the allowed
' IATA list and the open period, then reads it one CR-terminated line at a time by fixed column
' positions. Code lookups against codigo_bsp run on a separate connection from DbConn, while every
' insert runs on the caller's connection and transaction, which this code never commits or rolls
' back. A ticket's values are held until the next numeric ticket line or the end of the text and
' only then written, so the payment-type label of the section it was read in has to be carried
' past any section header that appears before that write.
Option Strict Off
Option Explicit On

Imports org.pdfbox.pdmodel
Imports org.pdfbox.util
Imports System.Data.SqlClient


Partial Module modTalviVo
    ''' <summary>
    ''' Returns True when the whole text has been processed, including the empty-text case, where
    ''' nothing is validated or inserted. Returns False after showing a message when the IATA or
    ''' period check fails or when any query throws. strArchBSP is the PDF path, dblIdConcil becomes
    ''' concil_id of every row, and bIATAFree skips the IATA check. dtFecIniVal and dtFecFinVal are
    ''' not read here; module-level fechaActIni, fechaActFin, strLlave and intIdioma are.
    ''' </summary>
    Public Function InfoPDFNetDOM(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean
        ' No Try surrounds loading and text extraction, so an error while reading the file reaches
        ' the caller as an exception instead of a False result.
        Dim docBSP As PDDocument = PDDocument.load(strArchBSP)
        Dim stripper As PDFTextStripper = New PDFTextStripper
        Dim strTextoBSP As String
        Dim strCadena As String
        Dim bHayPagina As Boolean
        Dim bIncluyeReemb As Boolean
        Dim bLineaTot As Boolean
        Dim auxAsc As Integer
        Dim dblLongitud As Double
        Dim intCuantos As Integer
        Dim cmmInsert As SqlCommand
        Dim cmmSelect As SqlCommand
        Dim cnConetor As SqlConnection
        Dim strSQL As String
        Dim bPrimera As Boolean
        Dim dblNumReg As Double
        Dim bHayCodigo As Boolean
        Dim strCodigo As String
        Dim strAux As String
        Dim bContado As Boolean
        Dim strNumBoleto As String
        Dim intDigito As Integer
        Dim strNumCupon As String
        Dim dtFechaEmi As Date
        Dim bNegativo As Boolean
        Dim bEsReembolso As Boolean
        Dim dblComAplic As Double
        Dim dblContado As Double
        Dim dblCredito As Double
        Dim dblPenalidad As Double
        Dim dblImpuestos As Double
        Dim strFormaPago As String
        Dim dblRemanente As Double
        Dim strEstatus As String
        Dim strTipoPago As String
        Dim strTipoPagAux As String
        Dim strTipoBoleto As String
        Dim strTipoConci As String
        Dim dbl2Penalidad As Double
        Dim strTarjeta As String
        Dim dblDb2Cuando As Double
        Dim dblComAUX As Double
        Dim dblIvaCom As Double
        bHayCodigo = False
        strTextoBSP = stripper.getText(docBSP)
        docBSP.close()
        ' Both checks run only when some text was extracted; an empty PDF skips them, finds no CR
        ' in the loop, inserts nothing and still returns True.
        If Len(strTextoBSP) > 0 Then
            ' Rejects the file unless bIATAFree is set or strIata occurs as a substring of the CI
            ' value stored under the strLlave section of the ANT settings.
            If Not bIATAFree AndAlso (InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And Not bIATAFree) Then
                MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                InfoPDFNetDOM = False
                Exit Function
            End If
            ' dtFecIni and dtFecFin must both lie inside fechaActIni to fechaActFin, bounds
            ' included; one date outside is enough to reject the file.
            If Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) Or Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                InfoPDFNetDOM = False
                Exit Function
            End If
        End If
        ' Lookups run on this separate connection, outside myTrans; it is closed on every exit
        ' path that follows.
        cnConetor = DbConn()
        cmmInsert = New SqlCommand()
        ' Inserts are bound to the caller's connection and transaction, so they succeed or fail
        ' together with whatever the caller does around this call.
        cmmInsert.Connection = cnObj
        cmmInsert.Transaction = myTrans
        cmmSelect = New SqlCommand()
        cmmSelect.Connection = cnConetor
        ' Starts as DOMESTICO and switches to INTERNACIONAL on the first parsed ticket line, never
        ' switching back, so only conjunction records read before any ticket line keep DOMESTICO.
        strTipoConci = "DOMESTICO"
        dblLongitud = Len(strTextoBSP)
        dblNumReg = 0
        ' bPrimera keeps the loop running while another CR remains; bContado means a ticket or
        ' conjunction record has been read but not yet written.
        bPrimera = True
        bHayPagina = False
        bContado = False
        While bPrimera
            strCadena = strTextoBSP
            ' Only text that ends in CR is parsed; anything after the last CR is never treated as
            ' a line.
            If InStr(1, strCadena, Chr(13)) > 0 Then
                strCadena = Mid(strCadena, 1, InStr(1, strCadena, Chr(13)) - 1)
                If Trim(Mid(strCadena, 1, 3)) = "TOT" Then
                    bLineaTot = True
                End If


                ' 20092022 VALIDAR SI EL CODIGO DE BSP ES VALIDO 
                'RECONOCIMIENTO DEL CODIGO IATA Y DE LA AGENCIA, PARA VERIFICAR CUÁNDO CAMBIA
                strSQL = "SELECT COUNT(*) AS cuantos "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "codigo_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "codbsp_codigo = @codigo AND "
                strSQL = strSQL & "codbsp_codigo <> '000'"
                ' A line counts as a data line only when the code in columns 2 to 5 exists in
                ' codigo_bsp and is not '000'.
                cmmSelect.CommandText = strSQL
                cmmSelect.Parameters.Clear()
                cmmSelect.Parameters.AddWithValue("@codigo", Trim(Mid(strCadena, 2, 4) & ""))
                intCuantos = 0
                Try
                    intCuantos = CInt(cmmSelect.ExecuteScalar)
                    If intCuantos > 0 Then
                        strAux = Trim(Mid(strCadena, 2, 4))
                        ' While a record is pending, its code is frozen, so its row keeps the code
                        ' read on its own ticket line; strAux holds the current line's code for
                        ' use after that write.
                        If bContado = False Then
                            strCodigo = strAux
                        End If
                        bHayPagina = True
                    Else
                        ' bHayPagina is recomputed for every line, so only lines whose own code is
                        ' known reach the ticket parsing below.
                        bHayPagina = False
                    End If
                Catch ex As Exception
                    cnConetor.Close()
                    InfoPDFNetDOM = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Function
                End Try


                'RECONOCIMIENTO DE LA FORMA DE PAGO
                Dim strTipoLinea As String = Trim(Mid(strCadena, 8, 3))
                ' Columns 8 to 10 mark section headers. Each header first copies the running label
                ' into strTipoPago and then replaces strTipoPagAux with the new section's label.
                ' This keeps a pending ticket tied to the section it was read in, because its row
                ' is written only when the next ticket line arrives, after the header has already
                ' changed strTipoPagAux.
                If strTipoLinea = "ADM" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = "BOLETO A.D.M"
                ElseIf strTipoLinea = "ACM" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = "A.C.M BSPLINK"
                ElseIf strTipoLinea = "REE" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = "REEMB. INDIRECTO BSPLINK"
                ElseIf strTipoLinea = "ELE" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = "ELECTRONIC TICKETING"
                ElseIf strTipoLinea = "MPD" OrElse strTipoLinea = "IT" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = Trim(Mid(strCadena, 1))
                ElseIf strTipoLinea = "OPT" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = Trim(Mid(strCadena, 1))
                ElseIf strTipoLinea = "TRA" Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = Trim(Mid(strCadena, 1))
                ElseIf InStr(1, strCadena, "REFUNDS") > 0 Then 'Traslado una FP
                    If strTipoPago <> strTipoPagAux Then
                        strTipoPago = strTipoPagAux
                    End If
                    strTipoPagAux = "AUTO REFUNDS GDS"
                End If

                ' Any line containing TOT sets bIncluyeReemb, and any line containing END followed
                ' by a space clears it; END wins when both appear, since it is tested second. Only
                ' the ADM and ACM tests below read this flag.
                If InStr(1, strCadena, "TOT") > 0 Then
                    bIncluyeReemb = True
                End If
                If InStr(1, strCadena, "END ") > 0 Then
                    bIncluyeReemb = False
                End If
                If bHayPagina = True Then
                    ' A pending record is written only when the current line carries a new numeric
                    ' ticket number in columns 6 to 15 and the held ticket number is numeric too;
                    ' lines in between leave it pending.
                    If bContado = True AndAlso (Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) And IsNumeric(Trim(Mid(strCadena, 6, 10)))) Then
                        ' dblNumReg numbers rows 1, 2, 3 in write order and becomes conbsp_id.
                        dblNumReg = dblNumReg + 1
                        cmmInsert.Parameters.Clear()
                        ' Values are appended in column order, and several variables land in
                        ' columns whose names differ from theirs: dblComAplic goes to
                        ' conbsp_impuestos, dbl2Penalidad to conbsp_pct_comision, dblPenalidad to
                        ' conbsp_comision, dblImpuestos to conbsp_iva_comision, dblComAUX to
                        ' conbsp_gto_anulacion and dblRemanente to conbsp_neto, while
                        ' conbsp_pagina is always 0.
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
                        strSQL = strSQL & "conbsp_neto, "
                        strSQL = strSQL & "conbsp_tarjeta, "
                        strSQL = strSQL & "conbsp_estatus, "
                        strSQL = strSQL & "conbsp_domint, "
                        strSQL = strSQL & "conbsp_observaciones, "
                        strSQL = strSQL & "conbsp_pagina) "
                        strSQL = strSQL & "VALUES("
                        ' Identifiers and intDigito are written into the SQL text as literals,
                        ' while the text fields are passed as parameters.
                        strSQL = strSQL & dblIdConcil & ", "
                        strSQL = strSQL & dblNumReg & ", "
                        ' The stored label is strTipoPago when set, otherwise strTipoPagAux, cut
                        ' to 80 characters; strTipoBoleto keeps the same choice.
                        If Len(strTipoPago) > 0 Then
                            strTipoBoleto = strTipoPago
                            strSQL = strSQL & "@tipo_boleto, "
                            cmmInsert.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoPago, 1, 80) & ""))
                        Else
                            strTipoBoleto = strTipoPagAux
                            strSQL = strSQL & "@tipo_boleto, "
                            cmmInsert.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoPagAux, 1, 80) & ""))
                        End If
                        strSQL = strSQL & "@codigo, "
                        cmmInsert.Parameters.AddWithValue("@codigo", Trim(strCodigo & ""))
                        strSQL = strSQL & "@boleto, "
                        cmmInsert.Parameters.AddWithValue("@boleto", Trim(strNumBoleto & ""))
                        strSQL = strSQL & intDigito & ", "
                        strSQL = strSQL & "@cupon, "
                        cmmInsert.Parameters.AddWithValue("@cupon", strNumCupon & "")
                        strSQL = strSQL & "@fecha_emision, "
                        ' The issue date is sent as a yyyyMMdd string, which leaves its conversion
                        ' to the server.
                        cmmInsert.Parameters.AddWithValue("@fecha_emision", Format(dtFechaEmi, "yyyyMMdd"))
                        ' A record is a refund when its label starts with REE or contains REFUND,
                        ' which covers both the REEMB. INDIRECTO BSPLINK and AUTO REFUNDS GDS
                        ' labels set above.
                        If Len(strTipoPago) > 0 Then
                            If Mid(strTipoPago, 1, 3) = "REE" Or InStr(1, strTipoPago, "REFUND") > 0 Then
                                bEsReembolso = True
                            Else
                                bEsReembolso = False
                            End If
                        Else
                            If Mid(strTipoPagAux, 1, 3) = "REE" Or InStr(1, strTipoPagAux, "REFUND") > 0 Then
                                bEsReembolso = True
                            Else
                                bEsReembolso = False
                            End If
                        End If
                        ' Refunds flip the sign of five amounts before the net is computed.
                        ' Example: contado 500, comAplic 40, penalidad 0, impuestos 460 and comAUX
                        ' 0 become -500, -40, 0 and -460, and with zero credit the net is -500 +
                        ' -40 - (0 + -460) = -80. A credit-only refund instead gets 0 - (penalidad
                        ' + impuestos) on the negated values, which equals the original penalidad
                        ' plus impuestos.
                        If bEsReembolso = True Then
                            dblContado = dblContado * -1
                            dblCredito = dblCredito * -1
                            dblComAplic = dblComAplic * -1
                            dblPenalidad = dblPenalidad * -1
                            dblImpuestos = dblImpuestos * -1
                            If dblCredito <> 0 And dblContado = 0 Then
                                dblRemanente = dblContado - (dblPenalidad + dblImpuestos)
                            Else
                                dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos) + dblComAUX
                            End If
                        ElseIf InStr(1, strTipoPago, "A.D.M") > 0 Or InStr(1, strTipoPagAux, "A.D.M") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "A.D.M") > 0 And Len(strTipoPago) = 0 Or InStr(1, strTipoPago, "ADM") > 0 Or InStr(1, strTipoPagAux, "ADM") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "ADM") > 0 And Len(strTipoPago) = 0 Then
                            dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
                        ElseIf InStr(1, strTipoPago, "A.C.M") > 0 Or InStr(1, strTipoPagAux, "A.C.M") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "A.C.M") > 0 And Len(strTipoPago) = 0 Or InStr(1, strTipoPago, "ACM") > 0 Or InStr(1, strTipoPagAux, "ACM") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "ACM") > 0 And Len(strTipoPago) = 0 Then
                            dblContado = dblContado * -1
                            dblCredito = dblCredito * -1
                            dblComAplic = dblComAplic * -1
                            dblPenalidad = dblPenalidad * -1
                            dblImpuestos = dblImpuestos * -1
                            dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
                        ElseIf dblCredito <> 0 And dblContado = 0 And dblDb2Cuando < 50000 Then
                            dblRemanente = dblContado - (dblPenalidad + dblImpuestos)
                        Else
                            ' dblRemanente still holds the value parsed from columns 103 to 111 (0
                            ' for a conjunction record), so a zero there is stored as a zero net.
                            ' Otherwise net = contado + comAplic - (penalidad + impuestos), for
                            ' example 1000 + 80 - (50 + 870) = 160.
                            If dblRemanente = 0 Then 'MODIFICACION PARA ENTARA EN ACM Y/O ADM
                                dblRemanente = 0
                            Else
                                dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
                            End If
                        End If
                        ' Amounts use the invariant culture so the SQL text always carries a dot
                        ' as decimal separator, whatever the machine's regional settings.
                        strSQL = strSQL & dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblComAplic.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dbl2Penalidad.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblPenalidad.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblComAUX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strSQL = strSQL & dblRemanente.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        ' The payment text is stored as tarjeta only for a positive credit or a
                        ' conjunction record. After the refund or ACM sign flip a credit amount is
                        ' negative, so those rows get an empty tarjeta.
                        If dblCredito > 0 Or strFormaPago = "CONJUNTO" Then
                            strSQL = strSQL & "@tarjeta, "
                            cmmInsert.Parameters.AddWithValue("@tarjeta", Trim(strFormaPago & ""))
                        Else
                            strSQL = strSQL & "@tarjeta, "
                            cmmInsert.Parameters.AddWithValue("@tarjeta", "")
                        End If
                        strSQL = strSQL & "@estatus, "
                        cmmInsert.Parameters.AddWithValue("@estatus", Trim(strEstatus & ""))
                        strSQL = strSQL & "@domint, "
                        cmmInsert.Parameters.AddWithValue("@domint", Trim(strTipoConci & ""))
                        strSQL = strSQL & "@observaciones, "
                        cmmInsert.Parameters.AddWithValue("@observaciones", Trim(strTarjeta & ""))
                        strSQL = strSQL & "0)"
                        cmmInsert.CommandText = strSQL
                        ' ExecuteScalar only runs the INSERT, and its result is ignored; the
                        ' commission accumulators are reset only after a successful write.
                        Try
                            cmmInsert.ExecuteScalar()
                            dblComAplic = 0
                            dblDb2Cuando = 0
                        Catch ex As Exception
                            cnConetor.Close()
                            InfoPDFNetDOM = False
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Function
                        End Try

                        ' Once written, nothing is pending. The current line's code becomes the
                        ' code of the record about to be read, and clearing strTipoPago lets the
                        ' next ticket take its label from strTipoPagAux.
                        bContado = False

                        strCodigo = strAux

                        If Len(strTipoPago) > 0 Then
                            strTipoPago = ""
                        End If
                    End If
                    ' Any coded line without CNJ marks a record as pending, but only a numeric
                    ' ticket number in columns 6 to 15 refreshes the held values; otherwise the
                    ' previous record's values stay in place.
                    If InStr(1, strCadena, "CNJ") = 0 Then
                        bContado = True
                        If IsNumeric(Trim(Mid(strCadena, 6, 10))) Then
                            bLineaTot = False
                            strTipoPago = strTipoPagAux
                            strTipoBoleto = strTipoPagAux
                            dblComAplic = 0
                            dblDb2Cuando = 0
                            strNumBoleto = Trim(Mid(strCadena, 6, 10))
                            strTipoConci = "INTERNACIONAL"
                            ' Column 17 is the check digit (0 when not a digit) and columns 19 to
                            ' 22 the coupon. The issue date in columns 24 to 31 is converted
                            ' implicitly when IsDate accepts it, otherwise the current date and
                            ' time is used.
                            If IsNumeric(Trim(Mid(strCadena, 17, 1))) Then
                                intDigito = Trim(Mid(strCadena, 17, 1))
                            Else
                                intDigito = 0
                            End If
                            strNumCupon = Trim(Mid(strCadena, 19, 4))
                            If IsDate(Mid(strCadena, 24, 8)) Then
                                dtFechaEmi = Mid(strCadena, 24, 8)
                            Else
                                dtFechaEmi = Now
                            End If

                            'RECONOCIMIENTO DE LOS IMPORTES E IMPUESTOS
                            'C O N T A D O
                            If Len(Trim(Mid(strCadena, 42, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 42, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 32, 10)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblContado = CDbl(Replace(Replace(Trim(Mid(strCadena, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    dblContado = CDbl(Replace(Replace(Trim(Mid(strCadena, 32, 10)), ",", "."), "-", ""))
                                End If
                            Else
                                dblContado = 0
                            End If

                            'C R E D I T O 
                            If Len(Trim(Mid(strCadena, 52, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 52, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 43 to 51, with the sign in 52, give the credit amount that
                            ' the net rules test against zero.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 43, 9)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblCredito = CDbl(Replace(Replace(Trim(Mid(strCadena, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblCredito = CDbl(Replace(Replace(Trim(Mid(strCadena, 43, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblCredito = 0
                            End If

                            'C O M.  A P L I C A D A
                            If Len(Trim(Mid(strCadena, 62, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 62, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 53 to 61 are added to both dblComAplic and dblDb2Cuando.
                            ' Both were zeroed at the start of this ticket line, so they begin
                            ' equal, and only dblComAplic also receives columns 96 to 101 below.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 53, 9)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblDb2Cuando = dblDb2Cuando + CDbl(Replace(Replace(Trim(Mid(strCadena, 53, 9)), ",", "."), "-", "")) * -1
                                    dblComAplic = dblComAplic + CDbl(Replace(Replace(Trim(Mid(strCadena, 53, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblDb2Cuando = dblDb2Cuando + CDbl(Replace(Replace(Trim(Mid(strCadena, 53, 9)), ",", "."), "-", ""))
                                    dblComAplic = dblComAplic + CDbl(Replace(Replace(Trim(Mid(strCadena, 53, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblDb2Cuando = dblDb2Cuando + 0
                                dblComAplic = dblComAplic + 0
                            End If

                            'PENALIDAD 
                            If Len(Trim(Mid(strCadena, 102, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 102, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 96 to 101 (sign in 102) are added on top of dblComAplic
                            ' rather than kept apart, so conbsp_impuestos holds the sum of both
                            ' fields.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 96, 6)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblComAplic = dblComAplic + CDbl(Replace(Replace(Trim(Mid(strCadena, 96, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dblComAplic = dblComAplic + CDbl(Replace(Replace(Trim(Mid(strCadena, 96, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                dblComAplic = dblComAplic + 0
                            End If

                            'PENALIDAD 2
                            If Len(Trim(Mid(strCadena, 69, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 69, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 63 to 68 (sign in 69) go to dbl2Penalidad, which is written
                            ' to conbsp_pct_comision and is left out of every sign flip and net
                            ' formula.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 63, 6)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dbl2Penalidad = CDbl(Replace(Replace(Trim(Mid(strCadena, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dbl2Penalidad = CDbl(Replace(Replace(Trim(Mid(strCadena, 63, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                dbl2Penalidad = 0
                            End If

                            'TAXES
                            If Len(Trim(Mid(strCadena, 78, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 78, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 70 to 77 (sign in 78) fill dblPenalidad, which is stored as
                            ' conbsp_comision and subtracted in the net formulas.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 70, 8)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblPenalidad = CDbl(Replace(Replace(Trim(Mid(strCadena, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    dblPenalidad = CDbl(Replace(Replace(Trim(Mid(strCadena, 70, 8)), ",", "."), "-", ""))
                                End If
                            Else
                                dblPenalidad = 0
                            End If

                            'NETO A PAGAR
                            If Len(Trim(Mid(strCadena, 95, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 95, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 79 to 94 (sign in 95) fill dblImpuestos, which is stored as
                            ' conbsp_iva_comision and is also subtracted in the net formulas.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 79, 16)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblImpuestos = CDbl(Replace(Replace(Trim(Mid(strCadena, 79, 16)), ",", "."), "-", "")) * -1
                                Else
                                    dblImpuestos = CDbl(Replace(Replace(Trim(Mid(strCadena, 79, 16)), ",", "."), "-", ""))
                                End If
                            Else
                                dblImpuestos = 0
                            End If

                            ' dblComAUX is only ever set to 0 in this function, so
                            ' conbsp_gto_anulacion is written as 0 and the + dblComAUX term of the
                            ' refund formula adds nothing.
                            dblComAUX = 0
                            If Len(Trim(Mid(strCadena, 112, 1))) > 0 Then
                                auxAsc = Asc(Trim(Mid(strCadena, 112, 1)))
                                If auxAsc = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If
                            ' Columns 103 to 111 (sign in 112) seed dblRemanente. The net rules
                            ' use this value only for the zero test in their last branch and
                            ' overwrite it in every other case.
                            If IsNumeric(Replace(Replace(Trim(Mid(strCadena, 103, 9)), ",", "."), "-", "")) Then
                                If bNegativo Then
                                    dblRemanente = CDbl(Replace(Replace(Trim(Mid(strCadena, 103, 9)), ",", "."), "-", "")) * -1
                                    dblIvaCom = dblRemanente
                                Else
                                    dblRemanente = CDbl(Replace(Replace(Trim(Mid(strCadena, 103, 9)), ",", "."), "-", ""))
                                    dblIvaCom = dblRemanente
                                End If
                            Else
                                dblRemanente = 0
                                dblIvaCom = dblRemanente
                            End If

                            ' Everything from column 113 on is the payment text; CANC in its first
                            ' four characters marks the ticket CANCELADO, and anything else marks
                            ' it ACTIVO.
                            strFormaPago = Trim(Mid(strCadena, 113))
                            If Trim(Mid(strCadena, 113, 4)) = "CANC" Then
                                strEstatus = "CANCELADO"
                            Else
                                strEstatus = "ACTIVO"
                            End If

                            ' The same text becomes the observation only when it contains no CC
                            ' anywhere.
                            If InStr(1, Trim(Mid(strCadena, 113)), "CC") = 0 Then
                                strTarjeta = Trim(Mid(strCadena, 113))
                            Else
                                strTarjeta = ""
                            End If

                        End If
                    Else
                        ' A conjunction line also becomes a pending record. All amounts are
                        ' zeroed, the coupon is read from columns 30 to 33 instead of 19 to 22,
                        ' and CONJUNTO is set as payment text so tarjeta is filled. Issue date,
                        ' status and observation stay as the previous record left them.
                        bContado = True
                        strTipoPago = strTipoPagAux
                        strNumBoleto = Trim(Mid(strCadena, 6, 10))
                        If IsNumeric(Trim(Mid(strCadena, 17, 1))) Then
                            intDigito = Trim(Mid(strCadena, 17, 1))
                        Else
                            intDigito = 0
                        End If
                        strNumCupon = Trim(Mid(strCadena, 30, 4))

                        dblContado = 0
                        dblCredito = 0
                        dblComAplic = 0
                        dbl2Penalidad = 0
                        dblPenalidad = 0
                        dblImpuestos = 0
                        dblComAUX = 0
                        dblRemanente = 0
                        dblIvaCom = 0
                        strFormaPago = "CONJUNTO"
                    End If
                End If
                ' Drops the handled line plus two characters, the CR and the one after it, which
                ' assumes CR LF line endings; a lone CR would cut the first character of the next
                ' line.
                strTextoBSP = Mid(strTextoBSP, InStr(1, strTextoBSP, Chr(13)) + 2)
            Else
                ' No CR remains, so the loop ends here.
                bPrimera = False
            End If
        End While
        ' Writes the record still held when the text runs out, whenever its ticket number is
        ' numeric. It uses the same column mapping and net rules as the loop, except that the
        ' label always comes from strTipoBoleto.
        If Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) Then
            dblNumReg = dblNumReg + 1
            cmmInsert.Parameters.Clear()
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
            strSQL = strSQL & "conbsp_neto, "
            strSQL = strSQL & "conbsp_tarjeta, "
            strSQL = strSQL & "conbsp_estatus, "
            strSQL = strSQL & "conbsp_domint, "
            strSQL = strSQL & "conbsp_observaciones, "
            strSQL = strSQL & "conbsp_pagina) "
            strSQL = strSQL & "VALUES("
            strSQL = strSQL & dblIdConcil & ", "
            strSQL = strSQL & dblNumReg & ", "
            strSQL = strSQL & "@tipo_boleto, "
            cmmInsert.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoBoleto, 1, 80) & ""))
            strSQL = strSQL & "@codigo, "
            cmmInsert.Parameters.AddWithValue("@codigo", Trim(strCodigo & ""))
            strSQL = strSQL & "@boleto, "
            cmmInsert.Parameters.AddWithValue("@boleto", Trim(strNumBoleto & ""))
            strSQL = strSQL & intDigito & ", "
            strSQL = strSQL & "@cupon, "
            cmmInsert.Parameters.AddWithValue("@cupon", strNumCupon & "")
            strSQL = strSQL & "@fecha_emision, "
            cmmInsert.Parameters.AddWithValue("@fecha_emision", Format(dtFechaEmi, "yyyyMMdd"))
            ' Here the refund test reads strTipoBoleto, while the ADM and ACM tests below still
            ' read strTipoPago and strTipoPagAux.
            If Mid(strTipoBoleto, 1, 3) = "REE" Or InStr(1, strTipoBoleto, "REFUND") > 0 Then
                bEsReembolso = True
            Else
                bEsReembolso = False
            End If
            If bEsReembolso = True Then
                dblContado = dblContado * -1
                dblCredito = dblCredito * -1
                dblComAplic = dblComAplic * -1
                dblPenalidad = dblPenalidad * -1
                dblImpuestos = dblImpuestos * -1
                If dblCredito <> 0 And dblContado = 0 Then
                    dblRemanente = dblContado - (dblPenalidad + dblImpuestos)
                Else
                    dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos) + dblComAUX
                End If
            ElseIf InStr(1, strTipoPago, "A.D.M") > 0 Or InStr(1, strTipoPagAux, "A.D.M") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "A.D.M") > 0 And Len(strTipoPago) = 0 Or InStr(1, strTipoPago, "ADM") > 0 Or InStr(1, strTipoPagAux, "ADM") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "ADM") > 0 And Len(strTipoPago) = 0 Then
                dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
            ElseIf InStr(1, strTipoPago, "A.C.M") > 0 Or InStr(1, strTipoPagAux, "A.C.M") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "A.C.M") > 0 And Len(strTipoPago) = 0 Or InStr(1, strTipoPago, "ACM") > 0 Or InStr(1, strTipoPagAux, "ACM") > 0 And bIncluyeReemb = False Or InStr(1, strTipoPagAux, "ACM") > 0 And Len(strTipoPago) = 0 Then
                dblContado = dblContado * -1
                dblCredito = dblCredito * -1
                dblComAplic = dblComAplic * -1
                dblPenalidad = dblPenalidad * -1
                dblImpuestos = dblImpuestos * -1
                dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
            ElseIf dblCredito <> 0 And dblContado = 0 And dblDb2Cuando < 50000 Then
                dblRemanente = dblContado - (dblPenalidad + dblImpuestos)
            Else
                If dblRemanente = 0 Then 'MODIFICACION PARA ENTARA EN ACM Y/O ADM
                    dblRemanente = 0
                Else
                    dblRemanente = dblContado + dblComAplic - (dblPenalidad + dblImpuestos)
                End If
            End If
            strSQL = strSQL & dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblComAplic.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dbl2Penalidad.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblPenalidad.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblComAUX.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblRemanente.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            If dblCredito > 0 Or strFormaPago = "CONJUNTO" Then
                strSQL = strSQL & "@tarjeta, "
                cmmInsert.Parameters.AddWithValue("@tarjeta", Trim(strFormaPago & ""))
            Else
                strSQL = strSQL & "@tarjeta, "
                cmmInsert.Parameters.AddWithValue("@tarjeta", "")
            End If
            strSQL = strSQL & "@estatus, "
            cmmInsert.Parameters.AddWithValue("@estatus", Trim(strEstatus & ""))
            strSQL = strSQL & "@domint, "
            cmmInsert.Parameters.AddWithValue("@domint", Trim(strTipoConci & ""))
            strSQL = strSQL & "@observaciones, "
            cmmInsert.Parameters.AddWithValue("@observaciones", Trim(strTarjeta & ""))
            strSQL = strSQL & "0)"
            cmmInsert.CommandText = strSQL
            ' A failure here returns False like the loop's, leaving rows already inserted inside
            ' myTrans.
            Try
                cmmInsert.ExecuteScalar()
                dblComAplic = 0
                dblDb2Cuando = 0
            Catch ex As Exception
                cnConetor.Close()
                InfoPDFNetDOM = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: " & "'" & ex.Message & "'" & ".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Function
            End Try

        End If

        ' Reaching this point means every held record was written; committing those inserts is
        ' left to the caller.
        cnConetor.Close()
        InfoPDFNetDOM = True
    End Function
End Module

' Loads a BSP statement PDF with PDFBox, checks the file's IATA code and period, and turns the
' ticket lines of its text into rows of tsr_conciliacion_bsp inside the caller's transaction. The
' text is consumed one CR-terminated line at a time. A count query against tsr_codigo_bsp, run on
' a separate connection, decides whether a line is a detail line. Remarks, amounts and status read
' from a ticket line are held in locals and written only when the next qualifying detail line
' arrives, or after the loop for the last one. A database error shows a message in the language
' set by intIdioma and returns False.
Partial Module modTalviVo

    ''' <summary>
    ''' Returns True once every pending row is written. Returns False when the IATA or period check
    ''' rejects the file, or when a query throws. Committing or rolling back myTrans is left to the
    ''' caller. cnObj and myTrans carry the inserts, dblIdConcil becomes concil_id of every row, and
    ''' bIATAFree set to True skips the IATA check.
    ''' </summary>
    Function InfoPDFNetECU(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, _
                    ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, _
                    ByVal bIATAFree As Boolean, _
                    ByVal cnObj As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction) As Boolean

        'Ecuador Formato Nuevo Applications
        Dim flg_info_tots As Boolean
        Dim doc As org.pdfbox.pdmodel.PDDocument
        Dim text As String
        Dim stripper As org.pdfbox.util.PDFTextStripper
        Dim artext As Object
        Dim i As Integer
        Dim dblPagOri As Double
        Dim dblPagFin As Double

        ' Holds the current line only: the characters of text before its first CR.
        Dim strLine As String
        ' True when the current line passed the code lookup; only such lines can flush a pending
        ' row or start a new one.
        Dim flg_est_det As Boolean
        Dim flg_est_res As Boolean
        Dim flg_found_first_det As Boolean
        ' True while a parsed ticket or CNJ line waits to be written; while it is set, strCfNet is
        ' not overwritten by later lines.
        Dim flg_found_cnj As Boolean

        Dim lon_file As Double
        ' conbsp_id counter. It starts at 0 and is incremented before each insert, so the rows of
        ' one run are numbered 1, 2, 3 and so on.
        Dim sub_indx As Double
        Dim indx_det As Integer

        ' cmmSQL runs the inserts on cnObj within myTrans; cmmSQL2 runs the lookups on its own
        ' connection outside that transaction.
        Dim cmmSQL As SqlClient.SqlCommand
        Dim cmmSQL2 As SqlClient.SqlCommand
        Dim cnSQL As SqlClient.SqlConnection
        Dim bFinal As Boolean
        Dim rsSQL As SqlClient.SqlDataReader
        Dim bEsCancelado As Boolean
        Dim strSQL As String
        ' Amount registers of the pending row, written as contado (01), credito (02), comision
        ' (03), impuestos (04), iva_comision (05), gto_anulacion (06), neto (07) and pct_comision
        ' (09).
        Dim mCmp01 As Double
        Dim mCmp02 As Double
        Dim mCmp03 As Double
        Dim mCmp04 As Double
        Dim mCmp05 As Double
        Dim mCmp06 As Double
        Dim mCmp07 As Double
        Dim mCmp08 As Double
        Dim mCmp09 As Double        'Solo llenar cuando sea infBolIncomis... el rake-up y offset

        ' strCmp02 becomes conbsp_estatus, strCmp05 the card text or "CONJUNTO" for
        ' conbsp_tarjeta, and strCmp07 conbsp_observaciones.
        Dim strCmp01 As String
        Dim strCmp02 As String
        Dim strCmp03 As String
        Dim strCmp04 As String
        Dim strCmp05 As String
        Dim strCmp06 As String
        Dim strCmp07 As String
        Dim strCmp08 As String
        Dim strCmp09 As String
        Dim strCmp10 As String
        Dim strCmp11 As String

        Dim dblReIm As Double
        Dim dblTrueSgnIm As Double

        Dim idstgen As Double

        '@200806
        Dim flg_domint As String
        ' strRemarks is the latest remark header seen; strLastRem is the header that was in effect
        ' when the pending ticket was read.
        Dim strRemarks As String
        Dim strLastRem As String
        Dim strNumTkt As String
        ' strNumDig is written to conbsp_cupon and intNumCpn to conbsp_digito.
        Dim strNumDig As String
        Dim intNumCpn As Integer
        ' strOr is the code of the current detail line; strCfNet is the code saved for the pending
        ' row.
        Dim strOr As String
        Dim strCfNet As String
        Dim dtFechE As Date
        Dim boolCred As Boolean
        Dim boolTkCanc As Boolean
        Dim strCcCode As String
        ' Remark used for tipo and the sign rules of the insert after the loop.
        Dim strLeft As String

        'doc parse completo
        doc = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)

        stripper = New org.pdfbox.util.PDFTextStripper
        bFinal = False

        'for the first request, use text as string
        text = stripper.getText(doc)
        ' The document is not needed after this point; all later work uses the text string.
        doc.close()
        ' The checks run only on non-empty text. Empty text has no CR, so the loop ends at once,
        ' nothing is written and True is returned.
        If (Len(text) > 0) Then
            '@tipoIATA
            If (bIATAFree = False) Then
                ' The IATA code must appear as a substring of the "CI" setting stored under
                ' strLlave. A setting that lists several codes therefore accepts any one of them.
                If InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And bIATAFree = False Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", vbCritical, "IATA NO VALIDA")
                    InfoPDFNetECU = False
                    Exit Function
                End If
            End If

            ' Both ends of the file's period must lie within fechaActIni..fechaActFin inclusive.
            ' If either end falls outside, the file is rejected.
            If (Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin)) Or (Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin)) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", vbCritical, "PERIODO NO VALIDO")
                InfoPDFNetECU = False
                Exit Function
            End If
        End If

        ' Opened only after validation passes. It is closed at the end of the function and in each
        ' catch below.
        cnSQL = DbConn()

        cmmSQL = New SqlClient.SqlCommand
        cmmSQL.Connection = cnObj
        cmmSQL.Transaction = myTrans

        cmmSQL2 = New SqlClient.SqlCommand
        cmmSQL2.Connection = cnSQL

        ' Every row of this file is written with the same fixed value in conbsp_domint.
        flg_domint = "DOMESTICO"
        lon_file = Len(text)
        sub_indx = 0
        ' Loop flag; it is cleared only when text has no CR left.
        flg_found_first_det = True
        flg_est_det = False
        flg_found_cnj = False

        '200806 domint cambios
        Do While flg_found_first_det
            ' text is shortened at the bottom of each pass, so this pass sees the next line. Text
            ' after the last CR is never examined.
            strLine = text
            If InStr(1, strLine, Chr(13)) > 0 Then
                strLine = Mid(strLine, 1, InStr(1, strLine, Chr(13)) - 1)
                If Trim(Mid(strLine, 1, 3)) = "TOT" Then
                    flg_est_res = True
                End If

                ' A line counts as detail when characters 2-5, trimmed, match a tsr_codigo_bsp
                ' code other than '000'. It also counts when those characters are blank and
                ' characters 6-15 are ten numeric characters.
                strSQL = "SELECT COUNT(*) AS cuantos "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_codigo_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "codbsp_codigo = @codigo AND "
                strSQL = strSQL & "codbsp_codigo <> '000'"
                cmmSQL2.CommandText = strSQL
                cmmSQL2.Parameters.Clear()
                cmmSQL2.Parameters.AddWithValue("@codigo", Trim(Mid(strLine, 2, 4) & ""))

                'es marca MULTI ?
                Dim lngMulti As Integer = 0

                'ejecuta el query
                Try
                    ' The COUNT result is stored as an Integer; any value above zero means the
                    ' code exists.
                    lngMulti = cmmSQL2.ExecuteScalar()
                    ' For example, a line whose characters 2-5 are blank and whose characters 6-15
                    ' read ten digits passes with an empty strOr.
                    If (lngMulti > 0 Or (Len(Trim(Mid(strLine, 2, 4))) = 0 And lngMulti = 0 And IsNumeric(Mid(strLine, 6, 10)) And Len(Trim(Mid(strLine, 6, 10))) = 10)) Then
                        strOr = Trim(Mid(strLine, 2, 4))
                        ' While a row is pending, strCfNet keeps the code of the line that started
                        ' it; it is refreshed right after that row is written.
                        If (Not flg_found_cnj) Then
                            strCfNet = strOr
                        End If
                        flg_est_det = True
                    Else
                        flg_est_det = False
                    End If
                Catch ex As Exception
                    'muestra el error
                    cnSQL.Close()
                    InfoPDFNetECU = False
                    ' intIdioma 1, 2 and 3 give Spanish, English and Portuguese messages. Any
                    ' other value shows no message but still returns False.
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    'sale de funcion
                    Exit Function
                End Try

                ' Remark headers are recognised by characters 8-10. Before strRemarks is replaced,
                ' strLastRem takes its old value. A ticket read under the old header therefore
                ' keeps that header even if a new one appears before the ticket is written.
                Select Case Trim(Mid(strLine, 8, 3))
                    Case "E-T", "REE", "ADM", "ACM", "VIR"
                        If (strLastRem <> strRemarks) Then
                            strLastRem = strRemarks
                        End If
                        ' Keeps the header text from character 8 onward.
                        strRemarks = Trim(Mid(strLine, 8))
                    Case "OPT"
                        If (strLastRem <> strRemarks) Then
                            strLastRem = strRemarks
                        End If
                        ' OPT lines keep the whole trimmed line as the remark.
                        strRemarks = Trim(Mid(strLine, 1))
                    Case "TRA"

                        If (strLastRem <> strRemarks) Then
                            strLastRem = strRemarks
                        End If
                        ' TRA lines are treated like OPT lines.
                        strRemarks = Trim(Mid(strLine, 1))

                    Case Else
                        ' Any other line containing REFUNDS, detail lines included, sets this
                        ' fixed remark, which the refund sign rule then matches.
                        If InStr(1, strLine, "REFUNDS") > 0 Then
                            If (strLastRem <> strRemarks) Then
                                strLastRem = strRemarks
                            End If
                            strRemarks = "AUTO REFUNDS GDS"
                        End If
                End Select

                'info totales
                If InStr(1, strLine, "TOT") > 0 Then
                    ' "TOT" anywhere in a line opens the totals section and "END " closes it. Only
                    ' the ACM sign rule reads this flag.
                    flg_info_tots = True
                End If
                If InStr(1, strLine, "END ") > 0 Then
                    flg_info_tots = False
                End If

                ' A detail line first writes the row gathered from the previous ticket or CNJ
                ' line, then parses its own values.
                If flg_est_det Then
                    If flg_found_cnj Then
                        ' Flushes only when the pending ticket number is numeric and the current
                        ' line also has a numeric value in characters 6-15. A detail line without
                        ' such a number never writes a row.
                        If Len(strNumTkt) > 0 And IsNumeric(strNumTkt) And IsNumeric(Trim(Mid(strLine, 6, 10))) Then
                            sub_indx = sub_indx + 1
                            cmmSQL.Parameters.Clear()

                            ' There are 24 columns, and the value order below must match them one
                            ' for one.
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
                            strSQL = strSQL & "conbsp_observaciones, "
                            strSQL = strSQL & "conbsp_pagina) "
                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & CStr(dblIdConcil) & ", "
                            strSQL = strSQL & CStr(sub_indx) & ", "
                            'se cambio porque se estaban cortando campos
                            If (Len(strLastRem) > 0) Then
                                ' Tipo is the header in effect at ticket time, or the current
                                ' header if that one was cleared, cut to 80 characters. strLeft
                                ' records the same source.
                                strLeft = strLastRem
                                strSQL = strSQL & "@tipo, "
                                cmmSQL.Parameters.AddWithValue("@tipo", Trim(Mid(strLastRem, 1, 80) & ""))
                            Else
                                strLeft = strRemarks
                                strSQL = strSQL & "@tipo, "
                                cmmSQL.Parameters.AddWithValue("@tipo", Trim(Mid(strRemarks, 1, 80) & ""))
                            End If
                            strSQL = strSQL & "@codigo, "
                            cmmSQL.Parameters.AddWithValue("@codigo", Trim(strCfNet & ""))
                            strSQL = strSQL & "@boleto, "
                            cmmSQL.Parameters.AddWithValue("@boleto", Trim(strNumTkt & ""))
                            ' intNumCpn fills conbsp_digito as a literal, and strNumDig fills
                            ' conbsp_cupon.
                            strSQL = strSQL & CStr(intNumCpn) & ", "
                            strSQL = strSQL & "@cupon, "
                            cmmSQL.Parameters.AddWithValue("@cupon", strNumDig & "")
                            ' The issue date is written as a yyyyMMdd literal, for example
                            ' 20240315.
                            strSQL = strSQL & "'" & Format(dtFechE, "yyyyMMdd") & "', "

                            ' A remark that starts with REE or contains REFUND marks the row as a
                            ' refund.
                            If (Len(strLastRem) > 0) Then
                                If (Mid(strLastRem, 1, 3) = "REE" Or InStr(1, strLastRem, "REFUND") > 0) Then
                                    boolTkCanc = True
                                Else
                                    boolTkCanc = False
                                End If
                            Else
                                If (Mid(strRemarks, 1, 3) = "REE" Or InStr(1, strRemarks, "REFUND") > 0) Then
                                    boolTkCanc = True
                                Else
                                    boolTkCanc = False
                                End If
                            End If

                            ' A refund flips the sign of six amounts; gto_anulacion (06) and
                            ' pct_comision (09) keep theirs. A REE ticket read with contado 100 is
                            ' written as -100, and one already read as -100 is written as 100.
                            If (boolTkCanc = True) Then
                                mCmp01 *= -1
                                mCmp02 *= -1
                                mCmp04 *= -1
                                mCmp03 *= -1
                                mCmp05 *= -1
                                mCmp07 *= -1
                            ElseIf ((InStr(1, strLastRem, "A.C.M") > 0 Or (InStr(1, strRemarks, "A.C.M") > 0 And flg_info_tots = False) Or _
                                (InStr(1, strRemarks, "A.C.M") > 0 And Len(strLastRem) = 0)) Or _
                                (InStr(1, strLastRem, "ACM") > 0 Or (InStr(1, strRemarks, "ACM") > 0 And flg_info_tots = False) Or _
                                (InStr(1, strRemarks, "ACM") > 0 And Len(strLastRem) = 0))) Then
                                ' The ACM rule always flips the sign when the ticket-time header
                                ' contains A.C.M or ACM. When only the current header contains it,
                                ' the sign flips only outside the totals section or when no
                                ' ticket-time header is held.
                                mCmp01 *= -1
                                mCmp02 *= -1
                                mCmp04 *= -1
                                mCmp03 *= -1
                                mCmp05 *= -1
                                mCmp07 *= -1
                            End If

                            ' InvariantCulture always writes a point as the decimal separator,
                            ' whatever the machine's culture, so the SQL literal stays valid.
                            strSQL = strSQL & mCmp01.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp02.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp04.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp09.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp03.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp05.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & mCmp06.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' otro_uno, otro_dos and otro_tres are always 0.
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & mCmp07.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                            ' The card text is stored only for a positive credito (after any sign
                            ' flip) or a CNJ row. A refund with credito 50 becomes -50 and gets an
                            ' empty tarjeta.
                            If (mCmp02 > 0 Or strCmp05 = "CONJUNTO") Then
                                strSQL = strSQL & "@tarjeta, "
                                cmmSQL.Parameters.AddWithValue("@tarjeta", Trim(strCmp05 & ""))
                            Else
                                strSQL = strSQL & "'', "
                            End If

                            ' Status is either ACTIVO or CANCELADO, set when the ticket line was
                            ' parsed.
                            strSQL = strSQL & "'" & Trim(strCmp02 & "") & "', "
                            strSQL = strSQL & "'" & Trim(flg_domint & "") & "', "
                            strSQL = strSQL & "@observaciones, "
                            cmmSQL.Parameters.AddWithValue("@observaciones", Trim(strCmp07 & ""))
                            ' conbsp_pagina is always 0.
                            strSQL = strSQL & "0)"

                            cmmSQL.CommandText = strSQL

                            Try
                                ' The insert's scalar result is ignored; an exception is the only
                                ' failure signal.
                                cmmSQL.ExecuteScalar()
                                ' Taxes are cleared after the write so they cannot pass to a later
                                ' row.
                                mCmp04 = 0
                            Catch ex As Exception
                                'muestra el error
                                cnSQL.Close()
                                InfoPDFNetECU = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                'sale de funcion
                                Exit Function
                            End Try

                            'need this operation
                            flg_found_cnj = False

                            ' With the pending row written, the current line's code becomes the
                            ' code for the row this line may start.
                            strCfNet = strOr
                            ' Clears the written row's header so it cannot be used as tipo for the
                            ' next row.
                            If (Len(strLastRem) > 0) Then
                                strLastRem = ""
                            End If
                        End If
                    End If

                    'tkt original
                    If InStr(1, strLine, "CNJ") = 0 Then
                        ' Any detail line without CNJ sets the pending flag, even one whose
                        ' characters 6-15 are not numeric and so start no ticket.
                        flg_found_cnj = True    'dejar asi porque es un caso que sucede en AR y BR que rompe todo

                        'Ecuador uses conjunto too
                        If IsNumeric(Trim(Mid(strLine, 6, 10))) Then
                            'no es conjunto... empieza a guardar la info del primer tck
                            flg_est_res = False

                            'si hubo algun rem asignado lo pasamos al original, luego se borra esa info
                            strLastRem = strRemarks
                            ' The header in effect now is bound to this ticket, both for in-loop
                            ' writes and for the write after the loop.
                            strLeft = strRemarks
                            'Enviar offset al ultimo registro
                            mCmp04 = 0

                            ' The ticket number is characters 6-15, trimmed.
                            strNumTkt = Trim(Mid(strLine, 6, 10))

                            'signo de los campos tiene reglas
                            If IsNumeric(Trim(Mid(strLine, 17, 1))) Then
                                ' The coupon digit is character 17, or 0 if that character is not
                                ' numeric.
                                intNumCpn = Trim(Mid(strLine, 17, 1))
                            Else
                                intNumCpn = 0
                            End If

                            ' Characters 19-22 are stored as conbsp_cupon.
                            strNumDig = Trim(Mid(strLine, 19, 4))

                            ' Characters 24-31 must parse as a date under the current culture;
                            ' otherwise the current time is used.
                            If IsDate(Mid(strLine, 24, 8)) Then
                                dtFechE = Mid(strLine, 24, 8)
                            Else
                                dtFechE = Now
                            End If

                            ' Each amount field is followed by one sign character, and a "-" there
                            ' makes the amount negative. Contado sits at 32-41 with its sign at
                            ' 42.
                            If Len(Trim(Mid(strLine, 42, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 42, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If

                            ' Commas become points and dashes are removed before the numeric test.
                            ' For example, "125.50" followed by "-" gives -125.5 under a culture
                            ' with a point decimal separator. A non-numeric field gives 0.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 32, 10)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp01 = CDbl(Replace(Replace(Trim(Mid(strLine, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp01 = CDbl(Replace(Replace(Trim(Mid(strLine, 32, 10)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp01 = 0
                            End If

                            ' Credito is read from 43-51 with its sign at 52.
                            If Len(Trim(Mid(strLine, 52, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 52, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If
                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 43, 9)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp02 = CDbl(Replace(Replace(Trim(Mid(strLine, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp02 = CDbl(Replace(Replace(Trim(Mid(strLine, 43, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp02 = 0
                            End If

                            ' Impuestos is read from 53-61 with its sign at 62.
                            If Len(Trim(Mid(strLine, 62, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 62, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If
                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 53, 9)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp04 = CDbl(Replace(Replace(Trim(Mid(strLine, 53, 9)), ",", "."), "-", "")) * -1
                                Else
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp04 = CDbl(Replace(Replace(Trim(Mid(strLine, 53, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp04 = 0
                            End If

                            ' gto_anulacion is read from 96-101 with its sign at 102.
                            If Len(Trim(Mid(strLine, 102, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 102, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If
                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 96, 6)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp06 = CDbl(Replace(Replace(Trim(Mid(strLine, 96, 6)), ",", "."), "-", "")) * -1
                                Else
                                    'marca proviene de reem, se marca y send to lookup
                                    mCmp06 = CDbl(Replace(Replace(Trim(Mid(strLine, 96, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp06 = 0
                            End If


                            ' pct_comision is read from 63-68 with its sign at 69.
                            If Len(Trim(Mid(strLine, 69, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 69, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If

                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 63, 6)), ",", "."), "-", "")) Then
                                'Marca de rake-up y offset (Solo info incomis... "adjust")
                                If boolCred Then
                                    'se cambio de 78,7 a 78,8
                                    'se cambio de 8 a 6
                                    mCmp09 = CDbl(Replace(Replace(Trim(Mid(strLine, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    'se cambio de 78,7 a 78,8
                                    'se cambio de 8 a 6
                                    mCmp09 = CDbl(Replace(Replace(Trim(Mid(strLine, 63, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp09 = 0
                            End If

                            ' Comision is read from 70-77 with its sign at 78.
                            If Len(Trim(Mid(strLine, 78, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 78, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If

                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 70, 8)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    mCmp03 = CDbl(Replace(Replace(Trim(Mid(strLine, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    mCmp03 = CDbl(Replace(Replace(Trim(Mid(strLine, 70, 8)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp03 = 0
                            End If

                            ' iva_comision is read from 79-94 with its sign at 95.
                            If Len(Trim(Mid(strLine, 95, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 95, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If

                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 79, 16)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    mCmp05 = CDbl(Replace(Replace(Trim(Mid(strLine, 79, 16)), ",", "."), "-", "")) * -1
                                Else
                                    mCmp05 = CDbl(Replace(Replace(Trim(Mid(strLine, 79, 16)), ",", "."), "-", ""))
                                End If
                            Else
                                mCmp05 = 0
                            End If

                            ' Neto is read from 103-111 with its sign at 112.
                            If Len(Trim(Mid(strLine, 112, 1))) > 0 Then
                                If Asc(Trim(Mid(strLine, 112, 1))) = Asc("-") Then
                                    boolCred = True
                                Else
                                    boolCred = False
                                End If
                            Else
                                boolCred = False
                            End If

                            If IsNumeric(Replace(Replace(Trim(Mid(strLine, 103, 9)), ",", "."), "-", "")) Then
                                If boolCred Then
                                    mCmp07 = CDbl(Replace(Replace(Trim(Mid(strLine, 103, 9)), ",", "."), "-", "")) * -1
                                    'Para insertar en comis
                                    mCmp08 = mCmp07
                                Else
                                    mCmp07 = CDbl(Replace(Replace(Trim(Mid(strLine, 103, 9)), ",", "."), "-", ""))
                                    'Para insertar en comis
                                    mCmp08 = mCmp07
                                End If
                            Else
                                mCmp07 = 0
                                'Para insertar en comis
                                mCmp08 = mCmp07
                            End If

                            'iva de comision se sabe solo para icca ... pd.f
                            strCmp05 = Trim(Mid(strLine, 113))

                            ' The ticket is CANCELADO only when characters 113-116 read CANC;
                            ' otherwise it is ACTIVO.
                            If Trim(Mid(strLine, 113, 4)) = "CANC" Then
                                'Tkt cancelled
                                strCmp02 = "CANCELADO"
                            Else
                                strCmp02 = "ACTIVO"
                            End If
                            ' Observations keep the text from character 113 onward unless that
                            ' text contains CC, in which case they are empty.
                            If InStr(1, Trim(Mid(strLine, 113)), "CC") = 0 Then
                                strCmp07 = Trim(Mid(strLine, 113))
                            Else
                                strCmp07 = ""
                            End If
                        End If

                    Else
                        'CNJ
                        flg_found_cnj = True
                        ' A CNJ line starts its own pending row with its own ticket number, taking
                        ' the coupon from characters 30-33 instead of 19-22.
                        strLastRem = strRemarks
                        strNumTkt = Trim(Mid(strLine, 6, 10))

                        If IsNumeric(Trim(Mid(strLine, 17, 1))) Then
                            intNumCpn = Trim(Mid(strLine, 17, 1))
                        Else
                            intNumCpn = 0
                        End If

                        strNumDig = Trim(Mid(strLine, 30, 4))

                        ' All amounts are zeroed and tarjeta is set to CONJUNTO, so the row
                        ' written for a CNJ line carries no money and always gets a tarjeta value.
                        mCmp01 = 0
                        mCmp02 = 0
                        mCmp04 = 0
                        '200802 rake-up y offset adjust
                        mCmp09 = 0
                        mCmp03 = 0
                        mCmp05 = 0
                        mCmp06 = 0
                        mCmp07 = 0
                        mCmp08 = 0
                        strCmp05 = "CONJUNTO"
                    End If
                End If

                'copia el resto desde el siguiente registro
                text = Mid(text, InStr(1, text, Chr(13)) + 2)
            Else
                ' No CR is left, so the loop ends and the remaining text is dropped.
                flg_found_first_det = False
            End If
        Loop

        ' Writes the row still pending after the last line, whether it came from a ticket or a CNJ
        ' line, using the same column mapping as in the loop.
        If Len(strNumTkt) > 0 And IsNumeric(strNumTkt) Then
            sub_indx = sub_indx + 1
            cmmSQL.Parameters.Clear()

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
            strSQL = strSQL & "conbsp_observaciones, "
            strSQL = strSQL & "conbsp_pagina) "
            strSQL = strSQL & "VALUES("
            strSQL = strSQL & CStr(dblIdConcil) & ", "
            strSQL = strSQL & CStr(sub_indx) & ", "
            'se cambio porque se estaban cortando campos
            strSQL = strSQL & "@tipo, "
            ' Here tipo always comes from strLeft, cut to 80 characters.
            cmmSQL.Parameters.AddWithValue("@tipo", Trim(Mid(strLeft, 1, 80) & ""))
            strSQL = strSQL & "@codigo, "
            cmmSQL.Parameters.AddWithValue("@codigo", Trim(strCfNet & ""))
            strSQL = strSQL & "@boleto, "
            cmmSQL.Parameters.AddWithValue("@boleto", Trim(strNumTkt & ""))
            strSQL = strSQL & CStr(intNumCpn) & ", "
            strSQL = strSQL & "@cupon, "
            cmmSQL.Parameters.AddWithValue("@cupon", strNumDig & "")
            strSQL = strSQL & "'" & Format(dtFechE, "yyyyMMdd") & "', "

            If (Len(strLeft) > 0) Then
                ' The same refund test as in the loop, applied to strLeft.
                If (Mid(strLeft, 1, 3) = "REE" Or InStr(1, strLeft, "REFUND") > 0) Then
                    boolTkCanc = True
                Else
                    boolTkCanc = False
                End If
            Else
                If (Mid(strLeft, 1, 3) = "REE" Or InStr(1, strLeft, "REFUND") > 0) Then
                    boolTkCanc = True
                Else
                    boolTkCanc = False
                End If
            End If

            If (boolTkCanc = True) Then
                mCmp01 *= -1
                mCmp02 *= -1
                mCmp04 *= -1
                mCmp03 *= -1
                mCmp05 *= -1
                mCmp07 *= -1
            ElseIf (InStr(1, strLeft, "A.C.M") > 0 Or InStr(1, strLeft, "ACM") > 0) Then
                ' After the loop, any A.C.M or ACM in strLeft flips the sign, without the
                ' totals-section condition.
                mCmp01 *= -1
                mCmp02 *= -1
                mCmp04 *= -1
                mCmp03 *= -1
                mCmp05 *= -1
                mCmp07 *= -1
            End If

            strSQL = strSQL & mCmp01.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp02.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp04.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp09.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp03.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp05.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & mCmp06.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & mCmp07.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            ' Same tarjeta rule as in the loop: a positive credito or a CNJ row.
            If (mCmp02 > 0 Or strCmp05 = "CONJUNTO") Then
                strSQL = strSQL & "@tarjeta, "
                cmmSQL.Parameters.AddWithValue("@tarjeta", Trim(strCmp05 & ""))
            Else
                strSQL = strSQL & "'', "
            End If

            strSQL = strSQL & "'" & Trim(strCmp02 & "") & "', "
            strSQL = strSQL & "'" & Trim(flg_domint & "") & "', "
            strSQL = strSQL & "@observaciones, "
            cmmSQL.Parameters.AddWithValue("@observaciones", Trim(strCmp07 & ""))
            strSQL = strSQL & "0)"

            cmmSQL.CommandText = strSQL

            Try
                cmmSQL.ExecuteScalar()
                ' Resets the taxes and idstgen after a successful final write.
                mCmp04 = 0
                idstgen = 0
            Catch ex As Exception
                'muestra el error
                cnSQL.Close()
                InfoPDFNetECU = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                'sale de funcion
                Exit Function
            End Try
        End If

        ' Only the lookup connection is closed; cnObj and its transaction stay open for the caller
        ' to commit.
        cnSQL.Close()
        InfoPDFNetECU = True

    End Function

End Module

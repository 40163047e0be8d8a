' Reads a settlement PDF with PDFBox, flattens its text into one string and scans it character by
' character to pull out ticket rows, each inserted into tsr_conciliacion_bsp under the given
' reconciliation id. State carries across scan positions: the airline code found after a "Línea"
' marker and checked against tsr_codigo_bsp, the ticket type from the latest marker word, and the
' domestic or international flag. Each ten-digit run opens a row, whose fields are read at fixed
' offsets followed by eight numeric scans. Every statement runs on the caller's connection and
' transaction, which this code neither commits nor rolls back. A database error shows a message in
' the language chosen by intIdioma and ends the function with False; a full scan returns True.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Module modTalviVo

    ''' <summary>
    ''' Chooses the language of the error messages: 1 Spanish, 2 English, 3 Portuguese; any other
    ''' value shows no message, but the function still stops and returns False.
    ''' </summary>
    Public intIdioma As Integer

#Region "PDF-BOX"
    ''' <summary>
    ''' Returns True only when the whole text has been scanned; rows inserted before a failure stay
    ''' pending in myTrans for the caller to commit or roll back.
    ''' </summary>
    Public Function InfoPDFPrevioNetPER(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean

        ' One command serves both the code lookup and every insert; its parameters are cleared
        ' before each use so values from the previous statement do not carry over.
        Dim oCommand As New Data.SqlClient.SqlCommand
        Dim sSQL As String
        Dim bInt As Boolean

        ' Both the lookup and the inserts are enlisted in myTrans, so cnObj must already be open
        ' and myTrans must have been begun on it.
        oCommand.Connection() = cnObj
        oCommand.Transaction() = myTrans

        Dim dblPRF As Double
        Dim dblINT As Double
        Dim dblPromConcil As Double
        Dim dblTUA As Double
        Dim dblComision As Double
        Dim dblIVARET As Double
        Dim dblIVAPERESP As Double
        Dim dblIVAEMB As Double
        Dim dblIVAPER As Double
        Dim dblTER As Double
        Dim oPDFDocument As org.pdfbox.pdmodel.PDDocument
        Dim oPDFTextStripper As org.pdfbox.util.PDFTextStripper
        Dim bContinuar As Boolean
        Dim bCalcTot As Boolean
        Dim bLinea As Boolean
        Dim cContador As Integer
        Dim strTktNum As String
        Dim cDigito As Integer
        Dim strCupon As String
        Dim dtFechaBol As Date
        Dim bDomIntl As Boolean
        Dim strImp As String
        Dim bNumTkt As Boolean
        Dim strTicket As String
        Dim i As Double
        Dim strTipoTicket As String
        Dim strimporte As String

        oPDFDocument = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        oPDFTextStripper = New org.pdfbox.util.PDFTextStripper()
        bDomIntl = False

        Dim str As String
        str = oPDFTextStripper.getText(oPDFDocument)
        ' The document is closed as soon as its text is extracted, so the file is not held open
        ' during the database work.
        oPDFDocument.close()

        ' Tabs and all line breaks are removed so the text becomes one continuous string; the
        ' fixed offsets below then count straight across former line ends, and a field wrapped
        ' onto a new line joins the text before it.
        str = Replace(str, vbTab, "")
        str = Replace(str, Chr(13) & Chr(10), "")
        str = Replace(str, Chr(13), "")
        str = Replace(str, vbCrLf, "")
        str = Replace(str, Chr(10), "")
        bNumTkt = False
        bContinuar = True
        strimporte = ""
        strTktNum = ""
        bLinea = False
        bCalcTot = False
        cContador = 0

        ' i is also advanced inside the loop while a row is parsed, so the next pass resumes just
        ' after the last field consumed; the upper bound is the length taken when the loop starts.
        For i = 1 To Len(str)
            ' Per-row values are cleared at every position, so a row stored without a date gets
            ' zero amounts.
            strTicket = ""
            cDigito = 0
            strCupon = ""
            dblPRF = 0
            dblINT = 0
            dblTUA = 0
            dblIVARET = 0
            dblComision = 0
            dblIVAPERESP = 0
            dblIVAEMB = 0
            dblIVAPER = 0
            dblTER = 0
            dblPromConcil = 0

            ' A "Línea" marker arms the code lookup below; it stays armed until a three-digit
            ' number is found in tsr_codigo_bsp.
            If Mid(str, i, 5) = "Línea" Then
                bLinea = True
            End If

            ' While armed, every three-character numeric window without '.' or ',' is looked up,
            ' so one query may run per character position until a match; code '000' never counts
            ' as a match.
            If IsNumeric(Mid(str, i, 3)) And InStr(1, Mid(str, i, 3), ".", CompareMethod.Binary) = 0 And InStr(1, Mid(str, i, 3), ",", CompareMethod.Binary) = 0 And bLinea Then
                strImp = Mid(str, i, 3)

                sSQL = "SELECT COUNT(*) AS cuantos "
                sSQL &= "FROM "
                sSQL &= "tsr_codigo_bsp "
                sSQL &= "WHERE "
                sSQL &= "codbsp_codigo = @codigo AND "
                sSQL &= "codbsp_codigo <> '000'"
                oCommand.CommandText = sSQL
                oCommand.Parameters.Clear()
                oCommand.Parameters.AddWithValue("@codigo", strImp)

                Dim cuantos_coinciden As Integer = 0
                Try
                    ' COUNT comes back as an object and is converted to Integer implicitly under
                    ' Option Strict Off.
                    cuantos_coinciden = oCommand.ExecuteScalar()

                    If cuantos_coinciden > 0 Then 'la supuesta línea es código administrado en la bd
                        'ya tuvimos la primer aparición de una línea y anotamos de q super-código se trata
                        bLinea = False
                        strTktNum = strImp
                    End If
                Catch ex As Exception
                    ' Exit Function returns the function's default Boolean, False; bInt itself is
                    ' not what the caller receives.
                    bInt = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    Exit Function
                End Try
            End If

            ' The most recent INTERNACIONAL or DOMESTICO marker decides conbsp_domint for every
            ' later row; rows before either marker are stored as domestic.
            If Mid(str, i, 13) = "INTERNACIONAL" Then
                bDomIntl = True
            End If
            If Mid(str, i, 9) = "DOMESTICO" Then
                bDomIntl = False
            End If
            ' The most recent of these four markers names the ticket type of later rows. Matching
            ' is on raw substrings, so these letters anywhere in the text, even inside a longer
            ' word, switch the type.
            If Mid(str, i, 10) = "ELECTRONIC" Then
                strTipoTicket = "ELECTRONIC TICKETING"
            End If

            If Mid(str, i, 3) = "ADM" Then
                strTipoTicket = "ADM DETRACCIONES"
            End If

            If Mid(str, i, 3) = "MPD" Then
                strTipoTicket = "MPD ELECTRONICO"
            End If

            If Mid(str, i, 5) = "OPTAT" Then
                strTipoTicket = "OPTAT"
            End If

            ' A ten-character run that IsNumeric accepts and that contains no '.' or ',' is
            ' treated as a ticket number and starts a row.
            If IsNumeric(Mid(str, i, 10)) And InStr(1, Mid(str, i, 10), ".", CompareMethod.Binary) = 0 And InStr(1, Mid(str, i, 10), ",", CompareMethod.Binary) = 0 Then
                bNumTkt = True

            End If

            If bNumTkt Then
                bNumTkt = False
                ' Worked offsets: with the ticket at position 100 it spans 100–109, the check
                ' digit is read at 111, the date at 113–122, the coupon at 125–128, and the first
                ' amount scan starts at 131. For ADM rows the date is read at 111 instead.
                strTicket = Mid(str, i, 10)

                'En el nuevo aumentaron un espacio!!!, cuando es por ADM DETRACCION SE MANTIENE IGUAL
                i += 11
                ' ADM DETRACCIONES rows carry no check digit, so the date is expected right after
                ' the ticket and its separator; in other rows a non-numeric character in the digit
                ' slot gives digit 0.
                If strTipoTicket <> "ADM DETRACCIONES" Then
                    If IsNumeric(Mid(str, i, 1)) Then cDigito = Mid(str, i, 1) Else cDigito = 0
                    i += 2
                Else
                    cDigito = 0
                End If

                ' If the expected position does not hold a date, the Else branch below still
                ' stores the row, but with zero amounts.
                If IsDate(Mid(str, i, 10)) Then
                    ' IsDate and this implicit string-to-Date conversion both follow the current
                    ' culture.
                    dtFechaBol = Mid(str, i, 10)
                    i += 12

                    ' Non-breaking spaces, Chr(160), are stripped from the four-character coupon
                    ' field, so a short coupon is stored without its padding.
                    strCupon = Replace(Mid(str, i, 4), Chr(160), "")
                    i += 6

                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    ' Each of the eight amount scans collects digits, '.', ',', '-' and Chr(173)
                    ' into strimporte; one leading non-matching character is skipped and the next
                    ' one ends the field. Example: " 1,250.00 " yields "1,250.00", while two
                    ' spaces before the number yield an empty field, stored as 0. At the end of
                    ' the text Mid returns "", which ends the scan the same way, so the loop
                    ' cannot run past the string.
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    ' Chr(173) is accepted as a minus sign and turned into '-': Chr(173) & "35.00"
                    ' becomes "-35.00" and then -35.
                    strimporte = Replace(strimporte, Chr(173), "-")

                    ' A field IsNumeric rejects, such as a lone "-" or "1.2.3", is stored as 0;
                    ' accepted text is converted implicitly using the current culture.
                    If IsNumeric(strimporte) Then
                        dblPRF = strimporte
                    Else
                        dblPRF = 0
                    End If
                    ' The skips after each field (1, 1, 3, 3, 2, 1, 1, 1 characters) step over the
                    ' column separators; together with the one-character tolerance of the next
                    ' scan they must land on or just before the next number, or that field reads
                    ' as 0.
                    i += 1
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblINT = strimporte
                    Else
                        dblINT = 0
                    End If
                    i += 1
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        ' The third field is kept both as dblComision and as the first part of
                        ' dblTUA; dblComision itself is never written to the table.
                        dblComision = strimporte
                        ' dblTUA is zero at this point, so after the fourth field it holds third
                        ' plus fourth: 12.50 and 2.25 give 14.75 in conbsp_impuestos.
                        dblTUA = dblTUA + dblComision
                    Else
                        dblComision = 0
                    End If
                    i += 3
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblIVARET = strimporte
                        dblTUA = dblTUA + dblIVARET
                    Else
                        dblIVARET = 0
                    End If
                    i += 3
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblIVAPERESP = strimporte
                    Else
                        dblIVAPERESP = 0
                    End If
                    i += 2
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblIVAEMB = strimporte
                    Else
                        dblIVAEMB = 0
                    End If
                    i += 1
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblIVAPER = strimporte
                    Else
                        dblIVAPER = 0
                    End If
                    i += 1
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    While bContinuar
                        If IsNumeric(Mid(str, i, 1)) Or Mid(str, i, 1) = "." Or Mid(str, i, 1) = "," Or Mid(str, i, 1) = "-" Or Mid(str, i, 1) = Chr(173) Then
                            bCalcTot = True
                            strimporte &= Mid(str, i, 1)
                            i += 1
                        Else
                            If bCalcTot Then
                                bContinuar = False
                            Else
                                bCalcTot = True
                                i += 1
                            End If
                        End If
                    End While
                    strimporte = Replace(strimporte, Chr(173), "-")

                    If IsNumeric(strimporte) Then
                        dblTER = strimporte
                    Else
                        dblTER = 0
                    End If
                    i += 1
                    bCalcTot = False
                    bContinuar = True
                    strimporte = ""
                    ' Net is first plus second plus sixth field: 100, 0 and -10.5 give 89.5 in
                    ' conbsp_neto.
                    dblPromConcil = dblPRF + dblINT + dblIVAEMB

                    ' cContador numbers rows across the whole file, so conbsp_id runs 1, 2, 3 in
                    ' insertion order within dblIdConcil, including rows stored without amounts.
                    cContador += 1

                    ' Mapping: contado takes the first field, credito the second, impuestos
                    ' dblTUA, pct_comision the fifth, comision the sixth, iva_comision the
                    ' seventh, gto_anulacion the eighth and neto dblPromConcil; tarjeta and
                    ' observaciones are empty, estatus is 'ACTIVO' and pagina 0.
                    sSQL = "INSERT INTO tsr_conciliacion_bsp("
                    sSQL &= "concil_id, "
                    sSQL &= "conbsp_id, "
                    sSQL &= "conbsp_tipo_boleto, "
                    sSQL &= "conbsp_codigo, "
                    sSQL &= "conbsp_boleto, "
                    sSQL &= "conbsp_digito, "
                    sSQL &= "conbsp_cupon, "
                    sSQL &= "conbsp_fecha_emision, "
                    sSQL &= "conbsp_contado, "
                    sSQL &= "conbsp_credito, "
                    sSQL &= "conbsp_impuestos, "
                    sSQL &= "conbsp_pct_comision, "
                    sSQL &= "conbsp_comision, "
                    sSQL &= "conbsp_iva_comision, "
                    sSQL &= "conbsp_gto_anulacion, "
                    sSQL &= "conbsp_neto, "
                    sSQL &= "conbsp_tarjeta, "
                    sSQL &= "conbsp_estatus, "
                    sSQL &= "conbsp_domint, "
                    sSQL &= "conbsp_observaciones, "
                    sSQL &= "conbsp_pagina) "
                    sSQL &= "VALUES("
                    sSQL &= dblIdConcil & ", "
                    sSQL &= cContador & ", "
                    sSQL &= "@tipo_boleto, "
                    sSQL &= "@codigo, "
                    sSQL &= "@boleto, "
                    sSQL &= cDigito & ", "
                    sSQL &= "@cupon, "
                    ' SQL Server reads a yyyyMMdd literal the same way under any language setting.
                    sSQL &= "'" & Format(dtFechaBol, "yyyyMMdd") & "', "
                    ' InvariantCulture writes '.' as the decimal separator, so the numeric
                    ' literals stay valid SQL whatever the machine culture.
                    sSQL &= dblPRF.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblINT.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblTUA.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblIVAPERESP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblIVAEMB.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblIVAPER.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblTER.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= dblPromConcil.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                    sSQL &= "'', "
                    sSQL &= "'ACTIVO', "
                    If bDomIntl Then
                        sSQL &= "'INTERNACIONAL', "
                    Else
                        sSQL &= "'DOMESTICO', "
                    End If
                    sSQL &= "'', "
                    sSQL &= "0)"

                    oCommand.CommandText() = sSQL
                    oCommand.Parameters.Clear()
                    ' Text values go through parameters; the type is cut to 80 characters, and the
                    ' & "" turns a type never set by a marker into an empty string.
                    oCommand.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoTicket, 1, 80) & ""))
                    oCommand.Parameters.AddWithValue("@codigo", Trim(strTktNum & ""))
                    oCommand.Parameters.AddWithValue("@boleto", Trim(strTicket & ""))
                    oCommand.Parameters.AddWithValue("@cupon", strCupon)

                    Try
                        ' The returned value is ignored; ExecuteScalar only runs the INSERT here.
                        oCommand.ExecuteScalar()
                    Catch ex As Exception
                        bInt = False
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select

                        Exit Function
                    End Try

                Else
                    ' Row without a date: the coupon is read where the date was expected and i
                    ' moves on 3. The row keeps the date of the previous parsed row, or the
                    ' default Date if none was parsed yet.
                    strCupon = Replace(Mid(str, i, 4), Chr(160), "")

                    i += 3

                    cContador += 1
                    sSQL = "INSERT INTO tsr_conciliacion_bsp("
                    sSQL &= "concil_id, "
                    sSQL &= "conbsp_id, "
                    sSQL &= "conbsp_tipo_boleto, "
                    sSQL &= "conbsp_codigo, "
                    sSQL &= "conbsp_boleto, "
                    sSQL &= "conbsp_digito, "
                    sSQL &= "conbsp_cupon, "
                    sSQL &= "conbsp_fecha_emision, "
                    sSQL &= "conbsp_contado, "
                    sSQL &= "conbsp_credito, "
                    sSQL &= "conbsp_impuestos, "
                    sSQL &= "conbsp_pct_comision, "
                    sSQL &= "conbsp_comision, "
                    sSQL &= "conbsp_iva_comision, "
                    sSQL &= "conbsp_gto_anulacion, "
                    sSQL &= "conbsp_neto, "
                    sSQL &= "conbsp_tarjeta, "
                    sSQL &= "conbsp_estatus, "
                    sSQL &= "conbsp_domint, "
                    sSQL &= "conbsp_observaciones, "
                    sSQL &= "conbsp_pagina) "
                    sSQL &= "VALUES("
                    sSQL &= dblIdConcil & ", "
                    sSQL &= cContador & ", "
                    sSQL &= "@tipo_boleto, "
                    sSQL &= "@codigo, "
                    sSQL &= "@boleto, "
                    sSQL &= cDigito & ", "
                    sSQL &= "@cupon, "
                    sSQL &= "'" & Format(dtFechaBol, "yyyyMMdd") & "', "
                    ' Every amount in this branch is zero, since nothing after the per-position
                    ' reset assigns them.
                    sSQL &= dblPRF & ", "
                    sSQL &= dblINT & ", "
                    sSQL &= dblTUA & ", "
                    sSQL &= dblIVAPERESP & ", "
                    sSQL &= dblIVAEMB & ", "
                    sSQL &= dblIVAPER & ", "
                    sSQL &= dblTER & ", "
                    sSQL &= dblPromConcil & ", "
                    sSQL &= "'', "
                    sSQL &= "'ACTIVO', "
                    If bDomIntl Then
                        sSQL &= "'INTERNACIONAL', "
                    Else
                        sSQL &= "'DOMESTICO', "
                    End If

                    sSQL &= "'', "
                    sSQL &= "0)"

                    oCommand.CommandText() = sSQL
                    oCommand.Parameters.Clear()
                    oCommand.Parameters.AddWithValue("@tipo_boleto", Trim(Mid(strTipoTicket, 1, 80) & ""))
                    oCommand.Parameters.AddWithValue("@codigo", Trim(strTktNum & ""))
                    oCommand.Parameters.AddWithValue("@boleto", Trim(strTicket & ""))
                    oCommand.Parameters.AddWithValue("@cupon", strCupon)

                    Try
                        oCommand.ExecuteScalar()
                    Catch ex As Exception
                        bInt = False
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select

                        Exit Function
                    End Try
                End If

            End If
        Next i

        ' Reached only when every lookup and insert has succeeded.
        bInt = True

        Return bInt

    End Function

#End Region

End Module

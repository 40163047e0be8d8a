' Reads the text of a PDF report, checks its IATA code and period, and inserts each row it finds
' into tsr_conciliacion_bsp under the given reconciliation id. InfoPDFNetBAR walks the extracted
' text one CR-ended line at a time. Section headings label the rows, a lookup in tsr_codigo_bsp on
' a second connection picks out the lines to act on, and fixed character columns give the amounts.
' Each row is held in locals and written only when the next row line arrives, with one last write
' after the loop, so the database stays one row behind the parser. Inserts run on the caller's
' connection and transaction, which this code never commits or rolls back. Option Strict Off is
' what lets the parser assign cleaned-up strings straight to Double variables.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Module modTalviVo

    ''' <summary>
    ''' Shows a message and returns False when the IATA code or the period is rejected, or when any
    ''' database call fails; returns True once every insert has run. bIATAFree skips the IATA check,
    ''' dblIdConcil becomes concil_id on every row, and cnObj with myTrans carry the inserts.
    ''' </summary>
    Public Function InfoPDFNetBAR(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean

        Dim bHayDatos As Boolean
        ' Row counter written as conbsp_id. It starts at 0 and is incremented before each insert,
        ' so rows are numbered 1, 2, 3 in the order they are written.
        Dim dblTktNum As Double
        Dim dblTktFolio As Double
        Dim dtTktFecha As Date
        Dim intCupones As Integer
        ' Ticket number of the row waiting to be written, taken from characters 6 to 15. The write
        ' after the loop depends on it being non-empty and numeric.
        Dim strBoleto As String
        Dim strTipoBoleto As String
        Dim strDetalle1 As String
        Dim dblContado As Double
        Dim dblCredito As Double
        Dim dblImpuestos As Double
        Dim dblComision As Double
        Dim dblIvaComision As Double
        Dim dblImporte As Double
        Dim bNeg As Boolean
        ' Sign flag shared by every amount field. Before each field is read, the character just
        ' after that field is tested for a minus and the flag is overwritten, so it never carries
        ' from one field to the next.
        Dim bNegIvaComAnt As Boolean
        Dim dblTarifa As Double
        Dim dblFee As Double
        Dim dblOtros As Double
        Dim strObs As String
        Dim bAnulado As Boolean
        Dim intQtyAnt As Integer
        Dim intIdCodBSPAnt As Integer
        ' Code written with the pending row. A matching code line sets it directly only while no
        ' row is pending; otherwise it is updated after each insert. So a code that arrives
        ' mid-row applies to the next row, not to the one being held.
        Dim strCodBSPAnt As String
        Dim strCodRazonAnt As String
        Dim dblNeto As Double
        Dim strTarjeta As String
        Dim bCodBSP As Boolean
        Dim intErrNum As Integer
        Dim intErrNumB As Integer
        Dim bAverificar As Boolean
        Dim objDoc As org.pdfbox.pdmodel.PDDocument
        Dim bNota As Boolean
        Dim bMultiLine As Boolean
        Dim bRefund As Boolean
        Dim strCodAgencia As String
        Dim dblIvaTarifa As Double
        Dim strTipoTarifa As String
        Dim objPDFStripper As org.pdfbox.util.PDFTextStripper
        Dim bEND As Boolean
        Dim dblTarifaBase As Double
        Dim dblIvaTarifaBase As Double
        Dim dblComisionTasa As Double
        Dim strNoEMD As String
        ' CANCELADO or ACTIVO, set by a ticket line; a CNJ line leaves the previous value in
        ' place.
        Dim strEstatus As String
        ' Second connection, used only for the tsr_codigo_bsp lookups so they run outside myTrans.
        ' Every exit after it is opened closes it.
        Dim cnntClone As SqlClient.SqlConnection
        ' Insert command bound to the caller's connection and transaction. Its parameters are
        ' cleared and rebuilt for each row.
        Dim cmstGuarda As SqlClient.SqlCommand
        Dim cmstGuardaClon As SqlClient.SqlCommand
        Dim dblNetos As Double, dblComisiones As Double, dblDerechoUso As Double
        Dim strLinea As String
        Dim dblContadoSgte As Double
        Dim dtFecEmision As Date
        Dim bPrimero As Boolean
        ' True when the current line is one to act on: either its characters 2 to 5 match a code
        ' in tsr_codigo_bsp or it contains CNJ. Other lines only update the heading and the
        ' TOT/END flag.
        Dim bConjuntos As Boolean
        Dim strStringPDF As String
        Dim dblIvaTarifaAux As Double
        Dim strCupones As String
        ' Latest section heading line, trimmed.
        Dim strMultiLine As String
        ' Heading recorded for the last row handled. The write after the loop takes its type and
        ' refund test from this value instead of from strNota.
        Dim strMultiLineAux As String
        ' Heading that the pending row belongs to. If a new heading arrives before the row is
        ' flushed, strNota keeps the old heading, so the row stays labelled with the section it
        ' was read in.
        Dim strNota As String
        Dim bRefundCont As Boolean
        Dim strDomInt As String
        Dim bExisteNoNumeric As Boolean
        ' True while a parsed row is pending and not yet inserted.
        Dim bBoleto As Boolean
        Dim strCNJ As String
        Dim dblIvaTarifaAnterior As Double
        Dim strConjuntos As String
        Dim bComisionNegativa As Boolean
        Dim bTarifaNegativa As Boolean
        Dim bImpNegativo As Boolean
        Dim strTour As String
        Dim dblCupon As Double
        Dim dblComisionOver As Double
        Dim dblNetoPlus As Double
        Dim dblValComision As Double
        ' Tail text from character 113 when it contains CC, or CONJUNTO for a CNJ line. It is
        ' written as card text under the rule at the insert.
        Dim strTipoCancel As String
        ' Tail text from character 113 when it does not contain CC; written as the observations.
        Dim strRFN As String

        ' PDFBox loads the whole file. The document is closed as soon as its text has been
        ' extracted, because all later work uses only the string.
        objDoc = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        objPDFStripper = New org.pdfbox.util.PDFTextStripper

        bExisteNoNumeric = False

        strStringPDF = objPDFStripper.getText(objDoc)
        objDoc.close()

        ' An empty extract skips both checks. The loop then finds no CR, nothing is written, and
        ' the function returns True.
        If Len(strStringPDF) > 0 Then

            If bIATAFree = False Then
                ' The check is a substring search in the stored setting, so any stored text that
                ' contains strIata passes. An empty setting rejects every code.
                If InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And bIATAFree = False Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")

                    Return False
                End If
            End If
            ' Both dtFecIni and dtFecFin must lie inside fechaActIni to fechaActFin. Example: with
            ' an open period from the 1st to the 15th, a file covering the 10th to the 20th fails
            ' because its end date falls outside.
            If (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) = False Or (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) = False Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")

                Return False
            End If

        End If

        ' Opened only after both checks, so the early returns above have nothing to close.
        cnntClone = DbConn()

        cmstGuarda = New SqlClient.SqlCommand
        ' Inserts join the caller's transaction. Nothing here commits or rolls it back, so after a
        ' False return that decision stays with the caller.
        cmstGuarda.Connection = cnObj
        cmstGuarda.Transaction = myTrans

        cmstGuardaClon = New SqlClient.SqlCommand
        cmstGuardaClon.Connection = cnntClone

        ' Starts at 0 so that the first insert gets id 1.
        dblTktNum = 0

        bHayDatos = True
        bConjuntos = False
        bBoleto = False

        ' Each pass takes one line from the front of strStringPDF. The loop ends when no CR is
        ' left, so text after the last CR is never read.
        Do While bHayDatos

            strLinea = strStringPDF

            If InStr(1, strLinea, vbCr) > 0 Then

                ' Example: for the text ABC, CR, LF, DEF, CR, LF, strLinea becomes ABC, and the
                ' cut at the bottom of the loop leaves DEF, CR, LF for the next pass.
                strLinea = Mid(strLinea, 1, InStr(1, strLinea, vbCr) - 1)

                If Trim(Mid(strLinea, 1, 3)) = "TOT" Then
                    bEND = True
                End If

                ' Counts the codes equal to characters 2 to 5 of the line. Code 000 never counts,
                ' and any count above 0 marks the line as one to act on.
                strConjuntos = "SELECT COUNT(*) AS cuantos "
                strConjuntos = strConjuntos & "FROM "
                strConjuntos = strConjuntos & "tsr_codigo_bsp "
                strConjuntos = strConjuntos & "WHERE "
                strConjuntos = strConjuntos & "codbsp_codigo = @codigo AND "
                strConjuntos = strConjuntos & "codbsp_codigo <> '000'"

                cmstGuardaClon.CommandText = strConjuntos
                cmstGuardaClon.Parameters.Clear()
                cmstGuardaClon.Parameters.AddWithValue("@codigo", Trim(Mid(strLinea, 2, 4) & ""))

                intErrNumB = 0
                Try
                    ' Any failure of the lookup, including a lost connection, ends the import
                    ' through the Catch below.
                    intErrNumB = CInt(cmstGuardaClon.ExecuteScalar())

                    If intErrNumB > 0 Then
                        ' Remembered as the code for the next row; strCodBSPAnt explains when it
                        ' takes effect.
                        strCodAgencia = Trim(Mid(strLinea, 2, 4))
                        If bBoleto = False Then
                            strCodBSPAnt = strCodAgencia
                        End If
                        bConjuntos = True

                        ' Leaves only the Try block; execution goes on after End Try within the
                        ' same pass of the loop.
                        Exit Try
                    Else
                        ' Without a code match, a line is acted on only if it contains CNJ.
                        If InStr(1, strLinea, "CNJ") > 0 Then
                            bConjuntos = True
                        Else
                            bConjuntos = False
                        End If
                    End If

                Catch ex As Exception
                    ' Only the lookup connection is closed; the caller's connection and
                    ' transaction stay open.
                    cnntClone.Close()

                    ' The message text follows intIdioma: 1 is Spanish, 2 English, 3 Portuguese.
                    ' Any other value shows nothing before False is returned.
                    Select Case intIdioma
                        Case 1  'Español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2  'Inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3  'Portugués
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    Return False
                End Try

                ' Heading lines begin with seven blanks, and characters 8 to 20 name the section.
                ' Example: seven spaces followed by ELECTRONIC TICKETS gives ELECTRONIC TI.
                If Len(Trim(Mid(strLinea, 1, 7))) = 0 Then
                    Select Case Trim(Mid(strLinea, 8, 13))
                        Case "ELECTRONIC TI"
                            ' Before the heading is replaced, the old one moves to strNota, so a
                            ' row still pending keeps the section it was read under. All eight
                            ' cases do the same thing.
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "ELECTRONIC MP"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "AGENCY DEBIT"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "AGENCY CREDIT"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "REFUND APP/AU"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "A4I - AUTO. 4"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        ' This case matches the first 12 characters. The sign rule at the insert
                        ' looks for the full text AUTO REFUNDS GDS, so rows under this heading are
                        ' negated only when the heading contains that text.
                        Case "AUTO REFUNDS"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))

                        Case "REFUND NOTICE"
                            If strNota <> strMultiLine Then
                                strNota = strMultiLine
                            End If
                            strMultiLine = Trim(Mid(strLinea, 1))
                    End Select
                End If

                ' bNota is True from a line containing TOT followed by a space until a line
                ' containing END followed by a space. Inside that stretch, the sign rules use
                ' strMultiLine only when strNota is empty.
                If InStr(1, strLinea, "TOT ") > 0 Then
                    bNota = True
                End If
                If InStr(1, strLinea, "END ") > 0 Then
                    bNota = False
                End If
                ' Lines that are not acted on skip both the flush and the parse below.
                If bConjuntos = True Then

                    ' Flush step. A row is written only when the next row line, with a numeric
                    ' ticket number in characters 6 to 15, arrives. The values written therefore
                    ' come from an earlier line, not from strLinea.
                    If bBoleto = True AndAlso Len(strBoleto) > 0 And IsNumeric(strBoleto) = True And IsNumeric(Trim(Mid(strLinea, 6, 10))) = True Then

                        dblTktNum = dblTktNum + 1

                        cmstGuarda.Parameters.Clear()

                        ' The column list and the VALUES list are matched by position. Adding or
                        ' moving a column in one needs the same change in the other, and again in
                        ' the copy after the loop.
                        strConjuntos = "INSERT INTO tsr_conciliacion_bsp("
                        strConjuntos = strConjuntos & "concil_id, "
                        strConjuntos = strConjuntos & "conbsp_id, "
                        strConjuntos = strConjuntos & "conbsp_tipo_boleto, "
                        strConjuntos = strConjuntos & "conbsp_codigo, "
                        strConjuntos = strConjuntos & "conbsp_boleto, "
                        strConjuntos = strConjuntos & "conbsp_digito, "
                        strConjuntos = strConjuntos & "conbsp_cupon, "
                        strConjuntos = strConjuntos & "conbsp_fecha_emision, "
                        strConjuntos = strConjuntos & "conbsp_contado, "
                        strConjuntos = strConjuntos & "conbsp_credito, "
                        strConjuntos = strConjuntos & "conbsp_impuestos, "
                        strConjuntos = strConjuntos & "conbsp_pct_comision, "
                        strConjuntos = strConjuntos & "conbsp_comision, "
                        strConjuntos = strConjuntos & "conbsp_iva_comision, "
                        strConjuntos = strConjuntos & "conbsp_gto_anulacion, "
                        strConjuntos = strConjuntos & "conbsp_otro_uno, "
                        strConjuntos = strConjuntos & "conbsp_otro_dos, "
                        strConjuntos = strConjuntos & "conbsp_otro_tres, "
                        strConjuntos = strConjuntos & "conbsp_neto, "
                        strConjuntos = strConjuntos & "conbsp_tarjeta, "
                        strConjuntos = strConjuntos & "conbsp_estatus, "
                        strConjuntos = strConjuntos & "conbsp_domint, "
                        strConjuntos = strConjuntos & "conbsp_observaciones, "
                        strConjuntos = strConjuntos & "conbsp_pagina) "
                        strConjuntos = strConjuntos & "VALUES("
                        strConjuntos = strConjuntos & dblIdConcil & ", "
                        strConjuntos = strConjuntos & dblTktNum & ", "

                        ' The type text comes from strNota when it is set, and from the current
                        ' heading otherwise, cut to 80 characters. strMultiLineAux records which
                        ' one was used.
                        If Len(strNota) > 0 Then
                            strMultiLineAux = strNota
                            strConjuntos = strConjuntos & "@tipo, "
                            cmstGuarda.Parameters.AddWithValue("@tipo", Trim(Mid(strNota, 1, 80) & ""))
                        Else
                            strMultiLineAux = strMultiLine
                            strConjuntos = strConjuntos & "@tipo, "
                            cmstGuarda.Parameters.AddWithValue("@tipo", Trim(Mid(strMultiLine, 1, 80) & ""))
                        End If

                        strConjuntos = strConjuntos & "@codigo, "
                        cmstGuarda.Parameters.AddWithValue("@codigo", Trim(strCodBSPAnt & ""))
                        strConjuntos = strConjuntos & "@boleto, "
                        cmstGuarda.Parameters.AddWithValue("@boleto", Trim(strBoleto & ""))
                        strConjuntos = strConjuntos & intCupones & ", "
                        strConjuntos = strConjuntos & "@digito, "
                        cmstGuarda.Parameters.AddWithValue("@digito", strTipoBoleto & "")
                        ' The issue date goes in as a quoted yyyyMMdd literal, a form SQL Server
                        ' reads the same way under any language setting.
                        strConjuntos = strConjuntos & "'" & Format(dtFecEmision, "yyyyMMdd") & "', "

                        ' A row is a refund when its type text starts with REFUND APP/AU. The test
                        ' makes the same strNota-or-heading choice as the type.
                        If Len(strNota) > 0 Then
                            If Mid(strNota, 1, 13) = "REFUND APP/AU" Then
                                bRefund = True
                            Else
                                bRefund = False
                            End If
                        Else
                            If Mid(strMultiLine, 1, 13) = "REFUND APP/AU" Then
                                bRefund = True
                            Else
                                bRefund = False
                            End If
                        End If

                        ' Refunds and the three credit headings below flip the sign of every
                        ' amount except dblIvaComision, which is stored as parsed. Example: a fare
                        ' read as 1250 under REFUND APP/AU is written as -1250, while a fare
                        ' already read as -1250 is written as 1250.
                        If bRefund = True Then
                            dblTarifa = dblTarifa * -1
                            dblIvaTarifa = dblIvaTarifa * -1
                            dblComision = dblComision * -1
                            dblContado = dblContado * -1
                            dblFee = dblFee * -1
                            dblImpuestos = dblImpuestos * -1
                            dblOtros = dblOtros * -1

                        ElseIf InStr(1, strNota, "AGENCY CREDIT") > 0 Or (InStr(1, strMultiLine, "AGENCY CREDIT") > 0 And bNota = False) Or (InStr(1, strMultiLine, "AGENCY CREDIT") > 0 And Len(strNota) = 0) Then
                            ' Taken when AGENCY CREDIT appears anywhere in strNota, or in the
                            ' current heading while outside a TOT/END stretch, or in the current
                            ' heading when no strNota is set. The two rules below use the same
                            ' three-way test with their own text.
                            dblTarifa = dblTarifa * -1
                            dblIvaTarifa = dblIvaTarifa * -1
                            dblComision = dblComision * -1
                            dblContado = dblContado * -1
                            dblFee = dblFee * -1
                            dblImpuestos = dblImpuestos * -1
                            dblOtros = dblOtros * -1

                        ElseIf InStr(1, strNota, "AUTO REFUNDS GDS") > 0 Or (InStr(1, strMultiLine, "AUTO REFUNDS GDS") > 0 And bNota = False) Or (InStr(1, strMultiLine, "AUTO REFUNDS GDS") > 0 And Len(strNota) = 0) Then
                            dblTarifa = dblTarifa * -1
                            dblIvaTarifa = dblIvaTarifa * -1
                            dblComision = dblComision * -1
                            dblContado = dblContado * -1
                            dblFee = dblFee * -1
                            dblImpuestos = dblImpuestos * -1
                            dblOtros = dblOtros * -1

                        ElseIf InStr(1, strNota, "REFUND NOTICE") > 0 Or (InStr(1, strMultiLine, "REFUND NOTICE") > 0 And bNota = False) Or (InStr(1, strMultiLine, "REFUND NOTICE") > 0 And Len(strNota) = 0) Then
                            dblTarifa = dblTarifa * -1
                            dblIvaTarifa = dblIvaTarifa * -1
                            dblComision = dblComision * -1
                            dblContado = dblContado * -1
                            dblFee = dblFee * -1
                            dblImpuestos = dblImpuestos * -1
                            dblOtros = dblOtros * -1
                        End If

                        ' Amounts are formatted with InvariantCulture, so the decimal point is a
                        ' dot whatever the machine's regional settings.
                        strConjuntos = strConjuntos & dblTarifa.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblIvaTarifa.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblIvaComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblFee.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strConjuntos = strConjuntos & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        ' The three fields after dblImpuestos are always written as zero.
                        strConjuntos = strConjuntos & 0.0 & ", "
                        strConjuntos = strConjuntos & 0.0 & ", "
                        strConjuntos = strConjuntos & 0.0 & ", "
                        strConjuntos = strConjuntos & dblOtros.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                        ' Card text is written when the fare tax is positive after any sign flip,
                        ' or for a CNJ row; otherwise an empty string goes in. Example: a refund
                        ' whose fare tax was read as 16 becomes -16, so its CC text is not
                        ' written.
                        If dblIvaTarifa > 0 Or strTipoCancel = "CONJUNTO" Then
                            strConjuntos = strConjuntos & "@tarjeta, "
                            cmstGuarda.Parameters.AddWithValue("@tarjeta", Trim(strTipoCancel & ""))
                        Else
                            strConjuntos = strConjuntos & "'', "
                        End If

                        ' Status and domestic/international are concatenated as quoted text. The
                        ' ticket parse sets them only to CANCELADO or ACTIVO and to DOMESTICO or
                        ' INTERNACIONAL.
                        strConjuntos = strConjuntos & "'" & Trim(strEstatus & "") & "', "
                        strConjuntos = strConjuntos & "'" & Trim(strDomInt & "") & "', "
                        strConjuntos = strConjuntos & "@obs, "
                        cmstGuarda.Parameters.AddWithValue("@obs", Trim(strRFN & ""))
                        ' conbsp_pagina is always 0.
                        strConjuntos = strConjuntos & "0)"

                        cmstGuarda.CommandText = strConjuntos

                        Try
                            ' ExecuteScalar only runs the INSERT; its result is ignored.
                            cmstGuarda.ExecuteScalar()

                            ' Only dblContado is cleared after a write; the next parse assigns all
                            ' the other amounts afresh.
                            dblContado = 0

                            dblNetos = 0
                            dblComisiones = 0

                        Catch ex As Exception
                            ' Same error path as the lookup: close the second connection, show the
                            ' message in the chosen language, and return False with myTrans left
                            ' as it is.
                            cnntClone.Close()

                            Select Case intIdioma
                                Case 1  'Español
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2  'Inglés
                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3  'Portugués
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select

                            Return False
                        End Try

                        ' Nothing is pending now, and the code from the latest code line moves
                        ' onto the next row.
                        bBoleto = False
                        strCodBSPAnt = strCodAgencia

                        If Len(strNota) > 0 Then
                            strNota = ""
                        End If
                    End If

                    ' Lines without CNJ are parsed as ticket rows. CNJ lines take the Else branch,
                    ' which records only the ticket, coupons and type.
                    If InStr(1, strLinea, "CNJ") = 0 Then
                        ' Set even when characters 6 to 15 are not numeric. In that case nothing
                        ' is parsed, and the earlier row, which was not flushed either, stays
                        ' pending.
                        bBoleto = True

                        If IsNumeric(Trim(Mid(strLinea, 6, 10))) Then
                            bEND = False

                            ' The new row belongs to the current heading, so strNota and
                            ' strMultiLineAux both take it.
                            strNota = strMultiLine
                            strMultiLineAux = strMultiLine

                            ' Cleared because the cash field below is added to it rather than
                            ' assigned.
                            dblContado = 0

                            strBoleto = Trim(Mid(strLinea, 6, 10))

                            ' The word DOMESTIC anywhere in the line marks the row as domestic;
                            ' every other row is international.
                            If InStr(1, strLinea, "DOMESTIC") > 0 Then
                                strDomInt = "DOMESTICO"
                            Else
                                strDomInt = "INTERNACIONAL"
                            End If

                            ' The coupon count is the single digit at character 17; anything else
                            ' gives 0.
                            If IsNumeric(Trim(Mid(strLinea, 17, 1))) Then
                                intCupones = CInt(Trim(Mid(strLinea, 17, 1)))
                            Else
                                intCupones = 0
                            End If

                            strTipoBoleto = Trim(Mid(strLinea, 19, 4))

                            ' Characters 24 to 31 are used as the issue date when IsDate accepts
                            ' them under the current culture. Otherwise the current date and time
                            ' is used.
                            If IsDate(Mid(strLinea, 24, 8)) Then
                                dtFecEmision = Mid(strLinea, 24, 8)
                            Else
                                dtFecEmision = Now
                            End If

                            ' Each amount field is followed by a sign column, and Asc 45 is the
                            ' minus character. Len is checked first because Asc raises an error on
                            ' an empty string.
                            If Len(Trim(Mid(strLinea, 42, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 42, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'TARIFA
                            If IsNumeric(Trim(Mid(strLinea, 32, 10))) Then
                                ' Fare, characters 32 to 41, with the sign at 42. Commas become
                                ' dots, any minus is removed, and the sign is applied afterwards.
                                ' Example: 1250.00 followed by a minus gives -1250. Unlike the
                                ' other fields, the IsNumeric test here checks the raw text before
                                ' the replacements.
                                If bNegIvaComAnt = True Then
                                    dblTarifa = CDbl(Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    ' With Option Strict Off, the cleaned string is converted to
                                    ' Double implicitly.
                                    dblTarifa = Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")
                                End If
                            Else
                                dblTarifa = 0
                            End If

                            If Len(Trim(Mid(strLinea, 52, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 52, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            ' Fare tax, characters 43 to 51, sign at 52.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")) Then
                                If bNegIvaComAnt = True Then
                                    dblIvaTarifa = CDbl(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblIvaTarifa = Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")
                                End If
                            Else
                                dblIvaTarifa = 0
                            End If

                            If Len(Trim(Mid(strLinea, 62, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 62, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'CONTADO
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")) Then
                                ' Cash, characters 53 to 61, sign at 62. It is added to
                                ' dblContado, which was just zeroed, so the result equals the
                                ' parsed value.
                                If bNegIvaComAnt = True Then
                                    dblContado = dblContado + (CDbl(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")) * -1)
                                Else
                                    dblContado = dblContado + Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")
                                End If
                            Else
                                dblContado = dblContado + 0
                            End If

                            If Len(Trim(Mid(strLinea, 69, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 69, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'IVA COMISION
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")) Then
                                ' Commission tax, characters 63 to 68, sign at 69.
                                If bNegIvaComAnt = True Then
                                    dblIvaComision = CDbl(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dblIvaComision = Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")
                                End If
                            Else
                                dblIvaComision = 0
                            End If

                            If Len(Trim(Mid(strLinea, 78, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 78, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'COMISION
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")) Then
                                ' Commission, characters 70 to 77, sign at 78.
                                If bNegIvaComAnt = True Then
                                    dblComision = CDbl(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    dblComision = Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")
                                End If
                            Else
                                dblComision = 0
                            End If

                            If Len(Trim(Mid(strLinea, 92, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 92, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'GTO. ANULACION
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 80, 12)), ",", "."), "-", "")) Then
                                ' Cancellation fee, characters 80 to 91, sign at 92.
                                If bNegIvaComAnt = True Then
                                    dblFee = CDbl(Replace(Replace(Trim(Mid(strLinea, 80, 12)), ",", "."), "-", "")) * -1
                                Else
                                    dblFee = Replace(Replace(Trim(Mid(strLinea, 80, 12)), ",", "."), "-", "")
                                End If
                            Else
                                dblFee = 0
                            End If

                            If Len(Trim(Mid(strLinea, 102, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 102, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            'IMP
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 93, 9)), ",", "."), "-", "")) Then
                                ' Taxes, characters 93 to 101, sign at 102.
                                If bNegIvaComAnt = True Then
                                    dblImpuestos = CDbl(Replace(Replace(Trim(Mid(strLinea, 93, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblImpuestos = Replace(Replace(Trim(Mid(strLinea, 93, 9)), ",", "."), "-", "")
                                End If
                            Else
                                dblImpuestos = 0
                            End If

                            If Len(Trim(Mid(strLinea, 112, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 112, 1))) = 45 Then
                                    bNegIvaComAnt = True
                                Else
                                    bNegIvaComAnt = False
                                End If
                            Else
                                bNegIvaComAnt = False
                            End If

                            ' Other amount, characters 103 to 111, sign at 112. It is stored in
                            ' both dblOtros and dblNetoPlus.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) Then
                                If bNegIvaComAnt = True Then
                                    dblOtros = CDbl(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) * -1
                                    dblNetoPlus = CDbl(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblOtros = Replace(Trim(Mid(strLinea, 103, 9)), ",", ".")
                                    dblNetoPlus = Replace(Trim(Mid(strLinea, 103, 9)), ",", ".")
                                End If
                            Else
                                dblOtros = 0
                                dblNetoPlus = 0
                            End If

                            ' The tail from character 113 goes to exactly one place: card text
                            ' when it contains CC, and the observations in strRFN otherwise.
                            If InStr(1, Trim(Mid(strLinea, 113)), "CC") > 0 Then
                                strTipoCancel = Trim(Mid(strLinea, 113))
                            Else
                                strTipoCancel = ""
                            End If

                            ' CANCEL at characters 113 to 118 marks the row as cancelled.
                            If Trim(Mid(strLinea, 113, 6)) = "CANCEL" Then
                                strEstatus = "CANCELADO"

                            Else
                                strEstatus = "ACTIVO"
                            End If

                            If InStr(1, Trim(Mid(strLinea, 113)), "CC") = 0 Then
                                strRFN = Trim(Mid(strLinea, 113))
                            Else
                                strRFN = ""
                            End If
                        End If
                    Else
                        ' CNJ rows become pending as well, with every amount zero.
                        bBoleto = True

                        ' This branch does not set dtFecEmision, strEstatus, strDomInt, strRFN or
                        ' strMultiLineAux, so the row is written with the values left by the
                        ' previous ticket line.
                        strNota = strMultiLine

                        ' Ticket, coupons and type are read from the same columns as on a ticket
                        ' line.
                        strBoleto = Trim(Mid(strLinea, 6, 10))

                        If IsNumeric(Trim(Mid(strLinea, 17, 1))) Then
                            intCupones = CInt(Trim(Mid(strLinea, 17, 1)))
                        Else
                            intCupones = 0
                        End If

                        strTipoBoleto = Trim(Mid(strLinea, 19, 4))

                        'TARIFA
                        dblTarifa = 0
                        dblIvaTarifa = 0
                        'CONTADO
                        dblContado = 0
                        'IVA COMISION
                        dblIvaComision = 0
                        'COMISION
                        dblComision = 0
                        'GTO. ANULACION
                        dblFee = 0
                        'IMP
                        dblImpuestos = 0
                        dblOtros = 0
                        dblNetoPlus = 0

                        ' CONJUNTO makes the card rule at the insert write this text.
                        strTipoCancel = "CONJUNTO"
                    End If

                End If

                ' Drops the line and its break. The cut starts two characters after the CR, which
                ' skips the CR and the LF expected after it.
                strStringPDF = Mid(strStringPDF, InStr(1, strStringPDF, vbCr) + 2)
            Else
                ' No CR is left, so the loop stops and any pending row is left for the write
                ' below.
                bHayDatos = False
            End If
        Loop

        ' Writes the last pending row, which no later row line could flush.
        If Len(strBoleto) > 0 And IsNumeric(strBoleto) Then

            dblTktNum = dblTktNum + 1

            cmstGuarda.Parameters.Clear()

            strConjuntos = "INSERT INTO tsr_conciliacion_bsp("
            strConjuntos = strConjuntos & "concil_id, "
            strConjuntos = strConjuntos & "conbsp_id, "
            strConjuntos = strConjuntos & "conbsp_tipo_boleto, "
            strConjuntos = strConjuntos & "conbsp_codigo, "
            strConjuntos = strConjuntos & "conbsp_boleto, "
            strConjuntos = strConjuntos & "conbsp_digito, "
            strConjuntos = strConjuntos & "conbsp_cupon, "
            strConjuntos = strConjuntos & "conbsp_fecha_emision, "
            strConjuntos = strConjuntos & "conbsp_contado, "
            strConjuntos = strConjuntos & "conbsp_credito, "
            strConjuntos = strConjuntos & "conbsp_impuestos, "
            strConjuntos = strConjuntos & "conbsp_pct_comision, "
            strConjuntos = strConjuntos & "conbsp_comision, "
            strConjuntos = strConjuntos & "conbsp_iva_comision, "
            strConjuntos = strConjuntos & "conbsp_gto_anulacion, "
            strConjuntos = strConjuntos & "conbsp_otro_uno, "
            strConjuntos = strConjuntos & "conbsp_otro_dos, "
            strConjuntos = strConjuntos & "conbsp_otro_tres, "
            strConjuntos = strConjuntos & "conbsp_neto, "
            strConjuntos = strConjuntos & "conbsp_tarjeta, "
            strConjuntos = strConjuntos & "conbsp_estatus, "
            strConjuntos = strConjuntos & "conbsp_domint, "
            strConjuntos = strConjuntos & "conbsp_observaciones, "
            strConjuntos = strConjuntos & "conbsp_pagina) "
            strConjuntos = strConjuntos & "VALUES("
            strConjuntos = strConjuntos & dblIdConcil & ", "
            strConjuntos = strConjuntos & dblTktNum & ", "
            strConjuntos = strConjuntos & "@tipo, "
            ' Here the type comes from strMultiLineAux, the heading recorded for the row, rather
            ' than from the strNota-or-heading choice used inside the loop.
            cmstGuarda.Parameters.AddWithValue("@tipo", Trim(Mid(strMultiLineAux, 1, 80) & ""))
            strConjuntos = strConjuntos & "@codigo, "
            cmstGuarda.Parameters.AddWithValue("@codigo", Trim(strCodBSPAnt & ""))
            strConjuntos = strConjuntos & "@boleto, "
            cmstGuarda.Parameters.AddWithValue("@boleto", Trim(strBoleto & ""))
            strConjuntos = strConjuntos & intCupones & ", "
            strConjuntos = strConjuntos & "@digito, "
            cmstGuarda.Parameters.AddWithValue("@digito", strTipoBoleto & "")
            strConjuntos = strConjuntos & "'" & Format(dtFecEmision, "yyyyMMdd") & "', "

            ' The refund test also reads strMultiLineAux.
            If Mid(strMultiLineAux, 1, 13) = "REFUND APP/AU" Then
                bRefund = True
            Else
                bRefund = False
            End If

            If bRefund = True Then
                dblTarifa = dblTarifa * -1
                dblIvaTarifa = dblIvaTarifa * -1
                dblComision = dblComision * -1
                dblContado = dblContado * -1
                dblFee = dblFee * -1
                dblImpuestos = dblImpuestos * -1
                dblOtros = dblOtros * -1

            ElseIf InStr(1, strNota, "AGENCY CREDIT") > 0 Or (InStr(1, strMultiLine, "AGENCY CREDIT") > 0 And bNota = False) Or (InStr(1, strMultiLine, "AGENCY CREDIT") > 0 And Len(strNota) = 0 And bNota = False) Then
                ' Same sign rules as inside the loop, except that the last clause also requires
                ' bNota to be False.
                dblTarifa = dblTarifa * -1
                dblIvaTarifa = dblIvaTarifa * -1
                dblComision = dblComision * -1
                dblContado = dblContado * -1
                dblFee = dblFee * -1
                dblImpuestos = dblImpuestos * -1
                dblOtros = dblOtros * -1

            ElseIf InStr(1, strNota, "AUTO REFUNDS GDS") > 0 Or (InStr(1, strMultiLine, "AUTO REFUNDS GDS") > 0 And bNota = False) Or (InStr(1, strMultiLine, "AUTO REFUNDS GDS") > 0 And Len(strNota) = 0 And bNota = False) Then
                dblTarifa = dblTarifa * -1
                dblIvaTarifa = dblIvaTarifa * -1
                dblComision = dblComision * -1
                dblContado = dblContado * -1
                dblFee = dblFee * -1
                dblImpuestos = dblImpuestos * -1
                dblOtros = dblOtros * -1

            ElseIf InStr(1, strNota, "REFUND NOTICE") > 0 Or (InStr(1, strMultiLine, "REFUND NOTICE") > 0 And bNota = False) Or (InStr(1, strMultiLine, "REFUND NOTICE") > 0 And Len(strNota) = 0 And bNota = False) Then
                dblTarifa = dblTarifa * -1
                dblIvaTarifa = dblIvaTarifa * -1
                dblComision = dblComision * -1
                dblContado = dblContado * -1
                dblFee = dblFee * -1
                dblImpuestos = dblImpuestos * -1
                dblOtros = dblOtros * -1
            End If

            ' Same field order and InvariantCulture formatting as the insert inside the loop.
            strConjuntos = strConjuntos & dblTarifa.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblIvaTarifa.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblIvaComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblFee.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strConjuntos = strConjuntos & 0.0 & ", "
            strConjuntos = strConjuntos & 0.0 & ", "
            strConjuntos = strConjuntos & 0.0 & ", "
            strConjuntos = strConjuntos & dblOtros.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            ' Same card rule as inside the loop: positive fare tax or a CNJ row.
            If dblIvaTarifa > 0 Or strTipoCancel = "CONJUNTO" Then
                strConjuntos = strConjuntos & "@tarjeta, "
                cmstGuarda.Parameters.AddWithValue("@tarjeta", Trim(strTipoCancel & ""))
            Else
                strConjuntos = strConjuntos & "'', "
            End If

            strConjuntos = strConjuntos & "'" & Trim(strEstatus & "") & "', "
            strConjuntos = strConjuntos & "'" & Trim(strDomInt & "") & "', "
            strConjuntos = strConjuntos & "@obs, "
            cmstGuarda.Parameters.AddWithValue("@obs", Trim(strRFN & ""))
            strConjuntos = strConjuntos & "0)"

            cmstGuarda.CommandText = strConjuntos

            Try
                ' A failure of this last insert takes the same error path and returns False.
                cmstGuarda.ExecuteScalar()

                dblContado = 0

                dblNetos = 0
                dblComisiones = 0

            Catch ex As Exception
                cnntClone.Close()

                Select Case intIdioma
                    Case 1  'Español
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2  'Inglés
                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3  'Portugués
                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                Return False
            End Try
        End If

        ' Success path: only the lookup connection is closed, and the caller's connection and
        ' transaction stay open for the caller to commit.
        cnntClone.Close()

        ' True means both checks passed and every insert ran; an empty extract also returns True
        ' with nothing inserted.
        Return True

    End Function

End Module

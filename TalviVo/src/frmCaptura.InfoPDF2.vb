' Reads a statement PDF with iTextSharp, checks it against the expected IATA id and period, and
' loads each ticket or coupon-set record into the database through the InsertaBSP stored
' procedure. InfoPDF2 joins the text of all pages into strPDF and stores the period it finds on
' the tsr_conciliacion row. It then consumes strPDF one LF-terminated line at a time. Heading
' lines set the current ticket type, document lines start a pending record, and the lines in
' between add card text and remarks to it; a record is written only when the next document line or
' the end of the text arrives. Writes go through cnObj inside myTrans, which the function never
' commits, while the ticket-type and document-code lookups use a second connection from DbConn.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser
Partial Public Class frmCaptura
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns True once every line has been processed, and False when the Id or period check fails
    ''' or any command throws, after showing a message. dtFecIni and dtFecFin must both fall inside
    ''' dtFecIniVal to dtFecFinVal, bIATAFree skips the Id check, strSepDecimales is only handed to
    ''' NormalizarCantidadMEX, and dblIdConcil keys both the period update and every inserted row.
    ''' On insert failures and unexpected errors myTrans is rolled back and cnObj closed, so neither
    ''' is usable by the caller afterwards.
    ''' </summary>
    Public Function InfoPDF2(ByVal strArchBSP As String, _
                                                     ByVal dtFecIni As Date, _
                                                     ByVal dtFecFin As Date, _
                                                     ByVal dblIdConcil As Double, _
                                                     ByVal dtFecIniVal As Date, _
                                                     ByVal dtFecFinVal As Date, _
                                                     ByVal strServidor As String, _
                                                     ByVal strSepDecimales As String, _
                                                     ByVal bIATAFree As Boolean, _
                                                     ByVal cnObj As SqlConnection, _
                                                     ByVal myTrans As SqlTransaction) As Boolean
        'Function para leer archivo PDF
        Dim strArchTxtPDF As String
        Dim strRegPDF As String
        Dim strPDF As String
        Dim strAux As String
        Dim blnLeeRegPDF As Boolean
        Dim cmd As SqlCommand
        Dim cmd2 As SqlCommand
        Dim cn As SqlConnection
        Dim intI As Double
        Dim dblConsec As Double
        Dim blnInicio As Boolean
        ' True while a record has been parsed and waits to be written; it is cleared only after a
        ' successful insert.
        Dim blnInsertar As Boolean
        Dim blnValido As Boolean
        Dim blnReemb As Boolean
        Dim blnInter As Boolean
        ' True from a line containing 'TOT.' until a line containing 'END '; the insert step uses
        ' it to ignore the current heading inside a totals block.
        Dim blnTotal As Boolean
        Dim dblVtaCred As Double
        Dim dblVtaCont As Double
        Dim dblImpuesto As Double
        Dim dblValorCom As Double
        Dim dblIVACom As Double
        Dim dblGtoAnul As Double
        Dim dblVtaNeta As Double
        ' Holds the net exactly as printed, so the insert step can compare it with the net it
        ' recomputes in dblVtaNeta.
        Dim dblVtaNeta1 As Double
        Dim dblPctCom As Double
        ' Current heading line, replaced each time the tipo_boleto lookup matches a line.
        Dim strTipoBoleto As String
        ' Heading attached to the pending record: it is filled from strTipoBoleto when a record
        ' starts, and it is tested first when the insert step decides between refund, ADM and ACM.
        Dim strTipoBoleto2 As String
        Dim strDomesInter As String
        Dim strNumBoleto As String
        Dim strCupon As String
        Dim strTarjeta As String
        Dim strEstatus As String
        Dim strObserv As String
        Dim strCodBSP As String
        Dim strAux2 As String
        Dim strPartRef As String
        Dim strTipoBoletoEst As String
        Dim strExp0 As String
        Dim dtFechaEmision As Date
        Dim intNumCupon As Integer
        Dim intDigito As Integer
        Dim dblFolio As Double
        Dim strBoletoNDC As String
        Dim dblTotFolios As Double
        Dim dblFoliosTrans As Double
        Dim dblFoliosNDCIATA As Double
        Dim strSerieFactura As String
        Dim dblNumFactura As Double
        Dim blnDomestico As Boolean
        Dim blnInter2 As Boolean
        Dim strSQL As String
        Dim cmdCodigoBSP As SqlCommand
        Dim cnCodigoBSP As SqlConnection
        Dim intCuantosCodigoBSP As Integer
        ' True when the current line starts a record (document code, 'CNJ' or last line), which is
        ' also the moment the pending record is written.
        Dim blnCB4dig As Boolean
        Dim strIdPagina As String
        Dim strCuestion As String
        Dim blnMostro As Boolean
        Dim blnObservPDFInter As Boolean
        Dim dblConsConcil As Double
        Dim strIataFree As String
        Dim oPdfRead As PdfReader
        Dim strPdfText As System.Text.StringBuilder
        Dim strPdfPage As String
        Dim intCuentaPag As Integer
        Dim oStrategy As ITextExtractionStrategy
        Dim strPagePDF As String

        Try
            'Variables
            strPDF = ""

            blnInter = False

            'Lee archivo PDF
            oPdfRead = New PdfReader(strArchBSP)

            strPdfText = New System.Text.StringBuilder

            ' Pages are joined with a line feed when the text so far does not already end in one,
            ' so the last line of a page does not run into the first line of the next page.
            Try
                ' iTextSharp numbers pages from 1, so the loop runs from 1 to NumberOfPages, and
                ' each page gets a new strategy object.
                For intCuentaPag = 1 To oPdfRead.NumberOfPages
                    oStrategy = New iTextSharp.text.pdf.parser.SimpleTextExtractionStrategy()
                    strPdfPage = PdfTextExtractor.GetTextFromPage(oPdfRead, intCuentaPag, oStrategy)
                    If Len(strPDF) > 0 AndAlso Not strPDF.EndsWith(vbLf, StringComparison.Ordinal) Then strPDF = strPDF & vbLf
                    strPDF = strPDF & strPdfPage
                Next
            Finally
                ' Close runs in Finally so the reader releases the file even when extraction
                ' throws; the exception still reaches the outer Catch.
                oPdfRead.Close()
            End Try

            'Lee periodo del archivo BSPLINK
            strPagePDF = ""
            ' The period is the 10 characters starting one past the colon of 'PERIODO:' (skipping
            ' a space); slashes and spaces are removed and 8 characters kept, so 'PERIODO:
            ' dd/mm/yyyy' yields 'ddmmyyyy'. Without the label strPagePDF stays empty, and the
            ' UPDATE below still writes it.
            If InStr(1, strPDF, "PERIODO:", vbBinaryCompare) > 0 Then
                strPagePDF = Replace(Mid(strPDF, InStr(1, strPDF, "PERIODO:", vbBinaryCompare) + 9, 10), "/", "", 1, -1, vbBinaryCompare)
                strPagePDF = Mid(Trim(Replace(strPagePDF, " ", "", 1, -1, vbBinaryCompare)), 1, 8)
            End If

            'En Pdf ingles en reemb. de avion la leyenda es AUTO REFUNDS GDS
            If InStr(1, strPDF, "AUTO REFUNDS GDS", vbBinaryCompare) > 0 Then
                ' After this replacement the English heading contains 'REEMB', so the refund
                ' branch of the insert step treats it like the Spanish refund heading.
                strPDF = Replace(strPDF, "AUTO REFUNDS GDS", "AUTO REEMBOLSOS GDS", 1, -1, vbBinaryCompare)
            End If

            ' With no extracted text both checks are skipped; the loop then finds no LF and ends
            ' at once, so the call returns True after only the period UPDATE.
            If Len(strPDF) > 0 Then
                If InStr(1, strPDF, "Id::", vbBinaryCompare) > 0 Then
                    ' The Id is the 7 characters after 'Id::' once spaces, CR-LF pairs, lone CRs
                    ' and non-breaking spaces (Chr 160) are removed, so spaces inside the printed
                    ' Id do not split it. Those characters must occur in the CI value read with
                    ' GetSetting from application 'ANT', section strLlave; otherwise the file is
                    ' rejected unless bIATAFree is True.
                    If InStr(1, GetSetting("ANT", strLlave, "CI", ""), Mid(Replace(Replace(Replace(Replace(strPDF, Chr(32), ""), vbNewLine, ""), vbCr, ""), Chr(160), ""), InStr(1, Replace(Replace(Replace(Replace(strPDF, Chr(32), ""), vbNewLine, ""), vbCr, ""), Chr(160), ""), "Id::", vbBinaryCompare) + 4, 7), vbBinaryCompare) = 0 And bIATAFree = False Then
                        MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "IATA NO VALIDA")
                        InfoPDF2 = False
                        Exit Function
                    End If
                End If
                ' Both ends of the statement period must lie inside the validity range, bounds
                ' included; for a range from day 1 to day 30, a period from day 5 to day 31 is
                ' rejected because its end falls outside.
                If (dtFecIni >= dtFecIniVal And dtFecIni <= dtFecFinVal) = False Or (dtFecFin >= dtFecIniVal And dtFecFin <= dtFecFinVal) = False Then
                    MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                    InfoPDF2 = False
                    Exit Function
                End If
            End If
            'Conecta a la BD
            cn = DbConn()

            'Objeto command de SQL Server
            cmd = New SqlCommand
            ' A CommandTimeout of 0 lets the period update and every InsertaBSP call wait without
            ' limit.
            cmd.CommandTimeout = 0
            cmd.Connection = cnObj
            cmd.Transaction = myTrans

            cmd2 = New SqlCommand
            cmd2.CommandTimeout = 0
            cmd2.Connection = cn

            dblTotFolios = Len(strPDF)
            ' dblConsConcil numbers the rows written by this call 1, 2, 3 and so on, and is sent
            ' as @conbsp_id.
            dblConsConcil = 0

            'Inicializa Boleean de lectura PDF
            blnLeeRegPDF = True
            blnCB4dig = False
            ' Starting with no record pending means the first document line of the file only opens
            ' a record and writes nothing.
            blnInsertar = False

            ' Stores the period read above on the conciliation row before any line is parsed;
            ' because it runs inside myTrans, a later rollback undoes it too.
            strSQL = "UPDATE tsr_conciliacion "
            strSQL = strSQL & "SET "
            strSQL = strSQL & "concil_periodo_bsp = @periodo "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "concil_id = @concil_id"
            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@periodo", strPagePDF)
            cmd.Parameters.AddWithValue("@concil_id", dblIdConcil)
            Try
                cmd.ExecuteScalar()
            Catch exc As Exception
                ' A failed update rolls back the caller's transaction and closes both connections
                ' before returning False.
                myTrans.Rollback()
                cnObj.Close()
                cn.Close()
                ' intIdioma picks Spanish (1), English (2) or Portuguese (3) text; any other value
                ' shows no message, but the function still returns False.
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & exc.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                InfoPDF2 = False
                Exit Function
            End Try

            ' Each pass handles the text up to the next LF and then drops it from strPDF. When no LF
            ' is left, a pending document gets one closing pass and the loop ends, so text after
            ' the last LF is not read.
            Do While blnLeeRegPDF
                ' strPDF shrinks by one line per pass (see the Mid at the end of this branch), so
                ' strRegPDF is always taken from the front of what is left.
                strRegPDF = strPDF

                If InStr(1, strRegPDF, vbLf, vbBinaryCompare) > 0 Then
                    ' The LF itself is excluded from strRegPDF; a CR before it, if present, stays
                    ' in the line.
                    strRegPDF = Mid(strRegPDF, 1, InStr(1, strRegPDF, vbLf, vbBinaryCompare) - 1)

                    ' A line whose columns 18 to 23 trim to 'INTE' switches blnInter on; nothing
                    ' in the loop switches it off, so from then on records default to
                    ' international.
                    If Trim(Mid(strRegPDF, 18, 6)) = "INTE" Then
                        blnInter = True
                    End If

                    'Validación de tipo de boleto
                    strSQL = "SELECT COUNT(*) AS cuantos "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tipo_boleto "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "(tipbol_tipo = @tipo OR "
                    strSQL = strSQL & "@tipo LIKE '%ADM%' OR "
                    strSQL = strSQL & "@tipo LIKE '%A.D.M%' OR "
                    strSQL = strSQL & "@tipo LIKE '%ACM%' OR "
                    strSQL = strSQL & "@tipo LIKE '%SPDR BSPLINK%' OR "
                    strSQL = strSQL & "@tipo LIKE '%SPDR - BSPLINK TC%' OR "
                    strSQL = strSQL & "@tipo LIKE '%SPDR - BSP%' OR "
                    strSQL = strSQL & "@tipo LIKE '%SPDR  CUENTA GRUPO%' OR "
                    strSQL = strSQL & "@tipo LIKE '%AUTO REFUNDS GDS%' OR "
                    strSQL = strSQL & "@tipo LIKE '%EMD%' OR "
                    strSQL = strSQL & "@tipo LIKE '%VMPD%' OR "
                    strSQL = strSQL & "@tipo LIKE '%A.C.M%') AND "
                    strSQL = strSQL & "@tipo3 <> 'ITR' AND "
                    strSQL = strSQL & "@tipo NOT LIKE '%ITRACM%' AND "
                    strSQL = strSQL & "@tipo NOT LIKE '%TOT.%' AND "
                    strSQL = strSQL & "@tipo NOT LIKE '%DOMESTIC %' "
                    cmd2.CommandText = strSQL
                    cmd2.Parameters.Clear()
                    ' @tipo is the whole trimmed line, so the LIKE patterns match a marker
                    ' anywhere in it; @tipo3 is its first three characters.
                    cmd2.Parameters.AddWithValue("@tipo", Trim(strRegPDF))
                    cmd2.Parameters.AddWithValue("@tipo3", Mid(Trim(strRegPDF), 1, 3))

                    'BLOQUE DE INSTRUCCIONES PARA EVALUAR NOMBRE DE TIPO DE BOLETO
                    Dim intContTipoBoleto As Integer = 0
                    Try
                        ' Together with the code lookup below, this makes two queries on cn for
                        ' every line of the statement.
                        intContTipoBoleto = CInt(cmd2.ExecuteScalar)
                    Catch exc As Exception
                        'Cerrar la conexión
                        cn.Close()
                        InfoPDF2 = False
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & exc.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    If intContTipoBoleto > 0 Then
                        ' Before the new heading replaces strTipoBoleto, the previous heading
                        ' moves into strTipoBoleto2 only if three things hold: it differs from
                        ' strTipoBoleto2, its first three characters are not found in
                        ' strTipoBoleto2's first three, and it contains no 'TOT'. For example,
                        ' 'REEMB. X' is not copied over a strTipoBoleto2 that already starts with
                        ' 'REE'.
                        If strTipoBoleto2 <> strTipoBoleto And _
                        InStr(1, Mid(Trim(strTipoBoleto2), 1, 3), Mid(Trim(strTipoBoleto), 1, 3), vbBinaryCompare) = 0 And _
                        InStr(1, Trim(strTipoBoleto), "TOT", vbBinaryCompare) = 0 Then
                            strTipoBoleto2 = strTipoBoleto
                        End If
                        ' The full trimmed line is kept, so the later InStr tests for 'REEMB',
                        ' 'ADM' or 'ACM' look at the whole heading text.
                        strTipoBoleto = Trim(strRegPDF)
                    End If

                    ' A line holding both 'TOT.' and 'END ' ends with blnTotal False, because the
                    ' 'END ' test runs second.
                    If InStr(1, strRegPDF, "TOT.", vbBinaryCompare) > 0 Then
                        blnTotal = True
                    End If

                    If InStr(1, strRegPDF, "END ", vbBinaryCompare) > 0 Then
                        blnTotal = False
                    End If

                    'Verifica si son Conjunto de cupones
                    strSQL = "SELECT COUNT(*) AS cuantos "
                    strSQL = strSQL & "FROM "
                    strSQL = strSQL & "tsr_codigo_bsp "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "codbsp_codigo = @codigo"
                    cmd2.CommandText = strSQL
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@codigo", Trim(Mid(strRegPDF, 1, 4) & ""))
                    Dim intContCodigoBSP As Integer
                    Try
                        intContCodigoBSP = CInt(cmd2.ExecuteScalar)
                    Catch exc As Exception
                        'Cerrar la conexión
                        cn.Close()
                        InfoPDF2 = False
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & exc.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    End Try

                    ' The statement's last line closes the pending document as well, so its last
                    ' document is written too.
                    If intContCodigoBSP > 0 Or InStr(1, strRegPDF, "CNJ", vbBinaryCompare) > 0 Or InStr(1, strPDF, vbLf, vbBinaryCompare) = Len(strPDF) Then
                        ' The third test of the condition above is true only on the last remaining
                        ' line: for strPDF = 'ABC' & vbLf, the first LF is at position 4, which
                        ' equals the length.
                        blnCB4dig = True
                    Else
                        blnCB4dig = False
                    End If

                    ' A document is written when the next document line (or the last line) arrives. The lines in
                    ' between are continuation lines that add card text and remarks to the pending
                    ' document, so the values inserted here belong to the previous document, not
                    ' to strRegPDF.
                    If blnCB4dig = True Then
                        ' Only a pending record with a non-empty numeric ticket number is written;
                        ' a record that fails this test is replaced by the one the current line
                        ' opens.
                        If blnInsertar = True Then
                            If Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) = True Then
                                ' cmd was last used for the text UPDATE; switching it to
                                ' StoredProcedure and clearing Parameters drops @periodo,
                                ' @concil_id and the previous insert's values before the 30
                                ' parameters below are added.
                                cmd.CommandTimeout = 0
                                cmd.CommandType = CommandType.StoredProcedure
                                cmd.CommandText = "InsertaBSP"

                                'Elimina los parámetros agregados anteriormente
                                cmd.Parameters.Clear()

                                cmd.CommandText = "InsertaBSP"
                                dblConsConcil = dblConsConcil + 1

                                'Boleto REEMB
                                If (InStr(1, strTipoBoleto2, "REEMB", vbBinaryCompare) > 0 Or _
                                InStr(1, strTipoBoleto, "REEMB", vbBinaryCompare) > 0 And blnTotal = False Or _
                                InStr(1, strTipoBoleto, "REEMB", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0 Or _
                                (InStr(1, strTipoBoleto2, "REFUNDS", vbBinaryCompare) > 0 Or _
                                InStr(1, strTipoBoleto, "REFUNDS", vbBinaryCompare) > 0 And blnTotal = False Or _
                                InStr(1, strTipoBoleto, "REFUNDS", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0)) Then
                                    ' And binds tighter than Or, so a refund marker in
                                    ' strTipoBoleto2 always counts, while one in strTipoBoleto
                                    ' counts only outside a totals block or when strTipoBoleto2 is
                                    ' empty. Refund amounts are negated, except dblGtoAnul, which
                                    ' is added as read.
                                    dblVtaCont = dblVtaCont * (-1)
                                    dblVtaCred = dblVtaCred * (-1)
                                    dblImpuesto = dblImpuesto * (-1)
                                    dblValorCom = dblValorCom * (-1)
                                    dblIVACom = dblIVACom * (-1)
                                    ' Credit-only refund: with commission 50 and VAT 8 negated to
                                    ' -50 and -8, net = 0 - (-58) = 58.
                                    If dblVtaCred <> 0 And dblVtaCont = 0 Then
                                        dblVtaNeta = dblVtaCont - (dblValorCom + dblIVACom)
                                    Else
                                        ' Refund with cash: cash 1000, tax 160, commission 50, VAT
                                        ' 8 and cancellation charge 20 give -1000 - 160 + 58 + 20
                                        ' = -1082.
                                        dblVtaNeta = dblVtaCont + dblImpuesto - (dblValorCom + dblIVACom) + dblGtoAnul
                                        ' When both cash and credit are present and the computed
                                        ' net differs from the printed one, the printed net is
                                        ' used with its sign flipped, so a printed 1100 becomes
                                        ' -1100.
                                        If dblVtaCred <> 0 And dblVtaCont <> 0 Then
                                            If dblVtaNeta <> dblVtaNeta1 Then
                                                dblVtaNeta = dblVtaNeta1 * (-1)
                                            End If
                                        End If
                                    End If
                                    'Boleto ADM
                                ElseIf InStr(1, strTipoBoleto2, "A.D.M", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto, "A.D.M", vbBinaryCompare) > 0 And blnTotal = False Or _
                                        InStr(1, strTipoBoleto, "A.D.M", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0 Or _
                                        InStr(1, strTipoBoleto2, "ADM", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto, "ADM", vbBinaryCompare) > 0 And blnTotal = False Or _
                                        InStr(1, strTipoBoleto, "ADM", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0 Then
                                    ' ADM amounts keep their printed sign: cash 500, tax 80,
                                    ' commission 0 and VAT 0 give a net of 580.
                                    dblVtaNeta = dblVtaCont + dblImpuesto - (dblValorCom + dblIVACom)
                                    'Boleto ACM
                                ElseIf InStr(1, strTipoBoleto2, "A.C.M", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto, "A.C.M", vbBinaryCompare) > 0 And blnTotal = False Or _
                                        InStr(1, strTipoBoleto, "A.C.M", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0 Or _
                                        (InStr(1, strTipoBoleto2, "ACM", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto, "ACM", vbBinaryCompare) > 0 And blnTotal = False Or _
                                        InStr(1, strTipoBoleto, "ACM", vbBinaryCompare) > 0 And Len(strTipoBoleto2) = 0) Then
                                    ' ACM amounts are negated before the same formula is applied,
                                    ' so the same figures give -580.
                                    dblVtaCont = dblVtaCont * (-1)
                                    dblVtaCred = dblVtaCred * (-1)
                                    dblImpuesto = dblImpuesto * (-1)
                                    dblValorCom = dblValorCom * (-1)
                                    dblIVACom = dblIVACom * (-1)
                                    dblVtaNeta = dblVtaCont + dblImpuesto - (dblValorCom + dblIVACom)
                                ElseIf dblVtaCred <> 0 And dblVtaCont = 0 Then
                                    ' Non-refund credit-only sale: cash is 0, so net =
                                    ' -(commission + VAT); commission 50 and VAT 8 give -58.
                                    dblVtaNeta = dblVtaCont - (dblValorCom + dblIVACom)
                                ElseIf dblVtaNeta = 0 Then
                                    ' dblVtaNeta was set from the printed net when the record was
                                    ' parsed, so this branch keeps 0 when that column was empty or
                                    ' zero.
                                    dblVtaNeta = 0
                                Else
                                    ' Ordinary sale: cash 1000, tax 160, commission 50 and VAT 8
                                    ' give a net of 1102.
                                    dblVtaNeta = dblVtaCont + dblImpuesto - (dblValorCom + dblIVACom)
                                End If

                                ' Compares the string forms of the absolute values. On any
                                ' difference the printed net wins, sign included, so a refund
                                ' computed as -1102 but printed as 1100 is stored as 1100. Records
                                ' whose card text is exactly 'CONJUNTO' skip this check.
                                If CStr(Math.Abs(dblVtaNeta)) <> CStr(Math.Abs(dblVtaNeta1)) And strTarjeta <> "CONJUNTO" Then
                                    dblVtaNeta = dblVtaNeta1
                                End If

                                'Parámetro de concil_id
                                Dim param6 As New SqlParameter
                                ' @concil_id ties every row to the conciliation passed in as
                                ' dblIdConcil.
                                param6.ParameterName = "@concil_id"
                                param6.Precision = 18
                                param6.Scale = 0
                                param6.DbType = DbType.Double
                                param6.Value = dblIdConcil

                                Dim param0 As New SqlParameter
                                param0.ParameterName = "@conbsp_id"
                                param0.Precision = 18
                                param0.Scale = 0
                                param0.DbType = DbType.Double
                                param0.Value = dblConsConcil

                                'Parámetro de tipo de boleto
                                Dim param10 As New SqlParameter
                                param10.ParameterName = "@conbsp_tipo_boleto"
                                param10.Size = 100
                                param10.SqlDbType = SqlDbType.NVarChar
                                ' The type sent is strTipoBoleto2 when it is set, otherwise
                                ' strTipoBoleto, cut to 80 characters. When strTipoBoleto2
                                ' contains 'SPDR', the fixed text 'SPDR BSPLINK DEBIT' is sent
                                ' instead.
                                If Len(strTipoBoleto2) > 0 Then
                                    If InStr(1, strTipoBoleto2, "SPDR BSPLINK", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto2, "SPDR", vbBinaryCompare) > 0 Then
                                        param10.Value = "SPDR BSPLINK DEBIT"
                                    Else
                                        param10.Value = Trim(Mid(strTipoBoleto2, 1, 80) & "")
                                    End If
                                Else
                                    If InStr(1, strTipoBoleto2, "SPDR BSPLINK", vbBinaryCompare) > 0 Or _
                                        InStr(1, strTipoBoleto2, "SPDR", vbBinaryCompare) > 0 Then
                                        param10.Value = "SPDR BSPLINK DEBIT"
                                    Else
                                        param10.Value = Trim(Mid(strTipoBoleto, 1, 80) & "")
                                    End If
                                End If

                                'Parámetro de código del documento
                                Dim param1 As New SqlParameter
                                param1.ParameterName = "@conbsp_codigo"
                                param1.Size = 50
                                param1.SqlDbType = SqlDbType.NVarChar
                                ' For a coupon-set record strCodBSP is not re-read, so it still
                                ' holds the code of the last document line parsed.
                                param1.Value = Trim((strCodBSP) & "")

                                'Parámetro de número de boleto
                                Dim param2 As New SqlParameter
                                param2.ParameterName = "@conbsp_boleto"
                                param2.Precision = 18
                                param2.Scale = 0
                                param2.DbType = DbType.Double
                                ' The ticket number was checked as numeric before this block, so
                                ' CDbl succeeds here; leading zeros are lost in the conversion.
                                param2.Value = CDbl(Trim(strNumBoleto & ""))

                                'Digito
                                Dim param7 As New SqlParameter
                                param7.ParameterName = "@conbsp_digito"
                                param7.DbType = DbType.Int16
                                ' The digit is 0 when columns 16 to 18 were not numeric.
                                param7.Value = intDigito

                                'Parámetro de número de cupón
                                Dim param8 As New SqlParameter
                                param8.ParameterName = "@conbsp_cupon"
                                param8.Size = 50
                                param8.SqlDbType = SqlDbType.NVarChar
                                ' The coupon is parsed as an integer (0 when not numeric) and sent
                                ' through an NVarChar parameter.
                                param8.Value = intNumCupon

                                'Parámetro de fecha de emisión
                                Dim param9 As New SqlParameter
                                param9.ParameterName = "@conbsp_fecha_emision"
                                param9.SqlDbType = SqlDbType.DateTime
                                ' dtFechaEmision is assigned only when columns 24 to 31 form a
                                ' date, so a record without one reuses the last date read;
                                ' coupon-set records never read a date.
                                param9.Value = dtFechaEmision

                                'Parámetro del importe de venta contado
                                Dim param12 As New SqlParameter
                                param12.ParameterName = "@conbsp_contado"
                                param12.Precision = 18
                                param12.Scale = 2
                                param12.DbType = DbType.Double
                                ' The amounts are sent after any sign change made above, so refund
                                ' and ACM rows carry negative cash, credit, tax, commission and
                                ' VAT.
                                param12.Value = dblVtaCont

                                'Parámetro del importe de venta crédito
                                Dim param13 As New SqlParameter
                                param13.ParameterName = "@conbsp_credito"
                                param13.Precision = 18
                                param13.Scale = 2
                                param13.DbType = DbType.Double
                                param13.Value = dblVtaCred

                                'Parámetro del importe de impuestos
                                Dim param17 As New SqlParameter
                                param17.ParameterName = "@conbsp_impuestos"
                                param17.Precision = 18
                                param17.Scale = 2
                                param17.DbType = DbType.Double
                                param17.Value = dblImpuesto

                                'Parámetro del porcentaje de comisión
                                Dim param22 As New SqlParameter
                                param22.ParameterName = "@conbsp_pct_comision"
                                param22.Precision = 18
                                param22.Scale = 2
                                param22.DbType = DbType.Double
                                ' The commission percentage is sent as read; no branch changes its
                                ' sign.
                                param22.Value = dblPctCom

                                'Parámetro del importe de comisión
                                Dim param14 As New SqlParameter
                                param14.ParameterName = "@conbsp_comision"
                                param14.Precision = 18
                                param14.Scale = 2
                                param14.DbType = DbType.Double
                                param14.Value = dblValorCom

                                'Parámetro del importe del iva de comisión
                                Dim param15 As New SqlParameter
                                param15.ParameterName = "@conbsp_iva_comision"
                                param15.Precision = 18
                                param15.Scale = 2
                                param15.DbType = DbType.Double
                                param15.Value = dblIVACom

                                'Parámetro del importe de gastos de anulación
                                Dim param16 As New SqlParameter
                                param16.ParameterName = "@conbsp_gto_anulacion"
                                param16.Precision = 18
                                param16.Scale = 2
                                param16.DbType = DbType.Double
                                param16.Value = dblGtoAnul

                                'Parámetro del importe del otro concepto
                                Dim param23 As New SqlParameter
                                param23.ParameterName = "@conbsp_otro_uno"
                                param23.Precision = 18
                                param23.Scale = 2
                                param23.DbType = DbType.Double
                                ' The three other-concept amounts are always 0 in this import.
                                param23.Value = 0

                                'Parámetro de importe del otro concepto
                                Dim param20 As New SqlParameter
                                param20.ParameterName = "@conbsp_otro_dos"
                                param20.Precision = 18
                                param20.Scale = 2
                                param20.DbType = DbType.Double
                                param20.Value = 0

                                'Parámetro del importe del otro concepto
                                Dim param24 As New SqlParameter
                                param24.ParameterName = "@conbsp_otro_tres"
                                param24.Precision = 18
                                param24.Scale = 2
                                param24.DbType = DbType.Double
                                param24.Value = 0


                                'Parámetro de venta neta
                                Dim param18 As New SqlParameter
                                param18.ParameterName = "@conbsp_neto"
                                param18.Precision = 18
                                param18.Scale = 2
                                param18.DbType = DbType.Double
                                ' This is the net after the branch rules and the comparison with
                                ' the printed value above.
                                param18.Value = dblVtaNeta

                                'Parámetro de número de tarjeta
                                Dim param11 As New SqlParameter
                                param11.ParameterName = "@conbsp_tarjeta"
                                param11.Size = 100
                                param11.SqlDbType = SqlDbType.NVarChar
                                ' The card text is kept when there is credit, for coupon sets, or
                                ' when both amounts are 0 but card text was read (And binds
                                ' tighter than Or). A cash-only record gets an empty card unless
                                ' its heading is exactly 'REEMB. INDIRECTO BSPLINK'.
                                If dblVtaCred <> 0 Or strTarjeta = "CONJUNTO" Or _
                                dblVtaCred = 0 And dblVtaCont = 0 And Len(strTarjeta) <> 0 Then
                                    param11.Value = Trim(strTarjeta & "")
                                Else
                                    If strTipoBoleto = "REEMB. INDIRECTO BSPLINK" Then
                                        param11.Value = Trim(strTarjeta & "")
                                    Else
                                        param11.Value = ""
                                    End If
                                End If

                                'Parámetro del estatus del boleto
                                Dim param4 As New SqlParameter
                                param4.ParameterName = "@conbsp_estatus"
                                param4.Size = 50
                                param4.SqlDbType = SqlDbType.NVarChar
                                ' The status was set to CANCELADO or ACTIVO when the document line
                                ' was parsed; coupon-set records keep the status of the previous
                                ' document line.
                                param4.Value = Trim((strEstatus) & "")

                                'Parámetro que indica si el boleto es nacional o extranjero
                                Dim param3 As New SqlParameter
                                param3.ParameterName = "@conbsp_domint"
                                param3.Size = 100
                                param3.SqlDbType = SqlDbType.NVarChar
                                ' strDomesInter comes from the remarks of the record's lines; when
                                ' it is empty, as it is for a coupon-set record opened right after
                                ' a write, blnInter decides.
                                If Len(strDomesInter) > 0 Then
                                    param3.Value = Trim((strDomesInter) & "")
                                Else
                                    If blnInter = True Then
                                        param3.Value = "INTERNACIONAL"
                                    Else
                                        param3.Value = "DOMESTICO"
                                    End If
                                End If

                                'Parámetro que indica la página del archivo PDF donde se obtuvo 
                                'la infromación
                                Dim param25 As New SqlParameter
                                param25.ParameterName = "@conbsp_pagina"
                                param25.DbType = DbType.Int16
                                ' The page number and the filter mark are always sent as 0 by this
                                ' import.
                                param25.Value = 0

                                'Parámetro que indica los boletos filtrados
                                Dim param5 As New SqlParameter
                                param5.ParameterName = "@conbsp_marcar"
                                param5.DbType = DbType.Int16
                                param5.Value = 0

                                'Observaciones de los boletos BSPLINK
                                Dim params4 As New SqlParameter
                                params4.ParameterName = "@conbsp_observaciones"
                                params4.Size = 255
                                params4.SqlDbType = SqlDbType.NVarChar
                                params4.Value = Mid(Trim(strObserv), 1, 255)

                                'Numero de registro en concil_id
                                Dim params1 As New SqlParameter
                                params1.ParameterName = "@conbsp_concil_num"
                                params1.DbType = DbType.Int16
                                ' Both the record number and the set count are sent as the fixed
                                ' value 2.
                                params1.Value = 2

                                'Cantidad de conjuntos en concil_id
                                Dim params2 As New SqlParameter
                                params2.ParameterName = "@conbsp_concil_cant"
                                params2.DbType = DbType.Int16
                                params2.Value = 2

                                'Parámetro de la clave de serie de factura
                                Dim param26 As New SqlParameter
                                param26.ParameterName = "@conbsp_seriefac"
                                param26.Size = 50
                                param26.SqlDbType = SqlDbType.NVarChar
                                ' No invoice data is read from the PDF, so the series is empty and
                                ' the number is 0.
                                param26.Value = ""

                                'Parámetro del número de la factura
                                Dim param27 As New SqlParameter
                                param27.ParameterName = "@conbsp_numfac"
                                param27.Precision = 18
                                param27.Scale = 2
                                param27.DbType = DbType.Double
                                param27.Value = 0


                                Dim param28 As New SqlParameter
                                param28.ParameterName = "@conbsp_impuesto_credito"
                                param28.DbType = DbType.Int16
                                ' The credit-tax flag is always 0 here.
                                param28.Value = 0

                                cmd.Parameters.Add(param6)
                                cmd.Parameters.Add(param0)
                                cmd.Parameters.Add(param10)
                                cmd.Parameters.Add(param1)
                                cmd.Parameters.Add(param2)
                                cmd.Parameters.Add(param7)
                                cmd.Parameters.Add(param8)
                                cmd.Parameters.Add(param9)
                                cmd.Parameters.Add(param12)
                                cmd.Parameters.Add(param13)
                                cmd.Parameters.Add(param17)
                                cmd.Parameters.Add(param22)
                                cmd.Parameters.Add(param14)
                                cmd.Parameters.Add(param15)
                                cmd.Parameters.Add(param16)
                                cmd.Parameters.Add(param23)
                                cmd.Parameters.Add(param20)
                                cmd.Parameters.Add(param24)
                                cmd.Parameters.Add(param18)
                                cmd.Parameters.Add(param11)
                                cmd.Parameters.Add(param4)
                                cmd.Parameters.Add(param3)
                                cmd.Parameters.Add(param5)
                                cmd.Parameters.Add(params4)
                                cmd.Parameters.Add(params1)
                                cmd.Parameters.Add(params2)
                                cmd.Parameters.Add(param28)
                                cmd.Parameters.Add(param25)
                                cmd.Parameters.Add(param26)
                                cmd.Parameters.Add(param27)

                                Try
                                    ' ExecuteScalar runs InsertaBSP on cnObj within myTrans; any
                                    ' value it returns is ignored.
                                    cmd.ExecuteScalar()
                                Catch exc As Exception
                                    ' An insert failure rolls back everything done in myTrans,
                                    ' including the period update, and closes both connections.
                                    myTrans.Rollback()
                                    cnObj.Close()
                                    cn.Close()
                                    Select Case intIdioma
                                        Case 1
                                            MessageBox.Show("Ocurrió el siguiente error: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 2
                                            MessageBox.Show("An error has occurred: '" & exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case 3
                                            MessageBox.Show("O seguinte erro ocurriu: " & exc.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Select
                                    InfoPDF2 = False
                                    Exit Function
                                End Try
                                ' Clears the pending flag and the texts that continuation lines
                                ' build up. strObserv is not cleared here: a document line resets
                                ' it, but a coupon-set line does not.
                                blnInsertar = False
                                strDomesInter = ""
                                strTarjeta = ""
                                If Len(strTipoBoleto2) > 0 Then
                                    strTipoBoleto2 = ""
                                End If
                            End If
                        End If

                        ' The final line of the text also arrives here even when it is not a
                        ' document line. Its record is written by the closing pass only if its
                        ' columns 5 to 15 are numeric.
                        If InStr(1, strRegPDF, "CNJ", vbBinaryCompare) = 0 Then

                            'Marca la bandera
                            blnInsertar = True

                            ' Copying the heading pins the record to the heading in effect when
                            ' its first line is read, even if a new heading arrives before the
                            ' record is written.
                            strTipoBoleto2 = strTipoBoleto

                            'Extrae el número de folio
                            strCodBSP = Trim(Mid(strRegPDF, 1, 4))
                            strNumBoleto = Trim(Mid(strRegPDF, 5, 11))
                            'Extrae el dígito
                            If IsNumeric(Trim(Mid(strRegPDF, 16, 3))) Then
                                intDigito = CInt(Trim(Mid(strRegPDF, 16, 3)))
                            Else
                                intDigito = 0
                            End If
                            'Extrae el número de cupón
                            If IsNumeric(Trim(Mid(strRegPDF, 19, 5))) Then
                                intNumCupon = CInt(Trim(Mid(strRegPDF, 19, 5)))
                            Else
                                intNumCupon = 0
                            End If
                            'Extrae la fecha de emisión
                            If IsDate(Trim(Mid(strRegPDF, 24, 8))) = True Then
                                dtFechaEmision = CDate(Trim(Mid(strRegPDF, 24, 8)))
                            End If

                            ' Each amount is trimmed, passed with strSepDecimales through
                            ' NormalizarCantidadMEX and kept only if the result is numeric,
                            ' otherwise 0. Columns: cash 32-42, credit 43-52, tax 53-62,
                            ' commission percent 63-68, commission 69-79.
                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 32, 11))), strSepDecimales)
                            'Extrae importe de venta al contado
                            If IsNumeric(strAux) = True Then
                                dblVtaCont = CDbl(strAux)
                            Else
                                dblVtaCont = 0
                            End If

                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 43, 10))), strSepDecimales)
                            'Extrae importe de venta al crédito
                            If IsNumeric(strAux) = True Then
                                dblVtaCred = CDbl(strAux)
                            Else
                                dblVtaCred = 0
                            End If

                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 53, 10))), strSepDecimales)
                            'Extrae importe de impuestos
                            If IsNumeric(strAux) = True Then
                                dblImpuesto = CDbl(strAux)
                            Else
                                dblImpuesto = 0
                            End If

                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 63, 6))), strSepDecimales)
                            'Extrae el porcentaje de comisión
                            If IsNumeric(strAux) = True Then
                                dblPctCom = CDbl(strAux)
                            Else
                                dblPctCom = 0
                            End If

                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 69, 11))), strSepDecimales)
                            'Extrae el importe de la comisión
                            If IsNumeric(strAux) = True Then
                                dblValorCom = CDbl(strAux)
                            Else
                                dblValorCom = 0
                            End If

                            ' VAT is read from 14 characters starting at column 79; cancellation
                            ' charge (93-102) and printed net (103-112) follow.
                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 79, 14))), strSepDecimales)
                            'Extrae el importe del iva de comisión
                            If IsNumeric(strAux) = True Then
                                dblIVACom = CDbl(strAux)
                            Else
                                dblIVACom = 0
                            End If


                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 93, 10))), strSepDecimales)
                            'Extrae el importe de gastos de anulación
                            If IsNumeric(strAux) = True Then
                                dblGtoAnul = CDbl(strAux)
                            Else
                                dblGtoAnul = 0
                            End If

                            strAux = NormalizarCantidadMEX((Trim(Mid(strRegPDF, 103, 10))), strSepDecimales)
                            'Extrae el importe de venta neta total
                            If IsNumeric(strAux) = True Then
                                ' The printed net is stored twice: dblVtaNeta may be recomputed at
                                ' insert time, while dblVtaNeta1 stays as printed for the
                                ' comparison there.
                                dblVtaNeta = CDbl(strAux)
                                dblVtaNeta1 = CDbl(strAux)
                            Else
                                dblVtaNeta = 0
                                dblVtaNeta1 = 0
                            End If

                            'Extrae el número de tarjeta
                            If InStr(1, Trim(Mid(strRegPDF, 113, 21)), "CC", vbBinaryCompare) > 0 Then
                                strTarjeta = Trim(Mid(strRegPDF, 113, 21))
                            End If

                            ' Only the first 19 characters of the remarks area are searched for
                            ' 'CANCEL', while the card test above reads 21.
                            If InStr(1, Trim(Mid(strRegPDF, 113, 19)), "CANCEL", vbBinaryCompare) > 0 Then
                                strEstatus = "CANCELADO"
                            Else
                                strEstatus = "ACTIVO"
                            End If

                            ' 'DOME' in the remarks, or no international heading seen so far,
                            ' makes the record domestic. Otherwise it is international, except
                            ' that a DOMESTICO left over from an earlier unwritten record is kept.
                            If InStr(1, Trim(Mid(strRegPDF, 113, 19)), "DOME", vbBinaryCompare) > 0 Or blnInter = False Then
                                strDomesInter = "DOMESTICO"
                            ElseIf InStr(1, Trim(Mid(strRegPDF, 113, 19)), "INTE", vbBinaryCompare) > 0 Or blnInter = True Then
                                If strDomesInter = "DOMESTICO" Then
                                    strDomesInter = "DOMESTICO"
                                Else
                                    strDomesInter = "INTERNACIONAL"
                                End If
                            End If

                            ' The remarks text becomes the observation only when it holds none of
                            ' the card, cancel or domestic markers; otherwise the observation
                            ' starts out empty.
                            If InStr(1, Trim(Mid(strRegPDF, 113, 19)), "CC", vbBinaryCompare) = 0 And _
                            InStr(1, Trim(Mid(strRegPDF, 113, 19)), "CANCEL", vbBinaryCompare) = 0 And _
                            InStr(1, Trim(Mid(strRegPDF, 113, 19)), "DOME", vbBinaryCompare) = 0 Then
                                strObserv = Trim(Mid(strRegPDF, 113, 19))
                            Else
                                strObserv = ""
                            End If

                        Else
                            'Pone bandera de conjunto en TRUE
                            blnInsertar = True

                            ' A coupon-set line opens a record that reuses strCodBSP, the status,
                            ' the issue date and strObserv of the last document line parsed.
                            strTipoBoleto2 = strTipoBoleto

                            'Extrae el número de folio
                            strNumBoleto = Trim(Mid(strRegPDF, 5, 11))
                            'Extrae el dígito
                            If IsNumeric(Trim(Mid(strRegPDF, 16, 3))) Then
                                intDigito = CInt(Trim(Mid(strRegPDF, 16, 3)))
                            Else
                                intDigito = 0
                            End If
                            'Extrae el número de cupón
                            If IsNumeric(Trim(Mid(strRegPDF, 19, 5))) Then
                                intNumCupon = CInt(Trim(Mid(strRegPDF, 19, 5)))
                            Else
                                intNumCupon = 0
                            End If

                            dblVtaCont = 0
                            dblVtaCred = 0
                            dblImpuesto = 0
                            dblPctCom = 0
                            dblValorCom = 0
                            dblIVACom = 0
                            dblVtaNeta = 0
                            ' 'CONJUNTO' exempts the record from the net check at insert time and
                            ' is sent as its card text, unless a continuation line appends card
                            ' text to it first.
                            strTarjeta = "CONJUNTO"

                        End If
                    Else
                        ' Continuation lines matter only while a record is pending; before the
                        ' first document line they are ignored.
                        If blnInsertar = True Then
                            If InStr(1, Trim(Mid(strRegPDF, 113, 21)), "CC", vbBinaryCompare) > 0 Then
                                ' Card text from each continuation line is appended with no
                                ' separator.
                                strTarjeta = strTarjeta & Trim(Mid(strRegPDF, 113, 21))
                            End If

                            ' The same domestic/international rule as for document lines, so one
                            ' 'DOME' remark on any of the record's lines keeps it domestic.
                            If InStr(1, Trim(Mid(strRegPDF, 113, 19)), "DOME", vbBinaryCompare) > 0 Or blnInter = False Then
                                strDomesInter = "DOMESTICO"
                            ElseIf InStr(1, Trim(Mid(strRegPDF, 113, 19)), "INTE", vbBinaryCompare) > 0 Or blnInter = True Then
                                If strDomesInter = "DOMESTICO" Then
                                    strDomesInter = "DOMESTICO"
                                Else
                                    strDomesInter = "INTERNACIONAL"
                                End If
                            End If

                            ' Remarks are appended with no separator, skipping the card, cancel
                            ' and domestic markers and the 'OBSERVACIONES' column heading; the
                            ' joined text is cut to 255 characters at insert time.
                            If InStr(1, Trim(Mid(strRegPDF, 113, 19)), "CC", vbBinaryCompare) = 0 And _
                            InStr(1, Trim(Mid(strRegPDF, 113, 19)), "CANCEL", vbBinaryCompare) = 0 And _
                            InStr(1, Trim(Mid(strRegPDF, 113, 19)), "DOME", vbBinaryCompare) = 0 And _
                            InStr(1, Trim(Mid(strRegPDF, 113, 19)), "OBSERVACIONES", vbBinaryCompare) = 0 Then
                                strObserv = strObserv & Trim(Mid(strRegPDF, 113, 19))
                            End If
                        End If
                    End If

                    ' Drops the processed line and its LF. When that LF was the last character,
                    ' strPDF becomes empty and the next pass takes the closing branch.
                    strPDF = Mid(strPDF, InStr(1, strPDF, vbLf, vbBinaryCompare) + 1)

                ElseIf blnInsertar = True And Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) = True Then
                    ' A closing coupon-set line makes one more pass so the pending document is
                    ' written.
                    strPDF = "CNJ" & vbLf
                Else
                    ' The loop ends when nothing is pending, or when the pending record has no
                    ' numeric ticket number; such a record is not written.
                    blnLeeRegPDF = False
                End If

            Loop

            'Cerrar la conexión
            cn.Close()

            'Función valida
            Return True
        Catch ex As Exception
            ' Errors the inner handlers do not catch, such as a PDF that cannot be opened or read,
            ' roll back myTrans and close cnObj.
            myTrans.Rollback()
            cnObj.Close()
            Select Case intIdioma
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            ' Returns False after the message; rows inserted earlier in this call are undone by
            ' the rollback.
            InfoPDF2 = False
        End Try
    End Function
End Class

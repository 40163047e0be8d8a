' Reads a PDF report, checks it against the stored IATA list and the active period, and turns its
' fixed-column text lines into rows written through the InsertaBSP stored procedure. The text of
' all pages is joined into one string and then consumed one line feed at a time. Heading lines set
' the current concept, while code-table lines and CNJ lines choose which lines are parsed. Each
' ticket line's values are held as pending state until the next ticket line, or the end of the
' text, causes its insert. Every insert runs on the caller's connection and transaction.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser

Partial Module modTalviVo

    Public Function InfoPDFNetCOS(ByVal strArchBSP As String, _
                ByVal strIata As String, ByVal dtFecIni As Date, _
                ByVal dtFecFin As Date, ByVal dblIdConcil As Double, _
                ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, _
                ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, _
                ByVal myTrans As SqlTransaction) As Boolean

        ' State carries across loop passes. strConcepto is the latest heading line and strLineaAux
        ' is the heading of the pending ticket. strBoleto and the dbl amounts hold the ticket
        ' waiting to be written, and bPrimerRenglon marks that one is pending. strCodigo is the
        ' code saved with it. Because a ticket is written only when the next ticket line arrives,
        ' resetting any of these between lines would lose or mix the pending ticket's data.
        Dim strRenglon As String, strContenido As String = "", bPrimerRenglon As Boolean
        Dim bContinuar As Boolean, dblContado As Double, dblCredito As Double
        Dim dblComision As Double, bFinContinua As Boolean, bTotal As Boolean
        Dim dblImpuestos As Double, dblAnula As Double, dblOtro As Double
        Dim dblComisionIva As Double, dtFechaEmi As Date, dblManual As Double
        Dim dblDepts As Double, strBoleto As String, strCupon As String
        Dim dblNeto As Double, dblCuantosCupones As Double
        Dim bRecibidos As Boolean, strCodigo As String, intDig As Integer
        Dim cmdInserta As SqlCommand, cmdActualiza As SqlCommand, strConcepto As String
        Dim cnLocal As SqlConnection, bRenglonMenos As Boolean, strCodigoBsp As String
        Dim dblComPorCupon As Double, bErrStatus As Boolean
        Dim strDomInt As String
        Dim cmdValida As SqlCommand, strEstatus As String
        Dim strConjunto As String, strSP As String, strObserva As String
        Dim strLineaAux As String, strTipoBoleto As String, strStore As Double
        Dim objPdfReader As PdfReader

        bTotal = False
        'Checamos que el archivo PDF Coincida con su IATA
        objPdfReader = New PdfReader(strArchBSP)
        Dim textFromPage As String
        Dim strText As New Text.StringBuilder
        Dim intPageNumber As Integer = 1

        Try
        ' Page text is appended in page order with no separator. A page whose text does not end in
        ' a line feed therefore runs straight into the first line of the next page, and the loop
        ' below reads the two as one line.
        For intPageNumber = 1 To objPdfReader.NumberOfPages
            ' A fresh SimpleTextExtractionStrategy is created for each page, so nothing carried by
            ' one page's extraction affects the next.
            Dim objStrategy As iTextSharp.text.pdf.parser.ITextExtractionStrategy = New iTextSharp.text.pdf.parser.SimpleTextExtractionStrategy
            textFromPage = PdfTextExtractor.GetTextFromPage(objPdfReader, intPageNumber, objStrategy)
            strContenido &= textFromPage
        Next

        Finally
        ' The reader is closed in Finally, so the file is released even if extracting a page
        ' throws. The exception itself still leaves the function.
        objPdfReader.Close()
        End Try

        ' The IATA and period checks run only when some text was extracted. With empty text the
        ' loop below finds no line feed at once, nothing is inserted, and the function returns
        ' True.
        If Len(strContenido) > 0 Then
            If Not bIATAFree Then
                ' InStr finds strIata anywhere inside the stored value, so the check passes when
                ' the code is a substring of that value. The value is read with GetSetting under
                ' the ANT application, the strLlave section and the CI key.
                If InStr(1, GetSetting("ANT", strLlave, "CI"), strIata) = 0 And Not bIATAFree Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                    InfoPDFNetCOS = False
                    Exit Function
                End If

            End If

            ' The start date must lie between fechaActIni and fechaActFin, and the end date
            ' between dtFecIniVal and fechaActFin. For example, with an active span of the 1st to
            ' the 30th and dtFecIniVal on the 16th, an end date on the 10th is rejected.
            If dtFecIni < fechaActIni Or dtFecIni > fechaActFin Or dtFecFin < dtFecIniVal Or dtFecFin > fechaActFin Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                InfoPDFNetCOS = False
                Exit Function
            End If
        End If

        ' cnLocal is a second connection that is closed on every exit after this point, both on
        ' error and on success.
        cnLocal = DbConn()

        ' All three commands share cnObj and myTrans, so the lookups and inserts run inside the
        ' caller's transaction and are kept or undone together by the caller.
        cmdInserta = New SqlCommand()
        cmdInserta.Connection = cnObj
        cmdInserta.Transaction = myTrans

        cmdActualiza = New SqlCommand()
        cmdActualiza.Connection = cnObj
        cmdActualiza.Transaction = myTrans

        cmdValida = New SqlCommand()
        cmdValida.Connection = cnObj
        cmdValida.Transaction = myTrans

        ' dblCuantosCupones is the running consecutive sent as @conbsp_id. It counts inserts from
        ' 1 across the loop and the final insert after it.
        dblOtro = 0
        dblCuantosCupones = 0

        bContinuar = True
        bPrimerRenglon = False
        bErrStatus = False
        Do While bContinuar
            strRenglon = strContenido
            If InStr(1, strRenglon, vbLf, CompareMethod.Binary) > 0 Then
                strRenglon = Mid(strRenglon, 1, InStr(1, strRenglon, vbLf, CompareMethod.Binary) - 1)
                If Trim(Mid(strRenglon, 1, 3)) = "TOT" Then
                    bTotal = True
                End If

                'checamos si no es un boleto de servicio

                strSP = "SELECT COUNT(*) AS cuantos "
                strSP &= "FROM "
                strSP &= "tsr_codigo_bsp "
                strSP &= "WHERE "
                strSP &= "codbsp_codigo = @codbsp_codigo AND "
                strSP &= "codbsp_codigo <> '000'"
                ' Columns 2–5 of the line, trimmed, are looked up in tsr_codigo_bsp with the code
                ' 000 excluded. A count above zero marks the line as one carrying a known code.
                cmdValida.CommandText = strSP
                cmdValida.Parameters.Clear()
                cmdValida.Parameters.AddWithValue("@codbsp_codigo", Trim(Mid(strRenglon, 2, 4) & ""))

                Dim intExiste As Integer = 0
                Try
                    ' ExecuteScalar returns the COUNT as an object. With Option Strict Off it is
                    ' converted implicitly into the Integer.
                    intExiste = cmdValida.ExecuteScalar
                    If intExiste > 0 Then
                        strCodigoBsp = Trim(Mid(strRenglon, 2, 4))
                        If Not bPrimerRenglon Then
                            strCodigo = strCodigoBsp
                        End If
                        bRecibidos = True
                        ' The jump lands on the statement right after the Try block, skipping the
                        ' CNJ test, because a code line is already known to be processed.
                        GoTo siguelinea
                    Else
                        ' Lines without a known code are processed only when they contain CNJ, in
                        ' case-sensitive binary comparison. All other lines leave bRecibidos False
                        ' and skip the ticket logic below; they are still checked for headings and
                        ' TOT./END markers.
                        If InStr(1, strRenglon, "CNJ", CompareMethod.Binary) > 0 Then
                            bRecibidos = True
                        Else
                            bRecibidos = False
                        End If
                    End If
                Catch exp As Exception
                    ' A lookup failure closes cnLocal but leaves cnObj open. The message language
                    ' follows intIdioma, with 1 Spanish, 2 English and 3 Portuguese; any other
                    ' value returns False silently.
                    cnLocal.Close()
                    InfoPDFNetCOS = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " + exp.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Function
                End Try

siguelinea:
                ' A heading line has columns 1–7 blank. Its label is the 13 characters from column
                ' 8, trimmed, so shorter labels such as VMPD MV50 still match exactly.
                If Len(Trim(Mid(strRenglon, 1, 7))) = 0 Then

                    Select Case Trim(Mid(strRenglon, 8, 13))

                        Case "ELECTRONIC TI"
                            ' Before a new heading replaces strConcepto, the previous heading
                            ' moves to strLineaAux unless the two are already equal. Example:
                            ' heading A, then ticket T1 (strLineaAux = A), then heading B. Here
                            ' strLineaAux stays A while strConcepto becomes B, so T1 is still
                            ' written under A.
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "OPTAT/ET SABR"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "OPTAT/ET AMAD"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "OPATB2/ET SAB"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "OPATB2/ET AMA"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "IND RFND GENE"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "OPTAT’S 4 VIA"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ADM BSPLINK M"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ACM BSPLINK M"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "MPD ELECTRONI"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ADM CARGO ADM"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ACMs IMPUESTO"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ACM GENERADO"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ADM GENERADO"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "VMPD MV50"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "AUTO REFUND G"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "REFUND APPLIC"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ACM IMPUESTOS"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                        Case "ADM IMPUESTOS"
                            If strConcepto <> strLineaAux Then
                                strLineaAux = strConcepto
                            End If
                            strConcepto = Trim(Mid(strRenglon, 1))
                    End Select
                End If

                ' bFinContinua turns on after any line containing TOT. and off again at a line
                ' containing END. It only matters for the ACM sign test: a heading containing ACM
                ' flips signs through strConcepto only while it is off.
                If InStr(1, strRenglon, "TOT.", CompareMethod.Binary) > 0 Then
                    bFinContinua = True
                End If

                If InStr(1, strRenglon, "END ", CompareMethod.Binary) > 0 Then
                    bFinContinua = False
                End If


                If bRecibidos Then
                    If bPrimerRenglon Then
                        If Len(strBoleto) > 0 And IsNumeric(strBoleto) And IsNumeric(Trim(Mid(strRenglon, 6, 10))) Then
                            ' The consecutive is advanced before building the parameters, so the
                            ' first row gets @conbsp_id 1.
                            dblCuantosCupones += 1
                            cmdInserta.Parameters.Clear()

                            cmdInserta.CommandType = CommandType.StoredProcedure
                            cmdInserta.CommandText = "InsertaBSP"

                            'ID DE CONCILIACION
                            Dim aParam0 As New SqlParameter()
                            aParam0.ParameterName = "@concil_id"
                            aParam0.Precision = 18
                            aParam0.Scale = 0
                            aParam0.DbType = DbType.Double
                            aParam0.Value = dblIdConcil

                            'CONSECUTIVO
                            Dim aParam1 As New SqlParameter()
                            aParam1.ParameterName = "@conbsp_id"
                            aParam1.Precision = 18
                            aParam1.Scale = 0
                            aParam1.DbType = DbType.Double
                            aParam1.Value = dblCuantosCupones

                            'TIPO BOLETO
                            Dim aParam3 As New SqlParameter()
                            aParam3.ParameterName = "@conbsp_tipo_boleto"
                            aParam3.Size = 50
                            aParam3.SqlDbType = SqlDbType.NVarChar
                            ' The ticket type is the heading captured when the ticket line was
                            ' read. It falls back to the current heading only if none was
                            ' captured, and is cut to 80 characters. strTipoBoleto keeps the
                            ' choice for the final insert after the loop.
                            If Len(strLineaAux) > 0 Then
                                strTipoBoleto = strLineaAux
                                aParam3.Value = Trim(Mid(strLineaAux, 1, 80) & "")
                            Else
                                strTipoBoleto = strConcepto
                                aParam3.Value = Trim(Mid(strConcepto, 1, 80) & "")
                            End If

                            'CODIGO CONSECUTIVO DEL ABONO EN EL CATALOGO BSP
                            Dim aParam2 As New SqlParameter()
                            aParam2.ParameterName = "@conbsp_codigo"
                            aParam3.Size = 50
                            aParam2.SqlDbType = SqlDbType.NVarChar
                            aParam2.Value = strCodigo

                            'NO DE BOLETO
                            Dim aParam4 As New SqlParameter()
                            aParam4.ParameterName = "@conbsp_boleto"
                            aParam4.Precision = 18
                            aParam4.Scale = 0
                            aParam4.DbType = DbType.Double
                            aParam4.Value = CDbl(strBoleto)

                            'DIGITO VERIFICADOR
                            Dim aParam7 As New SqlParameter()
                            aParam7.ParameterName = "@conbsp_digito"
                            aParam7.Precision = 18
                            aParam7.Scale = 2
                            aParam7.DbType = DbType.Double
                            ' The check digit comes from column 17, or is 0 when that column is
                            ' not a digit.
                            aParam7.Value = CDbl(intDig)

                            'NO. CUPON (FACTURA EN EL BOLETO)
                            Dim aParam6 As New SqlParameter()
                            aParam6.ParameterName = "@conbsp_cupon"
                            aParam6.Scale = 2
                            aParam6.SqlDbType = SqlDbType.NVarChar
                            aParam6.Value = strCupon

                            'fecha de emision
                            Dim aParam16 As New SqlParameter()
                            aParam16.ParameterName = "@conbsp_fecha_emision"
                            aParam16.SqlDbType = SqlDbType.DateTime
                            aParam16.Value = dtFechaEmi

                            ' The refund test reads the first 13 characters of the ticket's own
                            ' heading (strLineaAux), or of the current heading when none was
                            ' captured. It looks for the IND RFND GENE, REFUND APPLIC and AUTO
                            ' REFUND G labels.
                            If Len(strLineaAux) > 0 Then
                                If Mid(strLineaAux, 1, 13) = "IND RFND GENE" Or Mid(strLineaAux, 1, 13) = "REFUND APPLIC" Or Mid(strLineaAux, 1, 13) = "AUTO REFUND G" Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                If Mid(strConcepto, 1, 13) = "IND RFND GENE" Or Mid(strConcepto, 1, 13) = "REFUND APPLIC" Or Mid(strConcepto, 1, 13) = "AUTO REFUND G" Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            End If

                            ' Refund headings flip every amount, even though each was already
                            ' signed by its own trailing minus. A cash field printed 1500.00 with
                            ' no minus is stored as -1500.00, and one printed 1500.00- is stored
                            ' as 1500.00. dblOtro is flipped together with the other amounts.
                            If bRenglonMenos Then
                                dblContado = dblContado * -1
                                dblOtro = dblOtro * -1
                                dblCredito = dblCredito * -1
                                dblImpuestos = dblImpuestos * -1
                                dblComision = dblComision * -1
                                dblAnula = dblAnula * -1
                                dblComisionIva = dblComisionIva * -1
                                dblNeto = dblNeto * -1
                            Else
                                ' And binds tighter than Or, so this flips signs when strLineaAux
                                ' contains ACM, or when strConcepto contains ACM while
                                ' bFinContinua is off. Example: a ticket under ACM BSPLINK M with
                                ' a credit field read as -250.00 is stored as 250.00. Refund
                                ' headings never reach this test.
                                If InStr(1, strLineaAux, "ACM", CompareMethod.Binary) > 0 Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Not bFinContinua Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Len(strLineaAux) = 0 And Not bFinContinua Then
                                    dblContado = dblContado * -1
                                    dblOtro = dblOtro * -1
                                    dblCredito = dblCredito * -1
                                    dblImpuestos = dblImpuestos * -1
                                    dblComision = dblComision * -1
                                    dblAnula = dblAnula * -1
                                    dblComisionIva = dblComisionIva * -1
                                    dblNeto = dblNeto * -1
                                ElseIf InStr(1, strLineaAux, "ACM", CompareMethod.Binary) > 0 Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Not bFinContinua Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Len(strLineaAux) = 0 And Not bFinContinua Then
                                    dblContado = dblContado * -1
                                    dblCredito = dblCredito * -1
                                    dblImpuestos = dblImpuestos * -1
                                    dblComision = dblComision * -1
                                    dblAnula = dblAnula * -1
                                    dblComisionIva = dblComisionIva * -1
                                    dblNeto = dblNeto * -1
                                    dblOtro = dblOtro * -1
                                End If

                            End If

                            'TOTAL CONTADO
                            Dim aParam8 As New SqlParameter()
                            aParam8.ParameterName = "@conbsp_contado"
                            aParam8.Precision = 18
                            aParam8.Scale = 2
                            aParam8.DbType = DbType.Double
                            aParam8.Value = dblContado

                            'TOTAL CREDITO
                            Dim aParam9 As New SqlParameter()
                            aParam9.ParameterName = "@conbsp_credito"
                            aParam9.Precision = 18
                            aParam9.Scale = 2
                            aParam9.DbType = DbType.Double
                            aParam9.Value = dblCredito

                            Dim aParam18 As New SqlParameter()
                            aParam18.ParameterName = "@conbsp_impuestos"
                            aParam18.Precision = 18
                            aParam18.Scale = 2
                            aParam18.DbType = DbType.Double
                            aParam18.Value = dblImpuestos

                            'PORCENTAJE COMISION
                            Dim aParam19 As New SqlParameter()
                            aParam19.ParameterName = "@conbsp_pct_comision"
                            aParam19.Precision = 18
                            aParam19.Scale = 2
                            aParam19.DbType = DbType.Double
                            aParam19.Value = dblComPorCupon

                            'COMISION
                            Dim aParam10 As New SqlParameter()
                            aParam10.ParameterName = "@conbsp_comision"
                            aParam10.Precision = 18
                            aParam10.Scale = 2
                            aParam10.DbType = DbType.Double
                            aParam10.Value = dblComision

                            'IVA

                            Dim aParam20 As New SqlParameter()
                            aParam20.ParameterName = "@conbsp_iva_comision"
                            aParam20.Precision = 18
                            aParam20.Scale = 2
                            aParam20.DbType = DbType.Double
                            aParam20.Value = dblComisionIva

                            Dim aParam17 As New SqlParameter()
                            aParam17.ParameterName = "@conbsp_gto_anulacion"
                            aParam17.Precision = 18
                            aParam17.Scale = 2
                            aParam17.DbType = DbType.Double
                            aParam17.Value = dblAnula

                            'OTROS UNO
                            Dim aParam28 As New SqlParameter()
                            aParam28.ParameterName = "@conbsp_otro_uno"
                            aParam17.Precision = 18
                            aParam17.Scale = 2
                            aParam17.DbType = DbType.Double
                            aParam28.Value = dblOtro

                            'OTROS DOS
                            Dim aParam29 As New SqlParameter()
                            aParam29.ParameterName = "@conbsp_otro_dos"
                            aParam29.Precision = 18
                            aParam29.Scale = 2
                            aParam29.DbType = DbType.Double
                            aParam29.Value = 0

                            'OTROS TRES
                            Dim aParam30 As New SqlParameter()
                            aParam30.ParameterName = "@conbsp_otro_tres"
                            aParam30.Precision = 18
                            aParam30.Scale = 2
                            aParam30.DbType = DbType.Double
                            aParam30.Value = 0

                            Dim aParam13 As New SqlParameter()
                            aParam13.ParameterName = "@conbsp_neto"
                            aParam13.Precision = 18
                            aParam13.Scale = 0
                            aParam13.DbType = DbType.Double
                            aParam13.Value = dblNeto

                            'TARJETA

                            Dim aParam22 As New SqlParameter()
                            aParam22.ParameterName = "@conbsp_tarjeta"
                            aParam22.SqlDbType = SqlDbType.NVarChar
                            ' The card field is filled when the signed credit is positive or the
                            ' row came from a CNJ line. Example: credit 800 with CC text after
                            ' column 113 sends that text. Credit 0 sends an empty string even if
                            ' CC text was read.
                            If dblCredito > 0 Or strConjunto = "CONJUNTO" Then
                                aParam22.Value = Trim(strConjunto & "")
                            Else
                                aParam22.Value = ""
                            End If

                            Dim aParam11 As New SqlParameter()
                            aParam11.ParameterName = "@conbsp_estatus"
                            aParam11.Size = 255
                            aParam11.SqlDbType = SqlDbType.NVarChar
                            aParam11.Value = strEstatus

                            Dim aParam23 As New SqlParameter()
                            aParam23.ParameterName = "@conbsp_domint"
                            aParam23.Size = 50
                            aParam23.SqlDbType = SqlDbType.NVarChar
                            aParam23.Value = strDomInt

                            Dim aParam14 As New SqlParameter()
                            aParam14.ParameterName = "@conbsp_pagina"
                            aParam14.Size = 50
                            aParam14.SqlDbType = SqlDbType.NVarChar
                            aParam14.Value = ""

                            Dim aParam15 As New SqlParameter()
                            aParam15.ParameterName = "@conbsp_marcar"
                            aParam15.Precision = 18
                            aParam15.Scale = 2
                            aParam15.DbType = DbType.Double
                            aParam15.Value = 0

                            Dim aParam31 As New SqlParameter()
                            aParam31.ParameterName = "@conbsp_observaciones"
                            aParam31.Size = 255
                            aParam31.SqlDbType = SqlDbType.NVarChar
                            aParam31.Value = strObserva

                            ' Rows written inside the loop send 2 for both @conbsp_concil_num and
                            ' @conbsp_concil_cant. The final insert after the loop sends 0 for
                            ' both.
                            Dim aParam5 As New SqlParameter()
                            aParam5.ParameterName = "@conbsp_concil_num"
                            aParam5.Precision = 18
                            aParam5.Scale = 2
                            aParam5.DbType = DbType.Double
                            aParam5.Value = 2

                            Dim aParam25 As New SqlParameter()
                            aParam25.ParameterName = "@conbsp_concil_cant"
                            aParam25.Precision = 18
                            aParam25.Scale = 2
                            aParam25.DbType = DbType.Double
                            aParam25.Value = 2
                            'conbsp_seriefac
                            Dim aParam32 As New SqlParameter()
                            aParam32.ParameterName = "@conbsp_seriefac"
                            aParam32.Size = 255
                            aParam32.SqlDbType = SqlDbType.NVarChar
                            aParam32.Value = ""
                            'conbsp_numfac
                            Dim aParam33 As New SqlParameter()
                            aParam33.ParameterName = "@conbsp_numfac"
                            aParam33.Precision = 18
                            aParam33.Scale = 2
                            aParam33.DbType = DbType.Double
                            aParam33.Value = 0
                            'conbsp_impuesto_credito
                            Dim aParam34 As New SqlParameter()
                            aParam34.ParameterName = "@conbsp_impuesto_credito"
                            aParam34.Precision = 18
                            aParam34.Scale = 2
                            aParam34.DbType = DbType.Double
                            aParam34.Value = 0

                            ' With CommandType.StoredProcedure, SqlClient binds parameters by
                            ' name, so the order of these Add calls does not have to match the
                            ' procedure's declaration.
                            cmdInserta.Parameters.Add(aParam0)
                            cmdInserta.Parameters.Add(aParam1)
                            cmdInserta.Parameters.Add(aParam3)
                            cmdInserta.Parameters.Add(aParam2)
                            cmdInserta.Parameters.Add(aParam4)
                            cmdInserta.Parameters.Add(aParam7)
                            cmdInserta.Parameters.Add(aParam6)
                            cmdInserta.Parameters.Add(aParam16)
                            cmdInserta.Parameters.Add(aParam8)
                            cmdInserta.Parameters.Add(aParam9)
                            cmdInserta.Parameters.Add(aParam18)
                            cmdInserta.Parameters.Add(aParam19)
                            cmdInserta.Parameters.Add(aParam10)
                            cmdInserta.Parameters.Add(aParam20)
                            cmdInserta.Parameters.Add(aParam17)
                            cmdInserta.Parameters.Add(aParam28)
                            cmdInserta.Parameters.Add(aParam29)
                            cmdInserta.Parameters.Add(aParam30)
                            cmdInserta.Parameters.Add(aParam13)
                            cmdInserta.Parameters.Add(aParam22)
                            cmdInserta.Parameters.Add(aParam11)
                            cmdInserta.Parameters.Add(aParam23)
                            cmdInserta.Parameters.Add(aParam14)
                            cmdInserta.Parameters.Add(aParam15)
                            cmdInserta.Parameters.Add(aParam31)
                            cmdInserta.Parameters.Add(aParam5)
                            cmdInserta.Parameters.Add(aParam25)
                            cmdInserta.Parameters.Add(aParam32)
                            cmdInserta.Parameters.Add(aParam33)
                            cmdInserta.Parameters.Add(aParam34)

                            Try
                                ' The procedure's return value is ignored. dblImpuestos is cleared
                                ' after a successful insert, and the next ticket line also clears
                                ' it before adding its own tax.
                                cmdInserta.ExecuteScalar()
                                dblImpuestos = 0
                                dblManual = 0
                                dblDepts = 0
                            Catch exp As Exception
                                ' An insert failure closes the caller's cnObj as well as cnLocal.
                                ' The caller cannot keep using myTrans on that connection after
                                ' this False return.
                                cnObj.Close()
                                cnLocal.Close()
                                InfoPDFNetCOS = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " + exp.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Exit Function
                            End Try

                            ' Clearing bPrimerRenglon means nothing is pending. The code for the
                            ' next row becomes the code read from the current line, which is the
                            ' ticket about to be parsed below.
                            bPrimerRenglon = False

                            strCodigo = strCodigoBsp

                            ' strLineaAux is cleared so an old heading does not attach to a later
                            ' ticket. The ticket parse below sets it again from strConcepto.
                            If Len(strLineaAux) > 0 Then
                                strLineaAux = ""
                            End If
                        End If
                    End If

                    If InStr(1, strRenglon, "CNJ", CompareMethod.Binary) = 0 Then
                        bPrimerRenglon = True
                        If IsNumeric(Trim(Mid(strRenglon, 6, 10))) Then
                            bTotal = False

                            strLineaAux = strConcepto

                            strTipoBoleto = strConcepto

                            dblImpuestos = 0

                            ' Layout used below: ticket number in columns 6–15, check digit in 17,
                            ' coupon in 19–22 and issue date in 24–31. Amounts run to column 112,
                            ' each followed by a one-character sign column, and free text starts
                            ' at column 113.
                            strBoleto = Trim(Mid(strRenglon, 6, 10))
                            ' DOMESTIC anywhere in the line, case-sensitive, marks the row
                            ' DOMESTICO; every other ticket line is INTERNACIONAL.
                            If InStr(1, strRenglon, "DOMESTIC", CompareMethod.Binary) > 0 Then
                                strDomInt = "DOMESTICO"
                            Else
                                strDomInt = "INTERNACIONAL"
                            End If

                            If IsNumeric(Trim(Mid(strRenglon, 17, 1))) Then
                                intDig = Trim(Mid(strRenglon, 17, 1))
                            Else
                                intDig = 0
                            End If

                            strCupon = Trim(Mid(strRenglon, 19, 4))

                            ' The issue date is the 8 characters from column 24, converted with
                            ' the current culture's date rules. When they do not form a date, the
                            ' current date and time are used.
                            If IsDate(Mid(strRenglon, 24, 8)) Then
                                dtFechaEmi = Mid(strRenglon, 24, 8)
                            Else
                                dtFechaEmi = Now
                            End If

                            'CONTADO

                            If Len(Trim(Mid(strRenglon, 42, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 42, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If

                            ' Each amount's sign is a trailing character: a hyphen (character code
                            ' 45) in the column after the field makes it negative. Example:
                            ' 1500.00 in columns 32–41 with a hyphen in column 42 gives dblContado
                            ' -1500. Any stray hyphen inside the field is removed before
                            ' conversion.
                            If IsNumeric(Trim(Mid(strRenglon, 32, 10))) Then
                                If bRenglonMenos Then
                                    dblContado = CDbl(Replace(Trim(Mid(strRenglon, 32, 10)), "-", "")) * -1
                                Else
                                    dblContado = CDbl(Replace(Trim(Mid(strRenglon, 32, 10)), "-", ""))
                                End If
                            Else
                                dblContado = 0
                            End If

                            'CREDITO
                            If Len(Trim(Mid(strRenglon, 52, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 52, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If

                            ' Credit occupies columns 43–51, with its sign in column 52. A field
                            ' that fails the numeric test becomes 0 rather than raising an error.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 43, 9)), ",", "."), "-", "")) Then
                                If bRenglonMenos Then
                                    dblCredito = CDbl(Replace(Trim(Mid(strRenglon, 43, 9)), "-", "")) * -1
                                Else
                                    dblCredito = CDbl(Replace(Trim(Mid(strRenglon, 43, 9)), "-", ""))
                                End If

                            Else
                                dblCredito = 0
                            End If

                            'IMPUESTOS
                            '(45 -)
                            'ESTO CAMBIA EL RENGLON DE IMPUESTOS!
                            If Len(Trim(Mid(strRenglon, 62, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 62, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If

                            If IsNumeric(Replace(Trim(Mid(strRenglon, 53, 9)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Trim(Mid(strRenglon, 53, 9)), "-", "")) * -1
                                Else
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Trim(Mid(strRenglon, 53, 9)), "-", ""))
                                End If
                            Else
                                dblImpuestos = dblImpuestos + 0
                            End If


                            'PORCENTAJE COMISION
                            If Len(Trim(Mid(strRenglon, 69, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 69, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If


                            ' Commas in the whole line become dots before columns 63–68 are cut.
                            ' The replacement keeps the length, so column positions still hold,
                            ' and a percentage printed as 9,00 is read as 9.00.
                            If IsNumeric(Replace(Trim(Mid(Replace(strRenglon, ",", "."), 63, 6)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblComPorCupon = CDbl(Replace(Trim(Mid(Replace(strRenglon, ",", "."), 63, 6)), "-", "")) * -1
                                Else
                                    dblComPorCupon = CDbl(Replace(Trim(Mid(Replace(strRenglon, ",", "."), 63, 6)), "-", ""))
                                End If
                            Else
                                dblComPorCupon = 0
                            End If

                            'COMISION
                            If Len(Trim(Mid(strRenglon, 78, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 78, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If


                            ' Commission comes from columns 70–77, with its sign in column 78.
                            ' Column 79 is not read.
                            If IsNumeric(Replace(Trim(Mid(strRenglon, 70, 8)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblComision = CDbl(Replace(Trim(Mid(strRenglon, 70, 8)), "-", "")) * -1
                                Else
                                    dblComision = CDbl(Replace(Trim(Mid(strRenglon, 70, 8)), "-", ""))
                                End If
                            Else
                                dblComision = 0
                            End If

                            'IVA COMISION.


                            If Len(Trim(Mid(strRenglon, 92, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 92, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If


                            ' The commission IVA field is the widest, 12 characters in columns
                            ' 80–91, with its sign in column 92.
                            If IsNumeric(Replace(Trim(Mid(strRenglon, 80, 12)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblComisionIva = CDbl(Replace(Trim(Mid(strRenglon, 80, 12)), "-", "")) * -1
                                Else
                                    dblComisionIva = CDbl(Replace(Trim(Mid(strRenglon, 80, 12)), "-", ""))
                                End If
                            Else
                                dblComisionIva = 0
                            End If


                            'ANULACION


                            If Len(Trim(Mid(strRenglon, 102, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 102, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If

                            ' The amount in columns 93–101 is signed by column 102 and goes into
                            ' dblOtro, which is sent as @conbsp_otro_uno.
                            If IsNumeric(Replace(Trim(Mid(strRenglon, 93, 9)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblOtro = CDbl(Replace(Trim(Mid(strRenglon, 93, 9)), "-", "")) * -1
                                Else
                                    dblOtro = CDbl(Replace(Trim(Mid(strRenglon, 93, 9)), "-", ""))
                                End If
                            Else
                                dblOtro = 0
                            End If

                            'NETO

                            dblAnula = 0

                            ' dblAnula is only ever zero, or zero flipped in sign, so
                            ' @conbsp_gto_anulacion is sent as 0. Net comes from columns 103–111,
                            ' with its sign in column 112.
                            If Len(Trim(Mid(strRenglon, 112, 1))) > 0 Then
                                If Asc(Trim(Mid(strRenglon, 112, 1))) = 45 Then
                                    bRenglonMenos = True
                                Else
                                    bRenglonMenos = False
                                End If
                            Else
                                bRenglonMenos = False
                            End If

                            ' In the non-negative branch the text is converted as read. The column
                            ' 112 test has already ruled out a trailing hyphen there.
                            If IsNumeric(Replace(Trim(Mid(strRenglon, 103, 9)), "-", "")) Then
                                If bRenglonMenos Then
                                    dblNeto = CDbl(Replace(Trim(Mid(strRenglon, 103, 9)), "-", "")) * -1
                                    strStore = CDbl(Replace(Trim(Mid(strRenglon, 103, 9)), "-", "")) * -1
                                Else
                                    dblNeto = CDbl(Trim(Mid(strRenglon, 103, 9)))
                                    strStore = CDbl(Trim(Mid(strRenglon, 103, 9)))
                                End If
                            Else
                                dblNeto = 0
                                strStore = 0
                            End If

                            ' The text from column 113 on goes to exactly one place. It becomes
                            ' strConjunto when it contains CC, otherwise strObserva. Example:
                            ' CANCEL yields status CANCELADO, observaciones CANCEL and an empty
                            ' card text.
                            If InStr(1, Trim(Mid(strRenglon, 113)), "CC", CompareMethod.Binary) > 0 Then
                                strConjunto = Trim(Mid(strRenglon, 113))
                            Else
                                strConjunto = ""
                            End If

                            If Trim(Mid(strRenglon, 113, 6)) = "CANCEL" Then
                                strEstatus = "CANCELADO"
                            Else
                                strEstatus = "ACTIVO"
                            End If

                            If InStr(1, Trim(Mid(strRenglon, 113)), "CC", CompareMethod.Binary) = 0 Then
                                strObserva = Trim(Mid(strRenglon, 113))
                            Else
                                strObserva = ""
                            End If

                        End If
                    Else
                        ' A CNJ line becomes its own row with a new ticket number, digit and
                        ' coupon, all amounts zero, and card text CONJUNTO. The issue date,
                        ' domestic flag, status and observaciones carry over from the previous
                        ' ticket line.
                        bPrimerRenglon = True
                        ' The heading is captured here just as for ordinary ticket lines, so the
                        ' row is typed and sign-tested under the heading in effect.
                        strLineaAux = strConcepto
                        'aqui nadamas reasignamos el valor de la factura
                        strBoleto = Trim(Mid(strRenglon, 6, 10))
                        If IsNumeric(Trim(Mid(strRenglon, 17, 1))) Then
                            intDig = Trim(Mid(strRenglon, 17, 1))
                        Else
                            intDig = 0
                        End If
                        strCupon = Trim(Mid(strRenglon, 19, 4))
                        dblContado = 0
                        dblCredito = 0
                        dblImpuestos = 0
                        dblComPorCupon = 0
                        dblComision = 0
                        dblComisionIva = 0
                        dblAnula = 0
                        dblNeto = 0
                        strStore = 0
                        dblOtro = 0
                        strConjunto = "CONJUNTO"
                    End If
                End If

                ' Drops the line just handled plus its line feed. The next pass then starts on the
                ' following line.
                strContenido = Mid(strContenido, InStr(1, strContenido, vbLf, CompareMethod.Binary) + 1)
            Else
                bContinuar = False
            End If
        Loop

        ' Writes the ticket still pending when the text runs out. The row uses the same values as
        ' the in-loop insert, except that the type comes from strTipoBoleto. When no numeric
        ' ticket number was ever read, nothing is written.
        If Len(strBoleto) > 0 And IsNumeric(strBoleto) Then
            dblCuantosCupones += 1
            cmdInserta.CommandType = CommandType.Text
            cmdInserta.Parameters.Clear()

            cmdInserta.CommandType = CommandType.StoredProcedure
            cmdInserta.CommandText = "InsertaBSP"

            'ID DE CONCILIACION
            Dim aParam0 As New SqlParameter()
            aParam0.ParameterName = "@concil_id"
            aParam0.Precision = 18
            aParam0.Scale = 0
            aParam0.DbType = DbType.Double
            aParam0.Value = dblIdConcil

            'CONSECUTIVO
            Dim aParam1 As New SqlParameter()
            aParam1.ParameterName = "@conbsp_id"
            aParam1.Precision = 18
            aParam1.Scale = 0
            aParam1.DbType = DbType.Double
            aParam1.Value = dblCuantosCupones

            'TIPO BOLETO
            Dim aParam3 As New SqlParameter()
            aParam3.ParameterName = "@conbsp_tipo_boleto"
            aParam3.Size = 50
            aParam3.SqlDbType = SqlDbType.NVarChar
            ' strTipoBoleto holds the heading chosen at the last in-loop insert or set when the
            ' last ticket line was parsed.
            aParam3.Value = Trim(Mid(strTipoBoleto, 1, 80) & "")

            'CODIGO CONSECUTIVO DEL ABONO EN EL CATALOGO BSP
            Dim aParam2 As New SqlParameter()
            aParam2.ParameterName = "@conbsp_codigo"
            aParam3.Size = 50
            aParam2.SqlDbType = SqlDbType.NVarChar
            aParam2.Value = strCodigo

            'NO DE BOLETO
            Dim aParam4 As New SqlParameter()
            aParam4.ParameterName = "@conbsp_boleto"
            aParam4.Precision = 18
            aParam4.Scale = 0
            aParam4.DbType = DbType.Double
            aParam4.Value = CDbl(strBoleto)

            'DIGITO VERIFICADOR
            Dim aParam7 As New SqlParameter()
            aParam7.ParameterName = "@conbsp_digito"
            aParam7.Precision = 18
            aParam7.Scale = 2
            aParam7.DbType = DbType.Double
            aParam7.Value = CDbl(intDig)

            'NO. CUPON (FACTURA EN EL BOLETO)
            Dim aParam6 As New SqlParameter()
            aParam6.ParameterName = "@conbsp_cupon"
            aParam6.Scale = 2
            aParam6.SqlDbType = SqlDbType.NVarChar
            aParam6.Value = strCupon

            'fecha de emision
            Dim aParam16 As New SqlParameter()
            aParam16.ParameterName = "@conbsp_fecha_emision"
            aParam16.SqlDbType = SqlDbType.DateTime
            aParam16.Value = dtFechaEmi

            ' The same refund and ACM sign rules as the in-loop insert apply here to the last
            ' ticket's amounts. The heading comes from strLineaAux when it is set, otherwise from
            ' strConcepto.
            If Len(strLineaAux) > 0 Then
                If Mid(strLineaAux, 1, 13) = "IND RFND GENE" Or Mid(strLineaAux, 1, 13) = "REFUND APPLIC" Or Mid(strLineaAux, 1, 13) = "AUTO REFUND G" Then
                    bRenglonMenos = True
                Else
                    bRenglonMenos = False
                End If
            Else
                If Mid(strConcepto, 1, 13) = "IND RFND GENE" Or Mid(strConcepto, 1, 13) = "REFUND APPLIC" Or Mid(strConcepto, 1, 13) = "AUTO REFUND G" Then
                    bRenglonMenos = True
                Else
                    bRenglonMenos = False
                End If
            End If

            If bRenglonMenos Then
                dblContado = dblContado * -1
                dblCredito = dblCredito * -1
                dblImpuestos = dblImpuestos * -1
                dblOtro = dblOtro * -1
                dblComision = dblComision * -1
                dblAnula = dblAnula * -1
                dblComisionIva = dblComisionIva * -1
                dblNeto = dblNeto * -1
            Else

                If InStr(1, strLineaAux, "ACM", CompareMethod.Binary) > 0 Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Not bFinContinua Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Len(strLineaAux) = 0 And Not bFinContinua Then

                    dblContado = dblContado * -1
                    dblCredito = dblCredito * -1
                    dblImpuestos = dblImpuestos * -1
                    dblOtro = dblOtro * -1
                    dblComision = dblComision * -1
                    dblAnula = dblAnula * -1
                    dblComisionIva = dblComisionIva * -1
                    dblNeto = dblNeto * -1

                ElseIf InStr(1, strLineaAux, "ACM", CompareMethod.Binary) > 0 Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Not bFinContinua Or InStr(1, strConcepto, "ACM", CompareMethod.Binary) > 0 And Len(strLineaAux) = 0 And Not bFinContinua Then

                    dblContado = dblContado * -1
                    dblCredito = dblCredito * -1
                    dblImpuestos = dblImpuestos * -1
                    dblOtro = dblOtro * -1
                    dblComision = dblComision * -1
                    dblAnula = dblAnula * -1
                    dblComisionIva = dblComisionIva * -1
                    dblNeto = dblNeto * -1

                End If


            End If

            'TOTAL CONTADO
            Dim aParam8 As New SqlParameter()
            aParam8.ParameterName = "@conbsp_contado"
            aParam8.Precision = 18
            aParam8.Scale = 2
            aParam8.DbType = DbType.Double
            aParam8.Value = dblContado

            'TOTAL CREDITO
            Dim aParam9 As New SqlParameter()
            aParam9.ParameterName = "@conbsp_credito"
            aParam9.Precision = 18
            aParam9.Scale = 2
            aParam9.DbType = DbType.Double
            aParam9.Value = dblCredito

            Dim aParam18 As New SqlParameter()
            aParam18.ParameterName = "@conbsp_impuestos"
            aParam18.Precision = 18
            aParam18.Scale = 2
            aParam18.DbType = DbType.Double
            aParam18.Value = dblImpuestos

            'PORCENTAJE COMISION
            Dim aParam19 As New SqlParameter()
            aParam19.ParameterName = "@conbsp_pct_comision"
            aParam19.Precision = 18
            aParam19.Scale = 2
            aParam19.DbType = DbType.Double
            aParam19.Value = dblComPorCupon

            'COMISION
            Dim aParam10 As New SqlParameter()
            aParam10.ParameterName = "@conbsp_comision"
            aParam10.Precision = 18
            aParam10.Scale = 2
            aParam10.DbType = DbType.Double
            aParam10.Value = dblComision

            'IVA
            Dim aParam20 As New SqlParameter()
            aParam20.ParameterName = "@conbsp_iva_comision"
            aParam20.Precision = 18
            aParam20.Scale = 2
            aParam20.DbType = DbType.Double
            aParam20.Value = dblComisionIva

            Dim aParam17 As New SqlParameter()
            aParam17.ParameterName = "@conbsp_gto_anulacion"
            aParam17.Precision = 18
            aParam17.Scale = 2
            aParam17.DbType = DbType.Double
            aParam17.Value = dblAnula

            'OTROS UNO
            Dim aParam28 As New SqlParameter()
            aParam28.ParameterName = "@conbsp_otro_uno"
            aParam17.Precision = 18
            aParam17.Scale = 2
            aParam17.DbType = DbType.Double
            aParam28.Value = dblOtro

            'OTROS DOS
            Dim aParam29 As New SqlParameter()
            aParam29.ParameterName = "@conbsp_otro_dos"
            aParam29.Precision = 18
            aParam29.Scale = 2
            aParam29.DbType = DbType.Double
            aParam29.Value = 0

            'OTROS TRES
            Dim aParam30 As New SqlParameter()
            aParam30.ParameterName = "@conbsp_otro_tres"
            aParam30.Precision = 18
            aParam30.Scale = 2
            aParam30.DbType = DbType.Double
            aParam30.Value = 0

            Dim aParam13 As New SqlParameter()
            aParam13.ParameterName = "@conbsp_neto"
            aParam13.Precision = 18
            aParam13.Scale = 0
            aParam13.DbType = DbType.Double
            aParam13.Value = dblNeto

            'TARJETA

            Dim aParam22 As New SqlParameter()
            aParam22.ParameterName = "@conbsp_tarjeta"
            aParam22.SqlDbType = SqlDbType.NVarChar
            If dblCredito > 0 Or strConjunto = "CONJUNTO" Then
                aParam22.Value = Trim(strConjunto & "")
            Else
                aParam22.Value = ""
            End If

            Dim aParam11 As New SqlParameter()
            aParam11.ParameterName = "@conbsp_estatus"
            aParam11.Size = 255
            aParam11.SqlDbType = SqlDbType.NVarChar
            aParam11.Value = strEstatus

            Dim aParam23 As New SqlParameter()
            aParam23.ParameterName = "@conbsp_domint"
            aParam23.Size = 50
            aParam23.SqlDbType = SqlDbType.NVarChar
            aParam23.Value = strDomInt

            Dim aParam14 As New SqlParameter()
            aParam14.ParameterName = "@conbsp_pagina"
            aParam14.Size = 50
            aParam14.SqlDbType = SqlDbType.NVarChar
            aParam14.Value = ""

            Dim aParam15 As New SqlParameter()
            aParam15.ParameterName = "@conbsp_marcar"
            aParam15.Precision = 18
            aParam15.Scale = 2
            aParam15.DbType = DbType.Double
            aParam15.Value = 0

            Dim aParam31 As New SqlParameter()
            aParam31.ParameterName = "@conbsp_observaciones"
            aParam31.Size = 255
            aParam31.SqlDbType = SqlDbType.NVarChar
            aParam31.Value = strObserva


            ' Unlike rows written inside the loop, this last row sends 0 for @conbsp_concil_num
            ' and @conbsp_concil_cant.
            Dim aParam5 As New SqlParameter()
            aParam5.ParameterName = "@conbsp_concil_num"
            aParam5.Precision = 18
            aParam5.Scale = 2
            aParam5.DbType = DbType.Double
            aParam5.Value = 0

            Dim aParam25 As New SqlParameter()
            aParam25.ParameterName = "@conbsp_concil_cant"
            aParam25.Precision = 18
            aParam25.Scale = 2
            aParam25.DbType = DbType.Double
            aParam25.Value = 0
            'conbsp_seriefac
            Dim aParam32 As New SqlParameter()
            aParam32.ParameterName = "@conbsp_seriefac"
            aParam32.Size = 255
            aParam32.SqlDbType = SqlDbType.NVarChar
            aParam32.Value = ""
            'conbsp_numfac
            Dim aParam33 As New SqlParameter()
            aParam33.ParameterName = "@conbsp_numfac"
            aParam33.Precision = 18
            aParam33.Scale = 2
            aParam33.DbType = DbType.Double
            aParam33.Value = 0
            'conbsp_impuesto_credito
            Dim aParam34 As New SqlParameter()
            aParam34.ParameterName = "@conbsp_impuesto_credito"
            aParam34.Precision = 18
            aParam34.Scale = 2
            aParam34.DbType = DbType.Double
            aParam34.Value = 0

            cmdInserta.Parameters.Add(aParam0)
            cmdInserta.Parameters.Add(aParam1)
            cmdInserta.Parameters.Add(aParam3)
            cmdInserta.Parameters.Add(aParam2)
            cmdInserta.Parameters.Add(aParam4)
            cmdInserta.Parameters.Add(aParam7)
            cmdInserta.Parameters.Add(aParam6)
            cmdInserta.Parameters.Add(aParam16)
            cmdInserta.Parameters.Add(aParam8)
            cmdInserta.Parameters.Add(aParam9)
            cmdInserta.Parameters.Add(aParam18)
            cmdInserta.Parameters.Add(aParam19)
            cmdInserta.Parameters.Add(aParam10)
            cmdInserta.Parameters.Add(aParam20)
            cmdInserta.Parameters.Add(aParam17)
            cmdInserta.Parameters.Add(aParam28)
            cmdInserta.Parameters.Add(aParam29)
            cmdInserta.Parameters.Add(aParam30)
            cmdInserta.Parameters.Add(aParam13)
            cmdInserta.Parameters.Add(aParam22)
            cmdInserta.Parameters.Add(aParam11)
            cmdInserta.Parameters.Add(aParam23)
            cmdInserta.Parameters.Add(aParam14)
            cmdInserta.Parameters.Add(aParam15)
            cmdInserta.Parameters.Add(aParam31)
            cmdInserta.Parameters.Add(aParam5)
            cmdInserta.Parameters.Add(aParam25)
            cmdInserta.Parameters.Add(aParam32)
            cmdInserta.Parameters.Add(aParam33)
            cmdInserta.Parameters.Add(aParam34)

            Try
                ' A failure here closes cnObj and cnLocal and returns False, the same as inside
                ' the loop.
                cmdInserta.ExecuteScalar()
                dblImpuestos = 0
                dblManual = 0
                dblDepts = 0
            Catch exp As Exception
                cnObj.Close()
                cnLocal.Close()
                InfoPDFNetCOS = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" + exp.Message + "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " + exp.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Function
            End Try
        End If

        ' On success only cnLocal is closed. cnObj and myTrans stay open so the caller can commit
        ' or roll back every inserted row together.
        cnLocal.Close()
        InfoPDFNetCOS = True

    End Function

End Module

' Reads a BSP settlement report from a PDF, walks its extracted text one line at a time as
' fixed-column records, and writes one tsr_conciliacion_bsp row per document through the caller's
' connection and transaction. Section header lines set the document type label. Code lines found
' in tsr_codigo_bsp set the page code. Each numeric ticket line loads its amounts into shared
' locals, and those values are written when the next ticket line arrives; the last document is
' written after the loop. A second connection from DbConn serves the code lookups, and any query
' failure shows a message in the language chosen by intIdioma and returns False.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports org.pdfbox.pdmodel
Imports org.pdfbox.util
Partial Module modTalviVo
    ''' <summary>
    ''' Returns False when the IATA or period check fails or a query throws, and True otherwise.
    ''' dblIdConcil goes into concil_id on every row. bIATAFree skips the IATA check. Rows are
    ''' inserted through cnObj inside myTrans, and this function neither commits nor rolls back that
    ''' transaction, so the caller owns it.
    ''' </summary>
    Function InfoPDFNetPER(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean
        ' The load is outside the Try below, so an unreadable file raises to the caller before any
        ' check or insert runs.
        Dim doc As PDDocument = PDDocument.load(strArchBSP)
        Dim stripper As PDFTextStripper = New PDFTextStripper()
        Dim strTextoBSP As String
        Dim lngEsMasterPage As Boolean = False
        ' Becomes True on any line containing "TOT " and False on any line containing "END ". The
        ' ADM and ACM total tests read it.
        Dim bTotMasterPage As Boolean
        ' Set by a line starting with "TOT" and cleared when a new ticket line is parsed. While it
        ' is set, "CP" extra-charge lines are ignored.
        Dim bIniMP As Boolean
        ' Holds the amount from the last "CP" line read since the last reset. Each new CP line
        ' replaces it rather than adding to it, and it is added to the total of the next row
        ' written.
        Dim dblCargoExtra As Double
        Dim dblSumaNetoCpn As Double
        ' Accumulates the signed amount from columns 101-114 of the current document.
        Dim dblTotBspDoc As Double
        Dim cmdConc As SqlCommand
        Dim cmdAux As SqlCommand
        Dim cnAux As SqlConnection
        ' Section label of the pending document. It is cleared after each write so that the next
        ' section header can store the outgoing label in it.
        Dim strTipoBoleto As String
        Dim intNoMaster As Double
        ' Label copied at each ticket line and each write. Only the final write after the loop
        ' reads it.
        Dim strTipoSaleDoc As String
        Dim strDomInt As String

        Dim bIniMatch As Boolean
        Dim strCodigoAgentePago As String
        ' True once a valid line has been read, which marks that a parsed document may be waiting
        ' to be written.
        Dim bInicio As Boolean
        Dim strTextoAuxBSP As String
        Dim bEsMaster As Boolean
        ' Page code stored with each row. It takes the latest code line only while no document is
        ' pending, and catches up after each write.
        Dim strPagina As String
        ' Running row number stored as conbsp_id. It starts at 1 for the first row written.
        Dim dblFolio As Double

        Dim dblTotalBSP As Double
        ' Label of the current report section, set from header lines such as ADM, ACM, REE or ELE.
        Dim strIdentificador As String

        Dim dblSumaContado As Double
        Dim dblTotImpBSP As Double
        Dim dblAsigImpBSP As Double
        Dim dblAsigIvaBSP As Double
        ' True for lines whose columns 2-5 match a code in tsr_codigo_bsp, and for lines
        ' containing "CNJ". Only these lines can write or start a document.
        Dim bLineaValida As Boolean
        Dim strNumBoleto As String
        Dim intNumCupon As Integer
        Dim strFecha As String
        Dim dtFecha As DateTime
        Dim bEsNegativo As Boolean

        Dim dblTarContado As Double
        Dim dblTarCredito As Double
        Dim strNota As String
        Dim dblGtoAnul As Double
        Dim dblImpuestos As Double
        Dim dblIvaCom As Double
        Dim strTarjeta As String
        Dim strEstatus As String
        Dim strSQL As String

        Try
            ' Finally closes the PDF even when text extraction throws. The exception still
            ' propagates and nothing is written.
            strTextoBSP = stripper.getText(doc)
        Finally
            doc.close()
        End Try

        ' On empty text, both checks are skipped and the loop below finds no carriage return. The
        ' function then returns True without writing any row.
        If Len(strTextoBSP) > 0 Then
            If Not bIATAFree Then
                ' InStr is a substring test: the IATA code passes if it appears anywhere inside
                ' the "CI" setting read with GetSetting under application "ANT" and section
                ' strLlave.
                If InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And Not bIATAFree Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                    Return False
                End If
            End If

            ' Both dates must fall inclusively inside fechaActIni..fechaActFin. The empty Then
            ' branch means only a failing range acts.
            If (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) And (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
            Else
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                Return False
            End If
        End If

        ' cmdAux runs the code lookups on this separate connection with no transaction, while
        ' cmdConc runs the inserts on the caller's connection and transaction. Every Return below
        ' closes cnAux first.
        cnAux = DbConn()
        cmdConc = New SqlCommand
        cmdConc.Connection = cnObj
        cmdConc.Transaction = myTrans
        cmdAux = New SqlCommand
        cmdAux.Connection = cnAux

        ' Default for domestic or international until the first ticket line sets it from column
        ' 27.
        strDomInt = "DOMESTICO"
        intNoMaster = Len(strTextoBSP)
        dblFolio = 0
        bIniMatch = True
        bLineaValida = False
        bInicio = False

        ' Each pass takes the text up to the first carriage return as the current line. At the end
        ' of the pass it cuts the buffer after that carriage return plus one more character. The
        ' loop stops when no carriage return remains, so text after the last one is never parsed.
        While bIniMatch
            strTextoAuxBSP = strTextoBSP
            If InStr(1, strTextoAuxBSP, vbCr) > 0 Then
                strTextoAuxBSP = Mid(strTextoAuxBSP, 1, InStr(1, strTextoAuxBSP, vbCr) - 1)

                ' A "TOT" line turns off extra-charge capture until the next ticket line. This
                ' keeps CP amounts inside total blocks out of the pending document.
                If Trim(Mid(strTextoAuxBSP, 1, 3)) = "TOT" Then
                    bIniMP = True
                End If
                ' "CP" in columns 73-74 marks an extra charge whose amount is in columns 60-71
                ' with its sign in column 72. This test runs on every line, whether or not it is
                ' valid.
                If Mid(strTextoAuxBSP, 73, 2) = "CP" And Not bIniMP Then
                    If Len(Trim(Mid(strTextoAuxBSP, 72, 1))) > 0 Then
                        ' Character code 45 is the minus sign. All amounts below follow the same
                        ' pattern: the sign sits in the column just right of the field, commas
                        ' become periods, hyphens are stripped, and CDbl reads the result. For
                        ' example, "25,00" with "-" becomes "25.00", read as -25 where the period
                        ' is the decimal separator.
                        If Asc(Trim(Mid(strTextoAuxBSP, 72, 1))) <> 45 Then
                            bEsNegativo = False
                        Else
                            bEsNegativo = True
                        End If
                    Else
                        bEsNegativo = False
                    End If

                    If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", "")) Then
                        If bEsNegativo Then
                            dblCargoExtra = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", "")) * -1
                        Else
                            dblCargoExtra = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", ""))
                        End If
                    End If
                End If

                ' Counts matches for the code in columns 2-5, with '000' never counting as a
                ' match. A count above zero marks the line as a code line.
                strSQL = "SELECT COUNT(*) AS cuantos "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_codigo_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "codbsp_codigo = @codigo AND "
                strSQL = strSQL & "codbsp_codigo <> '000'"

                cmdAux.CommandText = strSQL
                cmdAux.Parameters.Clear()
                cmdAux.Parameters.AddWithValue("@codigo", Trim(Mid(strTextoAuxBSP, 2, 4) & ""))

                Dim intCta As Integer = 0
                Try
                    intCta = cmdAux.ExecuteScalar
                    ' The jump lands just past the Try block, so it only skips the CNJ test.
                    ' strPagina takes the code only when no document is pending; otherwise it is
                    ' updated after the pending row is written.
                    If intCta > 0 Then
                        strCodigoAgentePago = Trim(Mid(strTextoAuxBSP, 2, 4))
                        If Not bInicio Then
                            strPagina = strCodigoAgentePago
                        End If
                        bLineaValida = True
                        GoTo siguiente
                    Else
                        ' A line with "CNJ" anywhere is valid even without a code match. All other
                        ' unmatched lines skip the whole parsing block below.
                        If InStr(1, strTextoAuxBSP, "CNJ") > 0 Then
                            bLineaValida = True
                        Else
                            bLineaValida = False
                        End If
                    End If
                Catch ex As Exception
                    cnAux.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return False
                End Try

siguiente:

                ' On a header, the previous label moves into strTipoBoleto when the two differ. If
                ' strTipoBoleto already holds the pending document's label, it is equal and stays,
                ' so that document keeps its own section. For MPD, IT, OPT and TRA the whole
                ' trimmed line becomes the new label.
                Select Case Trim(Mid(strTextoAuxBSP, 1, 3))
                    Case "ADM"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = "BOLETO A.D.M"
                    Case "ACM"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = "A.C.M BSPLINK"
                    Case "REE"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = "REEMB. INDIRECTO BSPLINK"
                    Case "ELE"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = "ELECTRONIC TICKETING"
                    Case "MPD", "IT"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = Trim(Mid(strTextoAuxBSP, 1))
                    Case "OPT"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = Trim(Mid(strTextoAuxBSP, 1))
                    Case "TRA"
                        If strTipoBoleto <> strIdentificador Then
                            strTipoBoleto = strIdentificador
                        End If
                        strIdentificador = Trim(Mid(strTextoAuxBSP, 1))
                End Select

                ' Both substrings are tested on every line, so a line containing both "TOT " and
                ' "END " leaves the flag False.
                If InStr(1, strTextoAuxBSP, "TOT ") > 0 Then
                    bTotMasterPage = True
                End If
                If InStr(1, strTextoAuxBSP, "END ") > 0 Then
                    bTotMasterPage = False
                End If

                ' A valid line whose columns 12-21 are numeric starts a new document, so the
                ' pending one is written first. The pending document needs a numeric ticket
                ' number.
                If bLineaValida Then
                    If bInicio Then
                        If Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) And IsNumeric(Trim(Mid(strTextoAuxBSP, 12, 10))) Then
                            ' The folio grows only when a row is written, so conbsp_id values are
                            ' consecutive from 1.
                            dblFolio = dblFolio + 1

                            cmdConc.Parameters.Clear()
                            ' Values fill the columns by position. @tipo goes to
                            ' conbsp_tipo_boleto, @pagina to conbsp_codigo, @boleto to
                            ' conbsp_boleto, the coupon digit to conbsp_digito, @fecha to
                            ' conbsp_cupon, and the parsed date to conbsp_fecha_emision.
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
                            strSQL = strSQL & "conbsp_pagina, "
                            strSQL = strSQL & "conbsp_otro_uno, "
                            strSQL = strSQL & "conbsp_otro_dos, "
                            strSQL = strSQL & "conbsp_otro_tres) "
                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & dblIdConcil & ", "
                            strSQL = strSQL & dblFolio & ", "
                            ' The pending document's own label is preferred. The current section
                            ' label is used only after strTipoBoleto was cleared and no header
                            ' refilled it. The choice is also kept in strTipoSaleDoc.
                            If Len(strTipoBoleto) > 0 Then
                                strTipoSaleDoc = strTipoBoleto
                                strSQL = strSQL & "@tipo, "
                                cmdConc.Parameters.AddWithValue("@tipo", Trim(Mid(strTipoBoleto, 1, 80) & ""))
                            Else
                                strTipoSaleDoc = strIdentificador
                                strSQL = strSQL & "@tipo, "
                                cmdConc.Parameters.AddWithValue("@tipo", Trim(Mid(strIdentificador, 1, 80) & ""))
                            End If
                            strSQL = strSQL & "@pagina, "
                            cmdConc.Parameters.AddWithValue("@pagina", Trim(strPagina & ""))
                            strSQL = strSQL & "@boleto, "
                            cmdConc.Parameters.AddWithValue("@boleto", Trim(strNumBoleto & ""))
                            ' The coupon number is written as a bare integer, 0 when column 23 was
                            ' not a digit.
                            strSQL = strSQL & intNumCupon & ", "
                            strSQL = strSQL & "@fecha, "
                            cmdConc.Parameters.AddWithValue("@fecha", strFecha & "")
                            ' The date is written as a quoted yyyyMMdd literal, for example
                            ' '20240315'.
                            strSQL = strSQL & "'" & Format(dtFecha, "yyyyMMdd") & "', "
                            ' A label starting with "REE" selects the first total formula below.
                            If Len(strTipoBoleto) > 0 Then
                                If Mid(strTipoBoleto, 1, 3) = "REE" Then
                                    bEsMaster = True
                                Else
                                    bEsMaster = False
                                End If
                            Else
                                If Mid(strIdentificador, 1, 3) = "REE" Then
                                    bEsMaster = True
                                Else
                                    bEsMaster = False
                                End If
                            End If

                            ' For REE documents with credit but no cash, the total is the cash of
                            ' zero plus columns 127-138, 140-151 and 153-164. For example, 2 + 0 +
                            ' 1 gives 3. Otherwise dblImpuestos, the sum of columns 60-71, 90-99
                            ' and 101-114, is added as well.
                            If bEsMaster Then
                                If dblTarCredito <> 0 And dblTarContado = 0 Then
                                    dblTotalBSP = dblTarContado + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                                Else
                                    dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                                End If
                            ElseIf InStr(1, strTipoBoleto, "A.D.M") > 0 Or _
                           (InStr(1, strIdentificador, "A.D.M") > 0 And Not bTotMasterPage) _
                            Or (InStr(1, strIdentificador, "A.D.M") > 0 And Len(strTipoBoleto) = 0) _
                            Or InStr(1, strTipoBoleto, "ADM") > 0 Or _
                     (InStr(1, strIdentificador, "ADM") > 0 And Not bTotMasterPage) _
                     Or (InStr(1, strIdentificador, "ADM") > 0 And Len(strTipoBoleto) = 0) Then
                                ' The ADM form matches either label, in dotted or undotted form.
                                ' The current section's label counts only outside a TOT block or
                                ' when the pending label is empty.
                                dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                            ElseIf InStr(1, strTipoBoleto, "A.C.M") > 0 Or _
                           (InStr(1, strIdentificador, "A.C.M") > 0 And Not bTotMasterPage) _
                            Or (InStr(1, strIdentificador, "A.C.M") > 0 And Len(strTipoBoleto) = 0) Or _
                            (InStr(1, strTipoBoleto, "ACM") > 0 Or (InStr(1, strIdentificador, "ACM") > 0 And Not bTotMasterPage) Or (InStr(1, strIdentificador, "ACM") > 0 And Len(strTipoBoleto) = 0)) Then
                                dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                            Else
                                ' In the default case, with cash 100, columns 60-71 at 18, columns
                                ' 101-114 at -3, and columns 127-138, 140-151 and 153-164 at 2, 0
                                ' and 1, the total is 100 + (18 - 3) + 3 = 118. When columns
                                ' 171-179 read as zero, the total stays 0 before the extra charge.
                                If dblTarCredito <> 0 And dblTarContado = 0 Then
                                    dblTotalBSP = dblTarContado + dblSumaContado + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                                Else
                                    If dblTotalBSP = 0 Then
                                        dblTotalBSP = 0
                                    Else
                                        dblTotalBSP = dblTarContado + (dblSumaContado + dblTotBspDoc) + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                                    End If
                                End If
                            End If

                            ' This extra charge includes one read at the top of the current pass.
                            ' A CP amount on the line that triggers this write is therefore added
                            ' to the previous document and then reset.
                            dblTotalBSP = dblTotalBSP + dblCargoExtra

                            ' Invariant culture keeps the decimal point a period in the SQL text.
                            ' By position, these fill conbsp_contado, conbsp_credito,
                            ' conbsp_impuestos, conbsp_pct_comision, conbsp_comision,
                            ' conbsp_iva_comision, conbsp_gto_anulacion and conbsp_neto.
                            strSQL = strSQL & dblTarContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblTarCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblAsigImpBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblAsigIvaBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblIvaCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblGtoAnul.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strSQL = strSQL & dblTotalBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                            ' The card text is stored only for credit sales above zero or CNJ
                            ' documents. Otherwise an empty string is written.
                            If dblTarCredito > 0 Or strTarjeta = "CONJUNTO" Then
                                strSQL = strSQL & "@tarjeta, "
                                cmdConc.Parameters.AddWithValue("@tarjeta", Trim(strTarjeta & ""))
                            Else
                                strSQL = strSQL & "'" & "" & "', "
                            End If

                            strSQL = strSQL & "@estatus, "
                            cmdConc.Parameters.AddWithValue("@estatus", Trim(strEstatus & ""))
                            strSQL = strSQL & "@domint, "
                            cmdConc.Parameters.AddWithValue("@domint", Trim(strDomInt & ""))
                            strSQL = strSQL & "@nota, "
                            cmdConc.Parameters.AddWithValue("@nota", Trim(strNota & ""))

                            ' These four zeros fill conbsp_pagina, conbsp_otro_uno,
                            ' conbsp_otro_dos and conbsp_otro_tres.
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & "0, "
                            strSQL = strSQL & "0)"

                            cmdConc.CommandText = strSQL

                            Try
                                ' The insert's scalar result is ignored. After success, the
                                ' accumulators and the extra charge are zeroed so the next
                                ' document starts clean. The other amounts are overwritten when
                                ' the next line is parsed.
                                cmdConc.ExecuteScalar()

                                dblImpuestos = 0
                                dblSumaContado = 0
                                dblSumaNetoCpn = 0
                                dblTotBspDoc = 0
                                dblCargoExtra = 0

                            Catch ex As Exception
                                cnAux.Close()
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Return False
                            End Try

                            ' bInicio is set True again a few lines below for this same line,
                            ' because that line starts the next document.
                            bInicio = False
                            strPagina = strCodigoAgentePago

                            ' Clearing the label lets the next section header store the outgoing
                            ' label for the following document.
                            If Len(strTipoBoleto) > 0 Then
                                strTipoBoleto = ""
                            End If
                        End If
                    End If

                    ' Any valid line without "CNJ" marks a document as pending, even a code line
                    ' with no ticket number in columns 12-21.
                    If InStr(1, strTextoAuxBSP, "CNJ") = 0 Then
                        bInicio = True
                        ' Only a numeric ticket number in columns 12-21 loads a new document. The
                        ' accumulators are zeroed here as well, so sums start fresh even when no
                        ' write ran before, such as for the first ticket.
                        If IsNumeric(Trim(Mid(strTextoAuxBSP, 12, 10))) Then
                            bIniMP = False
                            strTipoBoleto = strIdentificador
                            strTipoSaleDoc = strIdentificador

                            dblImpuestos = 0
                            dblSumaContado = 0
                            dblSumaNetoCpn = 0
                            dblTotBspDoc = 0

                            strNumBoleto = Trim(Mid(strTextoAuxBSP, 12, 10))
                            ' Column 27 set to "D" marks a domestic document; any other value
                            ' marks it international.
                            If Trim(Mid(strTextoAuxBSP, 27, 1)) = "D" Then
                                lngEsMasterPage = True
                                strDomInt = "DOMESTICO"
                            Else
                                lngEsMasterPage = True
                                strDomInt = "INTERNACIONAL"
                            End If
                            ' The coupon is the single digit in column 23. Option Strict Off lets
                            ' the trimmed text convert straight to Integer.
                            If IsNumeric(Trim(Mid(strTextoAuxBSP, 23, 1))) Then
                                intNumCupon = Trim(Mid(strTextoAuxBSP, 23, 1))
                            Else
                                intNumCupon = 0
                            End If
                            ' Columns 30-33 are kept as text and written to conbsp_cupon.
                            strFecha = Trim(Mid(strTextoAuxBSP, 30, 4))
                            ' When columns 36-42 are a date neither under the current culture nor
                            ' as day, month abbreviation and two-digit year, the current time is
                            ' stored as the issue date.
                            If IsDate(Mid(strTextoAuxBSP, 36, 7)) Then
                                dtFecha = CDate(Mid(strTextoAuxBSP, 36, 7))
                            ElseIf Not Date.TryParseExact(Mid(strTextoAuxBSP, 36, 7), "ddMMMyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtFecha) Then
                                dtFecha = Now
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 59, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 59, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Cash amount comes from columns 43-58, with its sign in column 59. A
                            ' non-numeric field yields 0.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 43, 16)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblTarContado = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 43, 16)), ",", "."), "-", "")) * -1
                                Else
                                    dblTarContado = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 43, 16)), ",", "."), "-", ""))
                                End If
                            Else
                                dblTarContado = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 89, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 89, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Credit amount comes from columns 80-88, with its sign in column 89.
                            ' A non-numeric field yields 0.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 80, 9)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblTarCredito = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 80, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblTarCredito = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 80, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblTarCredito = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 72, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 72, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 60-71 add to both dblImpuestos and dblSumaContado. Adding
                            ' zero on a non-numeric field keeps the earlier sums.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", "")) * -1
                                    dblSumaContado = dblSumaContado + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", "")) * -1
                                Else
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", ""))
                                    dblSumaContado = dblSumaContado + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 60, 12)), ",", "."), "-", ""))
                                End If
                            Else
                                dblImpuestos = dblImpuestos + 0
                                dblSumaContado = dblSumaContado + 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 100, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 100, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 90-99, signed by column 100, add to dblImpuestos and
                            ' dblSumaNetoCpn.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 90, 10)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 90, 10)), ",", "."), "-", "")) * -1
                                    dblSumaNetoCpn = dblSumaNetoCpn + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 90, 10)), ",", "."), "-", "")) * -1
                                Else
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 90, 10)), ",", "."), "-", ""))
                                    dblSumaNetoCpn = dblSumaNetoCpn + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 90, 10)), ",", "."), "-", ""))
                                End If
                            Else
                                dblImpuestos = dblImpuestos + 0
                                dblSumaNetoCpn = dblSumaNetoCpn + 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 115, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 115, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 101-114, signed by column 115, add to dblImpuestos and
                            ' dblTotBspDoc.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 101, 14)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 101, 14)), ",", "."), "-", "")) * -1
                                    dblTotBspDoc = dblTotBspDoc + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 101, 14)), ",", "."), "-", "")) * -1
                                Else
                                    dblImpuestos = dblImpuestos + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 101, 14)), ",", "."), "-", ""))
                                    dblTotBspDoc = dblTotBspDoc + CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 101, 14)), ",", "."), "-", ""))
                                End If
                            Else
                                dblImpuestos = dblImpuestos + 0
                                dblTotBspDoc = dblTotBspDoc + 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 126, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 126, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 121-125, signed by column 126, are written to
                            ' conbsp_pct_comision.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 121, 5)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblAsigImpBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 121, 5)), ",", "."), "-", "")) * -1
                                Else
                                    dblAsigImpBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 121, 5)), ",", "."), "-", ""))
                                End If
                            Else
                                dblAsigImpBSP = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 139, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 139, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 127-138, signed by column 139, are written to
                            ' conbsp_comision and are part of every total formula.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 127, 12)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblAsigIvaBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 127, 12)), ",", "."), "-", "")) * -1
                                Else
                                    dblAsigIvaBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 127, 12)), ",", "."), "-", ""))
                                End If
                            Else
                                dblAsigIvaBSP = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 165, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 165, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 153-164, signed by column 165, are written to
                            ' conbsp_iva_comision and are added to every total.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 153, 12)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblIvaCom = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 153, 12)), ",", "."), "-", "")) * -1
                                Else
                                    dblIvaCom = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 153, 12)), ",", "."), "-", ""))
                                End If
                            Else
                                dblIvaCom = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 152, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 152, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 140-151, signed by column 152, are written to
                            ' conbsp_gto_anulacion and are added to every total.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 140, 12)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblGtoAnul = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 140, 12)), ",", "."), "-", "")) * -1
                                Else
                                    dblGtoAnul = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 140, 12)), ",", "."), "-", ""))
                                End If
                            Else
                                dblGtoAnul = 0
                            End If

                            If Len(Trim(Mid(strTextoAuxBSP, 180, 1))) > 0 Then
                                If Asc(Trim(Mid(strTextoAuxBSP, 180, 1))) <> 45 Then
                                    bEsNegativo = False
                                Else
                                    bEsNegativo = True
                                End If
                            Else
                                bEsNegativo = False
                            End If

                            ' Columns 171-179, signed by column 180, seed dblTotalBSP. The default
                            ' total formula reads it only to test for zero.
                            If IsNumeric(Replace(Replace(Trim(Mid(strTextoAuxBSP, 171, 9)), ",", "."), "-", "")) Then
                                If bEsNegativo Then
                                    dblTotalBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 171, 9)), ",", "."), "-", "")) * -1
                                    dblTotImpBSP = CDbl(Replace(Replace(Trim(Mid(strTextoAuxBSP, 171, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblTotalBSP = CDbl(Replace(Trim(Mid(strTextoAuxBSP, 171, 9)), ",", "."))
                                    dblTotImpBSP = CDbl(Replace(Trim(Mid(strTextoAuxBSP, 171, 9)), ",", "."))
                                End If
                            Else
                                dblTotalBSP = 0
                                dblTotImpBSP = 0
                            End If

                            ' The card text is everything from column 181 to the end of the line.
                            ' "CANX" in columns 184-187 marks the document as cancelled.
                            strTarjeta = Trim(Mid(strTextoAuxBSP, 181))
                            If Trim(Mid(strTextoAuxBSP, 184, 4)) = "CANX" Then
                                strEstatus = "CANCELADO"
                            Else
                                strEstatus = "ACTIVO"
                            End If

                            ' The same trailing text becomes the note unless it contains "CC", in
                            ' which case the note is empty.
                            If InStr(1, Trim(Mid(strTextoAuxBSP, 181)), "CC") = 0 Then
                                strNota = Trim(Mid(strTextoAuxBSP, 181))
                            Else
                                strNota = ""
                            End If

                            ' The extra charge is cleared so only CP lines read after this ticket
                            ' line count toward its total.
                            dblCargoExtra = 0
                        End If
                    Else
                        'CNJ break down:

                        bInicio = True
                        ' A CNJ line starts a document with all amounts at zero and the card text
                        ' "CONJUNTO". Its date, domestic flag, status and note carry over from the
                        ' previous document, and strTipoSaleDoc and bIniMP are left unchanged.
                        strTipoBoleto = strIdentificador
                        strNumBoleto = Trim(Mid(strTextoAuxBSP, 12, 10))
                        If IsNumeric(Trim(Mid(strTextoAuxBSP, 23, 1))) Then
                            intNumCupon = Trim(Mid(strTextoAuxBSP, 23, 1))
                        Else
                            intNumCupon = 0
                        End If
                        strFecha = Trim(Mid(strTextoAuxBSP, 30, 4))

                        dblTarContado = 0
                        dblTarCredito = 0
                        dblImpuestos = 0
                        dblAsigImpBSP = 0
                        dblAsigIvaBSP = 0
                        dblIvaCom = 0
                        dblGtoAnul = 0
                        dblTotalBSP = 0
                        dblTotImpBSP = 0
                        strTarjeta = "CONJUNTO"
                    End If
                End If

                ' Dropping two characters after the carriage return assumes a CR LF line ending.
                strTextoBSP = Mid(strTextoBSP, InStr(1, strTextoBSP, vbCr) + 2)
            Else
                ' Ends the loop once no carriage return is left, so any text after the last one is
                ' left unparsed.
                bIniMatch = False
            End If
        End While

        'Aqui entran lso ultimos datos a pesar que string esta totalmente vacio.
        If Len(strNumBoleto) > 0 And IsNumeric(strNumBoleto) Then
            dblFolio = dblFolio + 1

            cmdConc.Parameters.Clear()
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
            strSQL = strSQL & "conbsp_pagina, "
            strSQL = strSQL & "conbsp_otro_uno, "
            strSQL = strSQL & "conbsp_otro_dos, "
            strSQL = strSQL & "conbsp_otro_tres) "
            strSQL = strSQL & "VALUES("
            strSQL = strSQL & dblIdConcil & ", "
            strSQL = strSQL & dblFolio & ", "
            strSQL = strSQL & "@tipo, "
            cmdConc.Parameters.AddWithValue("@tipo", Trim(Mid(strTipoSaleDoc, 1, 80) & ""))
            strSQL = strSQL & "@pagina, "
            cmdConc.Parameters.AddWithValue("@pagina", Trim(strPagina & ""))
            strSQL = strSQL & "@boleto, "
            cmdConc.Parameters.AddWithValue("@boleto", Trim(strNumBoleto & ""))
            strSQL = strSQL & intNumCupon & ", "
            strSQL = strSQL & "@fecha, "
            cmdConc.Parameters.AddWithValue("@fecha", strFecha & "")
            strSQL = strSQL & "'" & Format(dtFecha, "yyyyMMdd") & "', "

            ' strTipoSaleDoc holds the label chosen at the last write or the section at the last
            ' ticket line.
            If Mid(strTipoSaleDoc, 1, 3) = "REE" Then
                bEsMaster = True
            Else
                bEsMaster = False
            End If

            ' Same REE formula as in the loop. With credit but no cash, only columns 127-138,
            ' 140-151 and 153-164 make up the total.
            If bEsMaster Then
                If dblTarCredito <> 0 And dblTarContado = 0 Then
                    dblTotalBSP = dblTarContado + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                Else
                    dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                End If

            ElseIf InStr(1, strTipoSaleDoc, "A.D.M") > 0 Or _
    (InStr(1, strTipoSaleDoc, "A.D.M") > 0 And Not bTotMasterPage) _
    Or (InStr(1, strTipoSaleDoc, "A.D.M") > 0 And Len(strTipoSaleDoc) = 0) Then
                ' Here only the dotted forms "A.D.M" and "A.C.M" inside strTipoSaleDoc are tested.
                dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
            ElseIf InStr(1, strTipoSaleDoc, "A.C.M") > 0 Or _
    (InStr(1, strTipoSaleDoc, "A.C.M") > 0 And Not bTotMasterPage) _
    Or (InStr(1, strTipoSaleDoc, "A.C.M") > 0 And Len(strTipoSaleDoc) = 0) Then
                dblTotalBSP = dblTarContado + dblImpuestos + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
            Else
                ' Same default formula as in the loop, including the zero result when columns
                ' 171-179 read as zero.
                If dblTarCredito <> 0 And dblTarContado = 0 Then
                    dblTotalBSP = dblTarContado + dblSumaContado + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                Else
                    If dblTotalBSP = 0 Then
                        dblTotalBSP = 0
                    Else
                        dblTotalBSP = dblTarContado + (dblSumaContado + dblTotBspDoc) + (dblAsigIvaBSP + dblGtoAnul + dblIvaCom)
                    End If
                End If
            End If

            ' Any CP amount read after the last ticket line, and not yet cleared, is added here.
            dblTotalBSP = dblTotalBSP + dblCargoExtra

            ' Same positional order and invariant formatting as the inserts inside the loop.
            strSQL = strSQL & dblTarContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblTarCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblAsigImpBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblAsigIvaBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblIvaCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblGtoAnul.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strSQL = strSQL & dblTotalBSP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            ' As in the loop, card text is stored only for positive credit or CNJ documents.
            If dblTarCredito > 0 Or strTarjeta = "CONJUNTO" Then
                strSQL = strSQL & "@tarjeta, "
                cmdConc.Parameters.AddWithValue("@tarjeta", Trim(strTarjeta & ""))
            Else
                strSQL = strSQL & "'" & "" & "', "
            End If
            strSQL = strSQL & "@estatus, "
            cmdConc.Parameters.AddWithValue("@estatus", Trim(strEstatus & ""))
            strSQL = strSQL & "@domint, "
            cmdConc.Parameters.AddWithValue("@domint", Trim(strDomInt & ""))
            strSQL = strSQL & "@nota, "
            cmdConc.Parameters.AddWithValue("@nota", Trim(strNota & ""))

            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0, "
            strSQL = strSQL & "0) "

            cmdConc.CommandText = strSQL

            Try
                ' Same insert as inside the loop, with its scalar result ignored.
                cmdConc.ExecuteScalar()

                dblImpuestos = 0
                dblSumaContado = 0
                dblSumaNetoCpn = 0
                dblTotBspDoc = 0

            Catch ex As Exception
                ' Same failure path: close cnAux, show a message by intIdioma, return False, and
                ' leave the caller's transaction for the caller.
                cnAux.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Return False
            End Try

        End If

        ' Only the lookup connection is closed here. cnObj and myTrans stay open for the caller to
        ' commit or roll back.
        cnAux.Close()
        Return True
    End Function

End Module

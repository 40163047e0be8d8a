' Imports a BSP billing report supplied as a PDF into the reconciliation table
' tsr_conciliacion_bsp, under one reconciliation id. InfoPDFNetSAL extracts the PDF's text with
' PDFBox and checks the IATA code and the period. It then walks the text one
' carriage-return-terminated line at a time, reading fields from fixed character columns. Each
' ticket line is parsed into local variables that act as a one-row buffer, and that row is
' inserted only when the next ticket line arrives or, for the last one, after the loop, so the
' section header in force when a row was read is carried along with it. Code lookups run on a
' separate connection from DbConn, while inserts run on the caller's connection and transaction,
' which the function neither commits nor rolls back.
Option Strict Off
Option Explicit On

Imports System.IO.Path
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Color
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports org.pdfbox.pdmodel
Imports org.pdfbox.util
Imports System.Reflection.Emit
Imports iTextSharp
Imports iTextSharp.text
Partial Module modTalviVo

    ''' <summary>
    ''' Returns True once the whole text is processed. Returns False when the IATA or period check
    ''' fails. Exit Function leaves while the result is still False, so a lookup or insert that
    ''' throws also yields False. strArchBSP is the PDF path, and dblIdConcil becomes concil_id of
    ''' every inserted row. cnObj and myTrans must already be open and active, because every insert
    ''' is enlisted in them.
    ''' </summary>
    Public Function InfoPDFNetSAL(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction) As Boolean

        Dim SQLstr As String
        Dim cnRead As SqlClient.SqlConnection
        Dim objCommand As SqlClient.SqlCommand
        Dim objCommand01 As SqlClient.SqlCommand
        Dim lecBsp As String
        Dim strLinea As String
        Dim dblLen As Double
        Dim vSql As String
        Dim dblImpPDF As Double
        Dim dblReeBsp As Double
        Dim dblAdmBsp As Double
        Dim dblAcmBsp As Double
        Dim dblRFBsp As Double
        Dim dblIvaBsp As Double
        Dim dblGAnulBsp As Double
        Dim dblComisBsp As Double
        Dim dblNetoBsp As Double
        Dim bLineaTot As Boolean
        Dim bLineaVal As Boolean
        Dim bReImporte As Boolean
        Dim bRePreFijo As Boolean
        Dim bRePreVal As Boolean
        Dim taxnoT1 As Double
        Dim taxnoT2 As Double
        Dim taxnoZ As Double
        Dim taxnoQ As Double
        Dim taxnoT3 As Double
        Dim intQuedan As Double
        Dim dblTotImporte As Double
        Dim dblTotReeBsp As Double
        Dim dblTotAdmBsp As Double
        Dim dblTotAcmBsp As Double
        Dim dblTotRFBsp As Double
        Dim dblTotIvaBsp As Double
        Dim dblTotGAnulBsp As Double
        Dim dblTotComisBsp As Double
        Dim dblTotNetoBsp As Double
        Dim intNumConj As Double
        Dim dblComisBspIva As Double
        Dim sTinfo As String
        Dim TFlag As Boolean
        Dim bTFlag As Boolean
        Dim iCodVal As Integer
        Dim sCodBspVal As String
        Dim bConjunto As Boolean
        Dim iCupon As Integer
        Dim sTkt As String
        Dim dFechaEmis As Date
        Dim dCont As Double
        Dim sPlusCode As String
        Dim sNombreAg As String
        Dim sTipoBspLin As String
        Dim sTipoBsp As String
        Dim sPlusCodeActual As String
        Dim sPlusCodeAnt As String
        Dim bArchOk As Boolean
        Dim sComisBsp As String
        Dim iTNumCupon As Integer
        Dim bNeto As Boolean
        Dim dblTmpImpPdf As Double
        Dim dblTmpImporte As Double
        Dim sEstatus As String
        Dim sComisBspIva As String
        ' The PDF is loaded before the Try, and the Finally closes it even when text extraction
        ' throws. The document is therefore released before any validation or database work
        ' begins.
        Dim pdfDoc As PDDocument = PDDocument.load(strArchBSP)
        Dim stripper As New PDFTextStripper
        bArchOk = False
        Try
            ' lecBsp holds the whole extracted text and is consumed from the front, one line per
            ' iteration, until no carriage return remains.
            lecBsp = stripper.getText(pdfDoc)
        Finally
            pdfDoc.close()
        End Try
        ' The checks run only when some text was extracted. With empty text both checks are
        ' skipped, the loop ends at once, nothing is inserted and the function returns True.
        If Len(lecBsp) > 0 Then
            If bIATAFree = False Then
                ' The IATA code passes when it occurs anywhere inside the CI setting stored under
                ' the ANT application and the strLlave section. This is a substring test, not an
                ' exact match, and bIATAFree bypasses it entirely.
                If InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And bIATAFree = False Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", vbCritical, "IATA NO VALIDA")
                    Return False
                End If
            End If
            ' Both the start date and the end date must lie inside the module-level range
            ' fechaActIni to fechaActFin, inclusive at both ends. One date outside the range
            ' rejects the whole file before anything is written.
            If Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) Or Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", vbCritical, "PERIODO NO VALIDO")
                Return False
            End If
        End If
        ' cnSql serves only the code lookups below, so those reads do not run inside myTrans.
        ' objCommand writes through the caller's connection and transaction instead.
        Dim cnSql As SqlClient.SqlConnection = DbConn()
        objCommand = New SqlClient.SqlCommand
        objCommand.Connection = cnObj
        objCommand.Transaction = myTrans
        objCommand01 = New SqlClient.SqlCommand
        objCommand01.Connection = cnSql
        ' Every inserted row carries DOMESTICO in conbsp_domint.
        sNombreAg = "DOMESTICO"
        dblLen = Len(lecBsp)
        ' dCont numbers the inserted rows from 1 and is written as conbsp_id, so the ids are
        ' consecutive within one import.
        dCont = 0
        Dim bPagina As Boolean = True
        Dim bBoleto As Boolean = False
        ' When bConjunto is True, a ticket row sits in the buffer variables and has not yet been
        ' inserted.
        bConjunto = False
        While bPagina
            strLinea = lecBsp
            ' Only text followed by a carriage return counts as a line. Any text after the last
            ' vbCr is never parsed, and reaching it ends the loop.
            If InStr(1, strLinea, vbCr) > 0 Then
                strLinea = Mid(strLinea, 1, InStr(1, strLinea, vbCr) - 1)
                ' bLineaTot marks a line whose first three characters are TOT. It is reset when
                ' the next ticket row is buffered.
                If Trim(Mid(strLinea, 1, 3)) = "TOT" Then
                    bLineaTot = True
                End If
                ' A line counts as a ticket line when columns 2-5 hold a code found in
                ' tsr_codigo_bsp, with the code 000 excluded.
                SQLstr = "SELECT COUNT(*) AS cuantos "
                SQLstr = SQLstr & "FROM "
                SQLstr = SQLstr & "tsr_codigo_bsp "
                SQLstr = SQLstr & "WHERE "
                SQLstr = SQLstr & "codbsp_codigo = @codigo AND "
                SQLstr = SQLstr & "codbsp_codigo <> '000'"
                Dim rsAplica As Integer
                objCommand01.CommandText = SQLstr
                objCommand01.Parameters.Clear()
                objCommand01.Parameters.AddWithValue("@codigo", Trim(Mid(strLinea, 2, 4) & ""))
                rsAplica = 0
                Try
                    rsAplica = objCommand01.ExecuteScalar
                    ' A second case also counts as a ticket line: columns 2-5 are blank and
                    ' columns 6-15 hold exactly ten numeric characters, for example a ten-digit
                    ' ticket number with no code in front of it.
                    If rsAplica > 0 Or (Len(Trim(Mid(strLinea, 2, 4))) = 0 And rsAplica = 0 And IsNumeric(Mid(strLinea, 6, 10)) And Len(Trim(Mid(strLinea, 6, 10))) = 10) Then
                        sTkt = Trim(Mid(strLinea, 2, 4))
                        ' While a row is buffered, sPlusCode keeps that row's code. The code of
                        ' the new line in sTkt is copied into it only after the buffered row is
                        ' flushed below.
                        If Not bConjunto Then
                            sPlusCode = sTkt
                        End If
                        bBoleto = True
                    Else
                        bBoleto = False
                    End If

                Catch exc As Exception
                    cnSql.Close()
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
                ' Columns 8-10 identify section header lines, and each header becomes the current
                ' section type in sTipoBsp. That type later decides the stored type text and the
                ' sign of the amounts.
                Select Case Trim(Mid(strLinea, 8, 3))
                    Case "E-T", "REE", "ADM", "ACM", "VIR"
                        ' Before sTipoBsp is replaced, the old value is kept in sTipoBspLin. A row
                        ' buffered under the previous header is then still inserted with the type
                        ' it was read under.
                        If sTipoBspLin <> sTipoBsp Then
                            sTipoBspLin = sTipoBsp
                        End If
                        ' For E-T, REE, ADM, ACM and VIR headers the type text starts at column 8.
                        ' For OPT and TRA the whole trimmed line is used.
                        sTipoBsp = Trim(Mid(strLinea, 8))
                    Case "OPT"
                        If sTipoBspLin <> sTipoBsp Then
                            sTipoBspLin = sTipoBsp
                        End If
                        sTipoBsp = Trim(Mid(strLinea, 1))
                    Case "TRA"
                        If sTipoBspLin <> sTipoBsp Then
                            sTipoBspLin = sTipoBsp
                        End If
                        sTipoBsp = Trim(Mid(strLinea, 1))
                    Case Else
                        ' Any other line that mentions REFUNDS sets the section to the fixed text
                        ' AUTO REFUNDS GDS. That text contains REFUND, so rows read under it are
                        ' later treated as refunds.
                        If InStr(1, strLinea, "REFUNDS") > 0 Then
                            If sTipoBspLin <> sTipoBsp Then
                                sTipoBspLin = sTipoBsp
                            End If
                            sTipoBsp = "AUTO REFUNDS GDS"
                        End If
                End Select

                ' bTFlag goes up on any line containing TOT and down on any line containing END.
                ' While it is up, an ACM type in sTipoBsp alone no longer negates a flushed row,
                ' unless sTipoBspLin is empty.
                If InStr(1, strLinea, "TOT") > 0 Then
                    bTFlag = True
                End If
                If InStr(1, strLinea, "END ") > 0 Then
                    bTFlag = False
                End If

                If bBoleto Then
                    If bConjunto Then
                        ' The buffered row is flushed only when the new ticket line has a numeric
                        ' ticket number in columns 6-15 and the buffered ticket number is
                        ' non-empty and numeric. Otherwise the buffer is simply overwritten below.
                        If Len(sCodBspVal) > 0 And IsNumeric(sCodBspVal) And IsNumeric(Trim(Mid(strLinea, 6, 10))) Then

                            dCont = dCont + 1
                            ' Values are matched to columns by position: contado gets dblImpPDF,
                            ' credito dblReeBsp, impuestos dblAcmBsp, pct_comision dblIvaBsp,
                            ' comision dblAdmBsp, iva_comision dblRFBsp, gto_anulacion
                            ' dblComisBsp, otro_uno to otro_tres zero, and neto dblNetoBsp.
                            ' Reordering either list shifts every amount into a different column.
                            SQLstr = "INSERT INTO tsr_conciliacion_bsp("
                            ' The same command object is reused for every insert, so its
                            ' parameters must be cleared first or names such as @tipo would
                            ' already be defined.
                            objCommand.Parameters.Clear()
                            SQLstr = SQLstr & "concil_id, "
                            SQLstr = SQLstr & "conbsp_id, "
                            SQLstr = SQLstr & "conbsp_tipo_boleto, "
                            SQLstr = SQLstr & "conbsp_codigo, "
                            SQLstr = SQLstr & "conbsp_boleto, "
                            SQLstr = SQLstr & "conbsp_digito, "
                            SQLstr = SQLstr & "conbsp_cupon, "
                            SQLstr = SQLstr & "conbsp_fecha_emision, "
                            SQLstr = SQLstr & "conbsp_contado, "
                            SQLstr = SQLstr & "conbsp_credito, "
                            SQLstr = SQLstr & "conbsp_impuestos, "
                            SQLstr = SQLstr & "conbsp_pct_comision, "
                            SQLstr = SQLstr & "conbsp_comision, "
                            SQLstr = SQLstr & "conbsp_iva_comision, "
                            SQLstr = SQLstr & "conbsp_gto_anulacion, "
                            SQLstr = SQLstr & "conbsp_otro_uno, "
                            SQLstr = SQLstr & "conbsp_otro_dos, "
                            SQLstr = SQLstr & "conbsp_otro_tres, "
                            SQLstr = SQLstr & "conbsp_neto, "
                            SQLstr = SQLstr & "conbsp_tarjeta, "
                            SQLstr = SQLstr & "conbsp_estatus, "
                            SQLstr = SQLstr & "conbsp_domint, "
                            SQLstr = SQLstr & "conbsp_observaciones, "
                            SQLstr = SQLstr & "conbsp_pagina) "
                            SQLstr = SQLstr & "VALUES("
                            SQLstr = SQLstr & dblIdConcil & ", "
                            SQLstr = SQLstr & dCont & ", "
                            ' The section type kept with the buffered row takes priority over the
                            ' current one. sPlusCodeAnt records which type was used, so the flush
                            ' after the loop can reuse it.
                            If Len(sTipoBspLin) > 0 Then
                                sPlusCodeAnt = sTipoBspLin
                                SQLstr = SQLstr & "@tipo, "
                                ' At most the first 80 characters of the type text are stored.
                                objCommand.Parameters.AddWithValue("@tipo", Trim(Mid(sTipoBspLin, 1, 80) & ""))
                            Else
                                sPlusCodeAnt = sTipoBsp
                                SQLstr = SQLstr & "@tipo, "
                                objCommand.Parameters.AddWithValue("@tipo", Trim(Mid(sTipoBsp, 1, 80) & ""))
                            End If
                            SQLstr = SQLstr & "@codigo, "
                            objCommand.Parameters.AddWithValue("@codigo", Trim(sPlusCode & ""))
                            SQLstr = SQLstr & "@boleto, "
                            objCommand.Parameters.AddWithValue("@boleto", Trim(sCodBspVal & ""))
                            ' The coupon digit from column 17 goes straight into conbsp_digito.
                            ' The four characters from columns 19-22 go into conbsp_cupon.
                            SQLstr = SQLstr & iTNumCupon & ", "
                            SQLstr = SQLstr & "@cupon, "
                            objCommand.Parameters.AddWithValue("@cupon", sComisBsp & "")
                            ' The issue date is embedded as a yyyyMMdd text literal, which does
                            ' not depend on regional date settings.
                            SQLstr = SQLstr & "'" & Format(dFechaEmis, "yyyyMMdd") & "', "

                            ' A row is a refund when its effective type starts with REE or
                            ' contains REFUND anywhere.
                            If Len(sTipoBspLin) > 0 Then
                                If Mid(sTipoBspLin, 1, 3) = "REE" Or InStr(1, sTipoBspLin, "REFUND") > 0 Then
                                    bReImporte = True
                                Else
                                    bReImporte = False
                                End If
                            Else
                                If Mid(sTipoBsp, 1, 3) = "REE" Or InStr(1, sTipoBsp, "REFUND") > 0 Then
                                    bReImporte = True
                                Else
                                    bReImporte = False
                                End If
                            End If

                            ' Refund and ACM rows have six amounts negated; the values placed in
                            ' pct_comision and gto_anulacion keep their sign. An amount read as
                            ' 100.00 in an REE section is stored as -100. One printed with a
                            ' trailing minus, already -100, is stored as +100.
                            If bReImporte Then
                                dblImpPDF = dblImpPDF * -1
                                dblReeBsp = dblReeBsp * -1
                                dblAcmBsp = dblAcmBsp * -1
                                dblAdmBsp = dblAdmBsp * -1
                                dblRFBsp = dblRFBsp * -1
                                dblNetoBsp = dblNetoBsp * -1
                            ElseIf (InStr(1, sTipoBspLin, "A.C.M") > 0 Or (InStr(1, sTipoBsp, "A.C.M") > 0 And bTFlag = False) Or (InStr(1, sTipoBsp, "A.C.M") > 0 And Len(sTipoBspLin) = 0) Or (InStr(1, sTipoBspLin, "ACM") > 0 Or (InStr(1, sTipoBsp, "ACM") > 0 And bTFlag = False) Or (InStr(1, sTipoBsp, "ACM") > 0 And Len(sTipoBspLin) = 0))) Then
                                dblImpPDF = dblImpPDF * -1
                                dblReeBsp = dblReeBsp * -1
                                dblAcmBsp = dblAcmBsp * -1
                                dblAdmBsp = dblAdmBsp * -1
                                dblRFBsp = dblRFBsp * -1
                                dblNetoBsp = dblNetoBsp * -1
                            End If
                            ' InvariantCulture keeps a period as the decimal separator in the SQL
                            ' text, whatever the machine's regional settings.
                            SQLstr = SQLstr & dblImpPDF.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & dblReeBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & dblAcmBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & dblIvaBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & dblAdmBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & dblRFBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                            SQLstr = SQLstr & dblComisBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            SQLstr = SQLstr & "0, "
                            SQLstr = SQLstr & "0, "
                            SQLstr = SQLstr & "0, "
                            SQLstr = SQLstr & dblNetoBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' The card and info text is stored only for conjunction rows, or for
                            ' rows whose dblReeBsp is positive after the sign change. A refund row
                            ' read with 50 becomes -50 and gets an empty conbsp_tarjeta.
                            If dblReeBsp > 0 Or sTinfo = "CONJUNTO" Then
                                SQLstr = SQLstr & "@tarjeta, "
                                objCommand.Parameters.AddWithValue("@tarjeta", Trim(sTinfo & ""))
                            Else
                                SQLstr = SQLstr & "'', "
                            End If
                            ' sEstatus is CANCELADO or ACTIVO for a parsed ticket line.
                            ' Conjunction lines do not set it, so they carry the status left by
                            ' the previous parsed line.
                            SQLstr = SQLstr & "'" & Trim(sEstatus & "") & "', "
                            SQLstr = SQLstr & "'" & Trim(sNombreAg & "") & "', "
                            SQLstr = SQLstr & "@observaciones, "
                            objCommand.Parameters.AddWithValue("@observaciones", Trim(sComisBspIva & ""))
                            ' conbsp_pagina is always written as 0.
                            SQLstr = SQLstr & "0)"

                            objCommand.CommandText = SQLstr
                            Try
                                ' ExecuteScalar only runs the insert here; its return value is
                                ' ignored.
                                objCommand.ExecuteScalar()
                                ' dblAcmBsp is reset after each successful insert.
                                dblAcmBsp = 0
                            Catch exc As Exception
                                cnSql.Close()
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

                            ' After the flush the buffer counts as empty. The current line's code
                            ' becomes the code for the row about to be buffered, and the kept
                            ' section type is cleared so the next row records its own.
                            bConjunto = False
                            sPlusCode = sTkt
                            If Len(sTipoBspLin) > 0 Then
                                sTipoBspLin = ""
                            End If
                        End If

                    End If
                    ' Ticket lines without CNJ are parsed field by field into the buffer. Lines
                    ' that contain CNJ are buffered by the Else branch as conjunction rows with
                    ' all amounts zero.
                    If InStr(1, strLinea, "CNJ") = 0 Then
                        bConjunto = True
                        If IsNumeric(Trim(Mid(strLinea, 6, 10))) Then
                            bLineaTot = False
                            ' The section type is captured now because a header line read before
                            ' the next ticket line can change sTipoBsp before this row is flushed.
                            sTipoBspLin = sTipoBsp

                            sPlusCodeAnt = sTipoBsp

                            dblAcmBsp = 0

                            ' Columns 6-15 hold the ticket number. Column 17 holds the coupon
                            ' digit, or 0 when it is not a digit, and columns 19-22 hold the text
                            ' later stored in conbsp_cupon.
                            sCodBspVal = Trim(Mid(strLinea, 6, 10))


                            If IsNumeric(Trim(Mid(strLinea, 17, 1))) Then
                                iTNumCupon = Trim(Mid(strLinea, 17, 1))
                            Else
                                iTNumCupon = 0
                            End If
                            sComisBsp = Trim(Mid(strLinea, 19, 4))


                            ' Columns 24-31 must be accepted by IsDate under the current culture.
                            ' Otherwise the time of the import is used as the issue date.
                            If IsDate(Mid(strLinea, 24, 8)) Then
                                dFechaEmis = Mid(strLinea, 24, 8)
                            Else
                                dFechaEmis = Now()
                            End If

                            ' Each amount field is followed by a one-character sign column.
                            ' Character code 45, the minus sign, marks the amount as negative; a
                            ' blank or any other character leaves it positive.
                            If Len(Trim(Mid(strLinea, 42, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 42, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Commas are turned into periods and minus signs removed before the
                            ' implicit conversion, and non-numeric text gives 0. For example,
                            ' '125,50' in columns 32-41 with '-' in column 42 becomes the text
                            ' 125.50 and is then negated.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblImpPDF = Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "") * -1
                                Else
                                    dblImpPDF = Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")
                                End If
                            Else
                                dblImpPDF = 0
                            End If

                            If Len(Trim(Mid(strLinea, 52, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 52, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 43-51, with the sign in column 52, feed dblReeBsp, which is
                            ' stored as conbsp_credito.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblReeBsp = Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "") * -1
                                Else
                                    dblReeBsp = Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")
                                End If
                            Else
                                dblReeBsp = 0
                            End If


                            If Len(Trim(Mid(strLinea, 62, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 62, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 53-61, with the sign in column 62, feed dblAcmBsp, which is
                            ' stored as conbsp_impuestos.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblAcmBsp = Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "") * -1
                                Else
                                    dblAcmBsp = Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")
                                End If
                            Else
                                dblAcmBsp = 0
                            End If


                            If Len(Trim(Mid(strLinea, 102, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 102, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            If Len(Trim(Mid(strLinea, 69, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 69, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 63-68, with the sign in column 69, feed dblIvaBsp. It is
                            ' stored as conbsp_pct_comision and is not negated later for refund or
                            ' ACM rows.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblIvaBsp = Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "") * -1
                                Else
                                    dblIvaBsp = Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")
                                End If
                            Else
                                dblIvaBsp = 0
                            End If

                            If Len(Trim(Mid(strLinea, 78, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 78, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 70-77, with the sign in column 78, feed dblAdmBsp, which is
                            ' stored as conbsp_comision.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblAdmBsp = Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "") * -1
                                Else
                                    dblAdmBsp = Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")
                                End If
                            Else
                                dblAdmBsp = 0
                            End If

                            If Len(Trim(Mid(strLinea, 95, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 95, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 79-94, with the sign in column 95, feed dblRFBsp, which is
                            ' stored as conbsp_iva_comision.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblRFBsp = Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", "") * -1
                                Else
                                    dblRFBsp = Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", "")
                                End If
                            Else
                                dblRFBsp = 0
                            End If

                            If Len(Trim(Mid(strLinea, 112, 1))) > 0 Then
                                If Asc(Trim(Mid(strLinea, 112, 1))) = 45 Then
                                    bNeto = True
                                Else
                                    bNeto = False
                                End If
                            Else
                                bNeto = False
                            End If

                            ' Columns 103-111, with the sign in column 112, feed the net amount.
                            ' The same value is also copied to dblTmpImpPdf.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) Then
                                If bNeto Then
                                    dblNetoBsp = Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "") * -1
                                    dblTmpImpPdf = dblNetoBsp
                                Else
                                    dblNetoBsp = Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")
                                    dblTmpImpPdf = dblNetoBsp
                                End If
                            Else
                                dblNetoBsp = 0
                                dblTmpImpPdf = dblNetoBsp
                            End If

                            ' Everything from column 113 is a free-text tail. It is kept as card
                            ' info, checked for CANCEL to set the status, and stored as
                            ' observations unless it contains CC.
                            sTinfo = Trim(Mid(strLinea, 113))
                            If Trim(Mid(strLinea, 113, 6)) = "CANCEL" Then
                                sEstatus = "CANCELADO"
                            Else
                                sEstatus = "ACTIVO"
                            End If

                            If InStr(1, Trim(Mid(strLinea, 113)), "CC") = 0 Then
                                sComisBspIva = Trim(Mid(strLinea, 113))
                            Else
                                sComisBspIva = ""
                            End If

                        End If
                    Else
                        ' A CNJ line still buffers a row with its ticket number, coupon digit and
                        ' columns 19-22. Every amount is zero and the card text is CONJUNTO, which
                        ' forces that text into conbsp_tarjeta when the row is inserted.
                        bConjunto = True
                        sTipoBspLin = sTipoBsp
                        sCodBspVal = Trim(Mid(strLinea, 6, 10))

                        If IsNumeric(Trim(Mid(strLinea, 17, 1))) Then
                            iTNumCupon = Trim(Mid(strLinea, 17, 1))
                        Else
                            iTNumCupon = 0
                        End If
                        sComisBsp = Trim(Mid(strLinea, 19, 4))
                        dblImpPDF = 0
                        dblReeBsp = 0
                        dblAcmBsp = 0
                        dblIvaBsp = 0
                        dblAdmBsp = 0
                        dblRFBsp = 0
                        dblComisBsp = 0
                        dblNetoBsp = 0
                        dblTmpImpPdf = 0
                        sTinfo = "CONJUNTO"
                    End If
                End If
                ' This skips the carriage return plus one more character, the line feed expected
                ' after it, so the next iteration starts at the following line.
                lecBsp = Mid(lecBsp, InStr(1, lecBsp, vbCr) + 2)
            Else
                bPagina = False
            End If
        End While
        ' The last buffered row has no later ticket line to trigger its insert, so it is flushed
        ' here with the same column layout as inside the loop.
        If Len(sCodBspVal) > 0 And IsNumeric(sCodBspVal) Then

            dCont = dCont + 1
            SQLstr = "INSERT INTO tsr_conciliacion_bsp("
            objCommand.Parameters.Clear()
            SQLstr = SQLstr & "concil_id, "
            SQLstr = SQLstr & "conbsp_id, "
            SQLstr = SQLstr & "conbsp_tipo_boleto, "
            SQLstr = SQLstr & "conbsp_codigo, "
            SQLstr = SQLstr & "conbsp_boleto, "
            SQLstr = SQLstr & "conbsp_digito, "
            SQLstr = SQLstr & "conbsp_cupon, "
            SQLstr = SQLstr & "conbsp_fecha_emision, "
            SQLstr = SQLstr & "conbsp_contado, "
            SQLstr = SQLstr & "conbsp_credito, "
            SQLstr = SQLstr & "conbsp_impuestos, "
            SQLstr = SQLstr & "conbsp_pct_comision, "
            SQLstr = SQLstr & "conbsp_comision, "
            SQLstr = SQLstr & "conbsp_iva_comision, "
            SQLstr = SQLstr & "conbsp_gto_anulacion, "
            SQLstr = SQLstr & "conbsp_otro_uno, "
            SQLstr = SQLstr & "conbsp_otro_dos, "
            SQLstr = SQLstr & "conbsp_otro_tres, "
            SQLstr = SQLstr & "conbsp_neto, "
            SQLstr = SQLstr & "conbsp_tarjeta, "
            SQLstr = SQLstr & "conbsp_estatus, "
            SQLstr = SQLstr & "conbsp_domint, "
            SQLstr = SQLstr & "conbsp_observaciones, "
            SQLstr = SQLstr & "conbsp_pagina) "
            SQLstr = SQLstr & "VALUES("
            SQLstr = SQLstr & dblIdConcil & ", "
            SQLstr = SQLstr & dCont & ", "
            SQLstr = SQLstr & "@tipo, "
            ' The type comes from sPlusCodeAnt, the type last set when a row was flushed or
            ' parsed. A trailing CNJ row does not update it, so such a row takes the type of the
            ' row before it.
            objCommand.Parameters.AddWithValue("@tipo", Trim(Mid(sPlusCodeAnt, 1, 80) & ""))
            SQLstr = SQLstr & "@codigo, "
            objCommand.Parameters.AddWithValue("@codigo", Trim(sPlusCode & ""))
            SQLstr = SQLstr & "@boleto, "
            objCommand.Parameters.AddWithValue("@boleto", Trim(sCodBspVal & ""))
            SQLstr = SQLstr & iTNumCupon & ", "
            SQLstr = SQLstr & "@cupon, "
            objCommand.Parameters.AddWithValue("@cupon", sComisBsp & "")
            SQLstr = SQLstr & "'" & Format(dFechaEmis, "yyyyMMdd") & "', "

            If Len(sPlusCodeAnt) > 0 Then
                If Mid(sPlusCodeAnt, 1, 3) = "REE" Or InStr(1, sPlusCodeAnt, "REFUND") > 0 Then
                    bReImporte = True
                Else
                    bReImporte = False
                End If
            Else
                If Mid(sPlusCodeAnt, 1, 3) = "REE" Or InStr(1, sPlusCodeAnt, "REFUND") > 0 Then
                    bReImporte = True
                Else
                    bReImporte = False
                End If
            End If

            ' Here only sPlusCodeAnt decides the sign change. The TOT...END condition applied
            ' inside the loop is not used.
            If bReImporte Then
                dblImpPDF = dblImpPDF * -1
                dblReeBsp = dblReeBsp * -1
                dblAcmBsp = dblAcmBsp * -1
                dblAdmBsp = dblAdmBsp * -1
                dblRFBsp = dblRFBsp * -1
                dblNetoBsp = dblNetoBsp * -1
            Else
                If InStr(1, sPlusCodeAnt, "A.C.M") > 0 Or InStr(1, sPlusCodeAnt, "ACM") > 0 Then
                    dblImpPDF = dblImpPDF * -1
                    dblReeBsp = dblReeBsp * -1
                    dblAcmBsp = dblAcmBsp * -1
                    dblAdmBsp = dblAdmBsp * -1
                    dblRFBsp = dblRFBsp * -1
                    dblNetoBsp = dblNetoBsp * -1
                End If
            End If
            SQLstr = SQLstr & dblImpPDF.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & dblReeBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & dblAcmBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & dblIvaBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & dblAdmBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & dblRFBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            SQLstr = SQLstr & dblComisBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQLstr = SQLstr & "0, "
            SQLstr = SQLstr & "0, "
            SQLstr = SQLstr & "0, "
            SQLstr = SQLstr & dblNetoBsp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            ' The same card rule as inside the loop applies: the text is kept only for conjunction
            ' rows or when dblReeBsp is still positive after the sign change.
            If dblReeBsp > 0 Or sTinfo = "CONJUNTO" Then
                SQLstr = SQLstr & "@tarjeta, "
                objCommand.Parameters.AddWithValue("@tarjeta", Trim(sTinfo & ""))
            Else
                SQLstr = SQLstr & "'', "
            End If
            SQLstr = SQLstr & "'" & Trim(sEstatus & "") & "', "
            SQLstr = SQLstr & "'" & Trim(sNombreAg & "") & "', "
            SQLstr = SQLstr & "@observaciones, "
            objCommand.Parameters.AddWithValue("@observaciones", Trim(sComisBspIva & ""))
            SQLstr = SQLstr & "0)"

            objCommand.CommandText = SQLstr
            Try
                objCommand.ExecuteScalar()
                dblAcmBsp = 0
                dblTmpImporte = 0
            Catch exc As Exception
                ' The handling matches the loop's: the lookup connection closes, the message
                ' follows intIdioma, and the function returns False with earlier rows still in the
                ' caller's transaction.
                cnSql.Close()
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
        End If
        ' Only the lookup connection is closed here. cnObj and myTrans stay open for the caller to
        ' finish.
        cnSql.Close()

        ' True signals that the text was fully processed; the function does not check how many
        ' rows were inserted.
        Return True
    End Function

End Module

' Loads the text of a PDF statement into the tsr_conciliacion_bsp table and reports whether the
' load finished. InfoPDFNetBOL extracts the text with PDFBox and checks the IATA code against a
' stored setting and both period dates against fechaActIni and fechaActFin. It then walks the text
' one carriage-return line at a time, reading fixed columns for the ticket, coupon, date, amounts
' and their signs. Header lines set a section label that decides the row type and the sign of its
' amounts, and a currency code in columns 10 to 12 turns reading on or off. Each ticket's values
' wait in local variables and are written when the next ticket line arrives, with one last write
' after the loop. Inserts use the caller's connection and transaction, while code lookups use a
' second connection from DbConn.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient

Partial Module modTalviVo


    ''' <summary>
    ''' Returns False after a message box when the IATA or period check fails or a query throws, and
    ''' True otherwise. dblIdConcil becomes concil_id on every row written. Only blocks in strMoneda
    ''' are loaded, and strMoneda must also appear in strMonedas. This function never commits or
    ''' rolls back myTrans.
    ''' </summary>
    Public Function InfoPDFNetBOL(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction, ByVal strMoneda As String, ByVal strMonedas As String) As Boolean

        ' Runs every insert on cnObj inside myTrans.
        Dim cmdNetBOLC As SqlCommand
        ' Separate connection used only for the code lookups through cmdTmp. It is closed on every
        ' error exit and at the end.
        Dim cnNetBOLC As SqlConnection
        Dim strsSQL As String
        ' Set by a line containing "TOT." and cleared by one containing "END ". It is read only in
        ' the A.C.M/ACM sign test of the in-loop write.
        Dim blnTodobien As Boolean
        Dim blnTOT As Boolean

        ' Must be True before a buffered ticket can be written. Both ticket branches set it, and
        ' it is cleared right after each in-loop write.
        Dim bCNJ As Boolean

        Dim intCuenta As Integer

        ' Opens the PDF while the variables are declared, outside any Try, so a file that cannot
        ' be loaded throws to the caller before any check runs.
        Dim doc As org.pdfbox.pdmodel.PDDocument = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        ' Stays as last set until a line names another currency, so blocks of lines inherit the
        ' currency of the line that opened them.
        Dim blnBSP_BOB As Boolean

        Dim stripper As New org.pdfbox.util.PDFTextStripper
        Dim sText As String
        Dim sAuxText As String
        Dim intAuxLen As Double
        ' Row counter that becomes conbsp_id, so rows of one run are numbered 1, 2, 3 and so on
        ' under the same concil_id.
        Dim intAuxRec As Double

        Dim blnCiclo As Boolean

        Dim blnCNJ As Boolean

        Dim dblAuxContado As Double
        Dim dblAuxCredito As Double
        Dim dblAuxImpuestos As Double
        Dim dblAuxPct_Comision As Double
        Dim dblAuxComision As Double
        Dim dblAuxIva As Double
        Dim dblAuxCancel As Double
        Dim dblAuxNeto As Double

        Dim dblAuxReembTot As Double

        ' Last code from columns 2 to 5 that tsr_codigo_bsp recognised.
        Dim strAuxBTO As String
        Dim strAuxBOL As String
        Dim strAuxDIG As String
        Dim strAuxCup As String
        ' Current section label, set by header lines with a blank start.
        Dim strAuxSTS As String
        Dim strAuxINT As String
        ' Code written as conbsp_codigo. It lags behind strAuxBTO while a ticket is pending, so
        ' the row carries the code it was read under.
        Dim strAuxCae As String
        Dim strAuxCNJ As String
        Dim strAuxTRF As String
        Dim bBuscaCae As Boolean
        Dim strAuxLinCnj As String
        ' Holds the section of the pending ticket. Headers copy the old label here before
        ' replacing strAuxSTS, and each in-loop write clears it.
        Dim strTODAUX As String

        Dim intAuxDig As Integer
        Dim dtAuxFec As Date

        Dim blnNegativo As Boolean

        ' Type label kept for the final write after the loop, taken when a ticket is parsed and
        ' when one is written.
        Dim strAuxLinea As String
        Dim bConcilBSP_codigo As Boolean
        Dim strCodBSP As String
        Dim strCodBSPAux As String

        Dim strBSPLINK As String

        Dim rcdNetBOLTmp As SqlDataReader
        Dim intCantReg As Integer

        'Variables IVA COMISIION
        Dim dblAuxIvaComision As Double

        blnCNJ = False

        ' The text is taken before the document is closed, because the stripper needs the open
        ' document.
        sText = stripper.getText(doc)
        doc.close()

        ' Empty text skips both checks. The loop then finds no carriage return, nothing is
        ' inserted and the function still returns True.
        If Len(sText) > 0 Then
            'Validar IATA
            If Not bIATAFree Then
                ' GetSetting reads the VB program-settings store under app "ANT", section strLlave
                ' and key "CI". The test is a plain substring match of strIata in that value.
                If InStr(1, GetSetting("ANT", strLlave, "CI"), strIata) = 0 And Not bIATAFree Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", vbCritical, "IATA NO VALIDA")
                    InfoPDFNetBOL = False
                    Exit Function
                End If
            End If
            ' Both statement dates must fall inside fechaActIni to fechaActFin, bounds included.
            ' If either one is outside, nothing is read.
            If (dtFecIni < fechaActIni Or dtFecIni > fechaActFin) Or (dtFecFin < fechaActIni Or dtFecFin > fechaActFin) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", vbCritical, "PERIODO NO VALIDO")
                InfoPDFNetBOL = False
                Exit Function
            End If
        End If

        ' cmdTmp runs queries without opening this connection, so DbConn must return it already
        ' open.
        cnNetBOLC = DbConn()

        cmdNetBOLC = New SqlCommand
        ' Binding the command to the transaction lets the caller commit or undo every inserted row
        ' as one unit.
        cmdNetBOLC.Connection = cnObj
        cmdNetBOLC.Transaction = myTrans

        Dim cmdTmp As New SqlCommand
        cmdTmp.Connection = cnNetBOLC

        intAuxLen = Len(sText)
        intAuxRec = 0

        blnCiclo = True
        bConcilBSP_codigo = False
        bCNJ = False

        ' Each pass consumes one line of sText. The loop ends when no carriage return is left.
        While blnCiclo

            ' Works on a copy, because sText itself is only shortened at the end of the pass.
            sAuxText = sText

            If InStr(1, sAuxText, vbCr, CompareMethod.Binary) > 0 Then
                ' Current line, without its carriage return.
                sAuxText = Mid(sAuxText, 1, InStr(1, sAuxText, vbCr, CompareMethod.Binary) - 1)

                'Verifica moneda
                If Mid(sAuxText, 10, 3) = strMoneda And InStr(1, strMonedas, Mid(sAuxText, 10, 3), CompareMethod.Binary) > 0 Then
                    ' A line whose columns 10 to 12 equal strMoneda starts a block to load.
                    ' Another currency from strMonedas ends it, and any other text leaves the flag
                    ' alone.
                    blnBSP_BOB = True
                Else
                    ' With a nonempty strMonedas, a line shorter than ten characters yields an
                    ' empty code. InStr finds an empty string at position 1, so such a line also
                    ' switches loading off.
                    If InStr(1, strMonedas, Mid(sAuxText, 10, 3), CompareMethod.Binary) > 0 Then
                        blnBSP_BOB = False
                    End If
                End If

                ' Every line handled below belongs to a block in strMoneda.
                If blnBSP_BOB Then

                    If Trim(Mid(sAuxText, 1, 3)) = "TOT" Then
                        blnTOT = True
                    End If

                    ' Checks whether columns 2 to 5 hold a known code. The code '000' never counts
                    ' as known.
                    strsSQL = "SELECT COUNT(*) AS cuantos "
                    strsSQL = strsSQL & "FROM "
                    strsSQL = strsSQL & "tsr_codigo_bsp "
                    strsSQL = strsSQL & "WHERE "
                    strsSQL = strsSQL & "codbsp_codigo = @codigo AND "
                    strsSQL = strsSQL & "codbsp_codigo <> '000'"
                    cmdTmp.CommandText = strsSQL
                    ' The command is reused on every line, so the previous line's parameter must
                    ' be removed first.
                    cmdTmp.Parameters.Clear()
                    cmdTmp.Parameters.AddWithValue("@codigo", Trim(Mid(sAuxText, 2, 4) & ""))

                    intCantReg = 0

                    Try
                        ' ExecuteScalar returns an Object. Option Strict Off lets it convert to
                        ' Integer silently.
                        intCantReg = cmdTmp.ExecuteScalar

                        ' A known code marks a line the parser may use. The pending ticket's code
                        ' in strAuxCae only moves to the new one when no ticket is pending.
                        If intCantReg > 0 Then
                            strAuxBTO = Trim(Mid(sAuxText, 2, 4))
                            If Not bCNJ Then
                                strAuxCae = strAuxBTO
                            End If

                            bConcilBSP_codigo = True
                        Else
                            ' Lines mentioning CNJ are still used when their code is not in the
                            ' table.
                            If InStr(1, sAuxText, "CNJ", CompareMethod.Binary) > 0 Then
                                bConcilBSP_codigo = True
                            Else
                                bConcilBSP_codigo = False
                            End If
                        End If

                    Catch ex As Exception
                        ' Error exits close only the lookup connection. Rows already inserted stay
                        ' in myTrans for the caller.
                        cnNetBOLC.Close()
                        InfoPDFNetBOL = False
                        ' intIdioma picks the message language: 1 Spanish, 2 English, 3
                        ' Portuguese. Any other value shows no message.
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


                    ' A header line has blank columns 1 to 7 and a three-letter token starting at
                    ' column 8.
                    If Len(Trim(Mid(sAuxText, 1, 7))) = 0 Then
                        Select Case Trim(Mid(sAuxText, 8, 3))
                            Case "ADM"
                                'entro a ADMs
                                'trae ADMs
                                If strTODAUX <> strAuxSTS Then
                                    ' Whatever the test gives, strTODAUX ends up equal to the old
                                    ' label, so it keeps the section of the ticket read before
                                    ' this header.
                                    strTODAUX = strAuxSTS
                                End If

                                ' Starts with "BOLETO" rather than "REE", so rows in this section
                                ' are not negated by the refund test.
                                strAuxSTS = "BOLETO A.D.M"

                            Case "ACM"
                                'entro a ACMs
                                'trae ACMs
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If

                                ' Contains "A.C.M", which the sign test of each write looks for.
                                strAuxSTS = "A.C.M BSPLINK"

                            Case "REE"
                                'entro a REEMBOLSO
                                'trae REEMBOLSO
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If

                                ' Starts with "REE", so rows read in this section have their
                                ' amounts negated when written.
                                strAuxSTS = "REEMB. INDIRECTO BSPLINK"

                            Case "ELE"
                                'trae BOLETO ELECTRONICO
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If
                                strAuxSTS = "ELECTRONIC TICKETING"

                            ' A token "IT" matches because the three characters taken from column
                            ' 8 are trimmed.
                            Case "MPD", "IT"
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If
                                ' For these sections the label is the whole trimmed header line,
                                ' so refund or ACM words in it still drive the sign test.
                                strAuxSTS = Trim(Mid(sAuxText, 1))

                            Case "OPT"
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If
                                strAuxSTS = Trim(Mid(sAuxText, 1))

                            Case "TRA"
                                If strTODAUX <> strAuxSTS Then
                                    strTODAUX = strAuxSTS
                                End If
                                strAuxSTS = Trim(Mid(sAuxText, 1))

                        End Select

                    End If

                    ' This flag is only read by the ACM test when a buffered ticket is written
                    ' inside the loop.
                    If InStr(1, sAuxText, "TOT.", CompareMethod.Binary) > 0 Then
                        blnTodobien = True
                    End If

                    If InStr(1, sAuxText, "END ", CompareMethod.Binary) > 0 Then
                        blnTodobien = False
                    End If

                    If bConcilBSP_codigo Then
                        ' A numeric ticket number in columns 6 to 15 of this line means a new
                        ' ticket starts. The variables still hold the previous ticket, which is
                        ' written now, before this line is parsed.
                        If bCNJ And Len(strAuxBOL) > 0 And IsNumeric(strAuxBOL) And IsNumeric(Trim(Mid(sAuxText, 6, 10))) Then

                            'guarda los datos del tiquete 

                            intAuxRec = intAuxRec + 1

                            cmdNetBOLC.Parameters.Clear()

                            ' Text values go in as parameters. Numbers and the date are inlined as
                            ' literals.
                            strsSQL = "INSERT INTO tsr_conciliacion_bsp("
                            strsSQL = strsSQL & "concil_id, "
                            strsSQL = strsSQL & "conbsp_id, "
                            strsSQL = strsSQL & "conbsp_tipo_boleto, "
                            strsSQL = strsSQL & "conbsp_codigo, "
                            strsSQL = strsSQL & "conbsp_boleto, "
                            strsSQL = strsSQL & "conbsp_digito, "
                            strsSQL = strsSQL & "conbsp_cupon, "
                            strsSQL = strsSQL & "conbsp_fecha_emision, "
                            strsSQL = strsSQL & "conbsp_contado, "
                            strsSQL = strsSQL & "conbsp_credito, "
                            strsSQL = strsSQL & "conbsp_impuestos, "
                            strsSQL = strsSQL & "conbsp_pct_comision, "
                            strsSQL = strsSQL & "conbsp_comision, "
                            strsSQL = strsSQL & "conbsp_iva_comision, "
                            strsSQL = strsSQL & "conbsp_gto_anulacion, "
                            strsSQL = strsSQL & "conbsp_otro_uno, "
                            strsSQL = strsSQL & "conbsp_otro_dos, "
                            strsSQL = strsSQL & "conbsp_otro_tres, "
                            strsSQL = strsSQL & "conbsp_otro_cuatro, "
                            strsSQL = strsSQL & "conbsp_neto, "
                            strsSQL = strsSQL & "conbsp_tarjeta, "
                            strsSQL = strsSQL & "conbsp_estatus, "
                            strsSQL = strsSQL & "conbsp_domint, "
                            strsSQL = strsSQL & "conbsp_observaciones, "
                            strsSQL = strsSQL & "conbsp_pagina) "
                            strsSQL = strsSQL & "VALUES("
                            ' concil_id and conbsp_id are inlined as text.
                            strsSQL = strsSQL & dblIdConcil & ", "
                            strsSQL = strsSQL & intAuxRec & ", "

                            ' Prefers the pending ticket's section. For example, a ticket read
                            ' under "ELECTRONIC TICKETING" and written after an "ACM" header still
                            ' gets typed "ELECTRONIC TICKETING". Labels are cut to 80 characters.
                            If Len(strTODAUX) > 0 Then
                                strAuxLinea = strTODAUX
                                cmdNetBOLC.Parameters.AddWithValue("@tipo", Trim(Mid(strTODAUX, 1, 80) & ""))
                            Else
                                strAuxLinea = strAuxSTS
                                cmdNetBOLC.Parameters.AddWithValue("@tipo", Trim(Mid(strAuxSTS, 1, 80) & ""))
                            End If
                            strsSQL = strsSQL & "@tipo, "
                            strsSQL = strsSQL & "@codigo, "
                            ' Uses the code the ticket was read under, because strAuxCae is only
                            ' updated after this write.
                            cmdNetBOLC.Parameters.AddWithValue("@codigo", Trim(strAuxCae & ""))
                            strsSQL = strsSQL & "@boleto, "
                            cmdNetBOLC.Parameters.AddWithValue("@boleto", Trim(strAuxBOL & ""))
                            ' The check digit is an Integer, 0 when column 17 held no digit.
                            strsSQL = strsSQL & intAuxDig & ", "
                            strsSQL = strsSQL & "@cupon, "
                            cmdNetBOLC.Parameters.AddWithValue("@cupon", strAuxCup & "")
                            ' Written as an eight-digit year-month-day literal, which SQL Server
                            ' reads the same under any language setting.
                            strsSQL = strsSQL & "'" & Format(dtAuxFec, "yyyyMMdd") & "', "

                            If Len(strTODAUX) > 0 Then
                                ' A label starting "REE" or containing "REFUND" marks a refund.
                                ' Its amounts are flipped: an unsigned cash of 125.40 is stored as
                                ' -125.40, and a cash marked "-" is stored as +125.40.
                                If Mid(strTODAUX, 1, 3) = "REE" Or InStr(1, strTODAUX, "REFUND", CompareMethod.Binary) > 0 Then
                                    blnNegativo = True
                                Else
                                    blnNegativo = False
                                End If
                            Else
                                If Mid(strAuxSTS, 1, 3) = "REE" Or InStr(1, strAuxSTS, "REFUND", CompareMethod.Binary) > 0 Then
                                    blnNegativo = True
                                Else
                                    blnNegativo = False
                                End If
                            End If
                            If blnNegativo Then

                                ' The commission percentage and cancel amount are left unflipped.
                                dblAuxContado = dblAuxContado * -1
                                dblAuxCredito = dblAuxCredito * -1
                                dblAuxImpuestos = dblAuxImpuestos * -1
                                dblAuxComision = dblAuxComision * -1
                                dblAuxIva = dblAuxIva * -1
                                dblAuxNeto = dblAuxNeto * -1

                            Else

                                ' And binds tighter than Or here. The row is negated if strTODAUX
                                ' holds "A.C.M" or "ACM", or if strAuxSTS holds either while
                                ' blnTodobien is False or strTODAUX is empty. With strTODAUX
                                ' "ELECTRONIC TICKETING", strAuxSTS "A.C.M BSPLINK" and
                                ' blnTodobien True, nothing is flipped.
                                If InStr(1, strTODAUX, "A.C.M", CompareMethod.Binary) > 0 Or InStr(1, strAuxSTS, "A.C.M", CompareMethod.Binary) > 0 And blnTodobien = False Or _
                                    InStr(1, strAuxSTS, "A.C.M", CompareMethod.Binary) > 0 And Len(strTODAUX) = 0 Or _
                                    InStr(1, strTODAUX, "ACM", CompareMethod.Binary) > 0 Or InStr(1, strAuxSTS, "ACM", CompareMethod.Binary) > 0 And blnTodobien = False Or _
                                    InStr(1, strAuxSTS, "ACM", CompareMethod.Binary) > 0 And Len(strTODAUX) = 0 Then

                                    dblAuxContado = dblAuxContado * -1
                                    dblAuxCredito = dblAuxCredito * -1
                                    dblAuxImpuestos = dblAuxImpuestos * -1
                                    dblAuxComision = dblAuxComision * -1
                                    dblAuxIva = dblAuxIva * -1
                                    dblAuxNeto = dblAuxNeto * -1

                                End If

                            End If

                            ' InvariantCulture keeps a dot as the decimal separator, so 125.4
                            ' stays one SQL value on any machine.
                            strsSQL = strsSQL & dblAuxContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strsSQL = strsSQL & dblAuxCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strsSQL = strsSQL & dblAuxImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strsSQL = strsSQL & dblAuxPct_Comision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strsSQL = strsSQL & dblAuxComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            strsSQL = strsSQL & dblAuxIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' dblAuxCancel is 0 on every path, so its default text form is simply
                            ' "0".
                            strsSQL = strsSQL & dblAuxCancel & ", "
                            ' The four conbsp_otro columns are always written as 0.
                            strsSQL = strsSQL & "0, "
                            strsSQL = strsSQL & "0, "
                            strsSQL = strsSQL & "0, "
                            strsSQL = strsSQL & "0, "
                            strsSQL = strsSQL & dblAuxNeto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                            ' The card column gets the text from column 113 onward only when
                            ' credit is positive. Companion CNJ rows carry "CONJUNTO" even with
                            ' zero credit, and all other rows get an empty string.
                            If dblAuxCredito > 0 Or strAuxCNJ = "CONJUNTO" Then
                                strsSQL = strsSQL & "@tarjeta, "
                                cmdNetBOLC.Parameters.AddWithValue("@tarjeta", Trim(strAuxCNJ & ""))
                            Else
                                strsSQL = strsSQL & "'', "
                            End If
                            strsSQL = strsSQL & "@estatus, "
                            cmdNetBOLC.Parameters.AddWithValue("@estatus", Trim(strAuxTRF & ""))
                            strsSQL = strsSQL & "@domint, "
                            cmdNetBOLC.Parameters.AddWithValue("@domint", Trim(strAuxINT & ""))
                            strsSQL = strsSQL & "@observaciones, "
                            cmdNetBOLC.Parameters.AddWithValue("@observaciones", Trim(strAuxLinCnj & ""))
                            ' conbsp_pagina is always 0.
                            strsSQL = strsSQL & "0)"

                            cmdNetBOLC.CommandText = strsSQL

                            Try
                                cmdNetBOLC.ExecuteScalar()

                                ' The command is reused for the second insert, which needs only
                                ' @moneda.
                                cmdNetBOLC.Parameters.Clear()

                                strsSQL = "INSERT INTO tsr_informacion_adicional_bolivia("
                                strsSQL = strsSQL & "concil_id, "
                                strsSQL = strsSQL & "conbsp_id, "
                                strsSQL = strsSQL & "iabol_boleto, "
                                strsSQL = strsSQL & "iabol_moneda) "
                                strsSQL = strsSQL & "VALUES("
                                strsSQL = strsSQL & dblIdConcil & ", "
                                strsSQL = strsSQL & intAuxRec & ", "
                                ' strAuxBOL passed IsNumeric before the write, so it is inlined
                                ' unquoted as a number.
                                strsSQL = strsSQL & Trim(strAuxBOL & "") & ", "
                                strsSQL = strsSQL & "@moneda)"
                                cmdNetBOLC.Parameters.AddWithValue("@moneda", strMoneda & "")

                                cmdNetBOLC.CommandText = strsSQL

                                ' Adds a companion row with the same concil_id and conbsp_id,
                                ' recording the ticket and the currency loaded.
                                cmdNetBOLC.ExecuteScalar()

                                'Inicializa los REFUND
                                dblAuxImpuestos = 0

                            Catch ex As Exception
                                ' Same exit as the lookup failure. The conciliation row may
                                ' already be in myTrans even if the companion insert failed.
                                cnNetBOLC.Close()
                                InfoPDFNetBOL = False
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

                            ' Clears the pending mark. The same line can set it again below if it
                            ' starts a new ticket.
                            bCNJ = False
                            ' The code found on this line now becomes the code for the ticket
                            ' about to be parsed.
                            strAuxCae = strAuxBTO

                            ' The section label is cleared so the next ticket takes its own.
                            If Len(strTODAUX) > 0 Then
                                strTODAUX = ""
                            End If

                        End If
                        ' Lines without "CNJ" are full tickets with amounts. Lines with it are
                        ' companion rows that carry zero amounts.
                        If InStr(1, sAuxText, "CNJ", CompareMethod.Binary) = 0 Then
                            'entra al BOLETO ORIGINAL (no CNJ)

                            bCNJ = True

                            ' Only a numeric ticket number in columns 6 to 15 leads to parsing.
                            ' Otherwise the earlier values stay as they were.
                            If IsNumeric(Trim(Mid(sAuxText, 6, 10))) Then

                                blnTOT = False

                                ' Records the section this ticket belongs to, both for the in-loop
                                ' write and for the final write.
                                strTODAUX = strAuxSTS
                                strAuxLinea = strAuxSTS

                                dblAuxImpuestos = 0


                                ' Columns 2 to 5 hold the code, 6 to 15 the ticket, 17 the check
                                ' digit, 19 to 22 the coupon and 24 to 31 the issue date.
                                strAuxBOL = Trim(Mid(sAuxText, 6, 10))

                                ' "DOMESTIC" anywhere on the line marks the ticket domestic. Any
                                ' other line counts as international.
                                If InStr(1, sAuxText, "DOMESTIC", CompareMethod.Binary) > 0 Then
                                    strAuxINT = "DOMESTICO"
                                Else
                                    strAuxINT = "INTERNACIONAL"
                                End If

                                ' Option Strict Off converts the one-character string to Integer.
                                If IsNumeric(Trim(Mid(sAuxText, 17, 1))) Then
                                    intAuxDig = Trim(Mid(sAuxText, 17, 1))
                                Else
                                    intAuxDig = 0
                                End If

                                strAuxCup = Trim(Mid(sAuxText, 19, 4))

                                ' IsDate and the implicit conversion both follow the machine's
                                ' date settings. An unreadable date falls back to Now, the moment
                                ' of loading.
                                If IsDate(Mid(sAuxText, 24, 8)) Then
                                    dtAuxFec = Mid(sAuxText, 24, 8)
                                Else
                                    dtAuxFec = Now
                                End If

                                ' Each amount's sign is in the column right after its field.
                                ' Character code 45 is "-". Commas turn into dots, and the dot is
                                ' read as the decimal point whatever the machine's settings, so
                                ' "125,40" with "-" in column 42 is read as cash 125.40 negated.
                                If Len(Trim(Mid(sAuxText, 42, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 42, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                ' Cash is read from columns 32 to 41. Its numeric test runs on the
                                ' raw text, before commas and minus signs are replaced.
                                If IsNumeric(Trim(Mid(sAuxText, 32, 10))) Then
                                    If blnNegativo Then
                                        dblAuxContado = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 32, 10)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxContado = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 32, 10)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxContado = 0
                                End If

                                ' Credit is read from columns 43 to 51, with its sign in column
                                ' 52.
                                If Len(Trim(Mid(sAuxText, 52, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 52, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 43, 9)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxCredito = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 43, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxCredito = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 43, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxCredito = 0
                                End If

                                ' Tax is read from columns 53 to 61, with its sign in column 62.
                                If Len(Trim(Mid(sAuxText, 62, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 62, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 53, 9)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxImpuestos = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 53, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxImpuestos = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 53, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxImpuestos = 0
                                End If

                                ' The commission percentage is read from columns 63 to 65, with
                                ' its sign in column 69.
                                If Len(Trim(Mid(sAuxText, 69, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 69, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 63, 3)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxPct_Comision = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 63, 3)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxPct_Comision = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 63, 3)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxPct_Comision = 0
                                End If

                                ' Commission is read from columns 70 to 77, with its sign in
                                ' column 78.
                                If Len(Trim(Mid(sAuxText, 78, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 78, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 70, 8)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxComision = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 70, 8)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxComision = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 70, 8)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxComision = 0
                                End If

                                ' The amount stored as conbsp_iva_comision is read from columns 79
                                ' to 91, with its sign in column 92.
                                If Len(Trim(Mid(sAuxText, 92, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 92, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 79, 13)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxIva = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 79, 13)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxIva = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 79, 13)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxIva = 0
                                End If

                                ' No cancel charge is read from the line, so conbsp_gto_anulacion
                                ' is written as 0.
                                dblAuxCancel = 0

                                ' Net is read from columns 103 to 111, with its sign in column
                                ' 112.
                                If Len(Trim(Mid(sAuxText, 112, 1))) > 0 Then
                                    If Asc(Trim(Mid(sAuxText, 112, 1))) = 45 Then
                                        blnNegativo = True
                                    Else
                                        blnNegativo = False
                                    End If
                                Else
                                    blnNegativo = False
                                End If

                                If IsNumeric(Replace(Replace(Trim(Mid(sAuxText, 103, 9)), ",", "."), "-", "")) Then
                                    If blnNegativo Then
                                        dblAuxNeto = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 103, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                        dblAuxIvaComision = Double.Parse(Replace(Replace(Trim(Mid(sAuxText, 103, 9)), ",", "."), "-", ""), System.Globalization.CultureInfo.InvariantCulture) * -1
                                    Else
                                        dblAuxNeto = Double.Parse(Replace(Trim(Mid(sAuxText, 103, 9)), ",", "."), System.Globalization.CultureInfo.InvariantCulture)
                                        dblAuxIvaComision = Double.Parse(Replace(Trim(Mid(sAuxText, 103, 9)), ",", "."), System.Globalization.CultureInfo.InvariantCulture)
                                    End If
                                Else
                                    dblAuxNeto = 0
                                    dblAuxIvaComision = 0
                                End If
                                ' Everything from column 113 to the end of the line is kept for
                                ' the card column.
                                strAuxCNJ = Trim(Mid(sAuxText, 113))

                                ' "CANCEL" at columns 113 to 118 marks the ticket cancelled. Every
                                ' other ticket is active.
                                If Trim(Mid(sAuxText, 113, 6)) = "CANCEL" Then
                                    strAuxTRF = "CANCELADO"
                                Else
                                    strAuxTRF = "ACTIVO"
                                End If
                                ' Text from column 181 onward becomes the observations, unless it
                                ' contains "CC", in which case the observations are blank.
                                If InStr(1, Trim(Mid(sAuxText, 181)), "CC", CompareMethod.Binary) = 0 Then
                                    strAuxLinCnj = Trim(Mid(sAuxText, 181))
                                Else
                                    strAuxLinCnj = ""
                                End If

                            End If
                        Else
                            'entra al BOLETO CNJ
                            bCNJ = True

                            ' Domestic flag, date, status and observations are not reset here, so
                            ' a CNJ row reuses those of the ticket before it.
                            strTODAUX = strAuxSTS
                            strAuxBOL = Trim(Mid(sAuxText, 6, 10))
                            If IsNumeric(Trim(Mid(sAuxText, 17, 1))) Then
                                intAuxDig = Trim(Mid(sAuxText, 17, 1))
                            Else
                                intAuxDig = 0
                            End If
                            strAuxCup = Trim(Mid(sAuxText, 19, 4))
                            ' Companion rows carry no amounts, so every figure is zeroed before
                            ' the write.
                            dblAuxContado = 0
                            dblAuxCredito = 0
                            dblAuxImpuestos = 0
                            dblAuxPct_Comision = 0
                            dblAuxComision = 0
                            dblAuxIva = 0
                            dblAuxCancel = 0
                            dblAuxNeto = 0
                            dblAuxIvaComision = 0
                            ' Marks the row as a companion CNJ row. The card column shows this
                            ' word even though credit is zero.
                            strAuxCNJ = "CONJUNTO"
                        End If
                    End If
                End If
                ' Moves past the carriage return and the one character after it, which assumes CR
                ' LF line ends. If the CR is at position 40, the next pass starts at 42. Text
                ' after the last CR is never parsed.
                sText = Mid(sText, InStr(1, sText, vbCr, CompareMethod.Binary) + 2)
            Else
                ' No carriage return is left, so the loop ends.
                blnCiclo = False
            End If

        End While


        ' Writes the ticket the variables still hold when the text runs out. Unlike the in-loop
        ' write, this does not depend on bCNJ or on a following ticket line.
        If Len(strAuxBOL) > 0 And IsNumeric(strAuxBOL) Then

            ' Keeps conbsp_id in sequence after the last row written in the loop.
            intAuxRec = intAuxRec + 1

            cmdNetBOLC.Parameters.Clear()

            strsSQL = "INSERT INTO tsr_conciliacion_bsp("
            strsSQL = strsSQL & "concil_id, "
            strsSQL = strsSQL & "conbsp_id, "
            strsSQL = strsSQL & "conbsp_tipo_boleto, "
            strsSQL = strsSQL & "conbsp_codigo, "
            strsSQL = strsSQL & "conbsp_boleto, "
            strsSQL = strsSQL & "conbsp_digito, "
            strsSQL = strsSQL & "conbsp_cupon, "
            strsSQL = strsSQL & "conbsp_fecha_emision, "
            strsSQL = strsSQL & "conbsp_contado, "
            strsSQL = strsSQL & "conbsp_credito, "
            strsSQL = strsSQL & "conbsp_impuestos, "
            strsSQL = strsSQL & "conbsp_pct_comision, "
            strsSQL = strsSQL & "conbsp_comision, "
            strsSQL = strsSQL & "conbsp_iva_comision, "
            strsSQL = strsSQL & "conbsp_gto_anulacion, "
            strsSQL = strsSQL & "conbsp_otro_uno, "
            strsSQL = strsSQL & "conbsp_otro_dos, "
            strsSQL = strsSQL & "conbsp_otro_tres, "
            strsSQL = strsSQL & "conbsp_otro_cuatro, "
            strsSQL = strsSQL & "conbsp_neto, "
            strsSQL = strsSQL & "conbsp_tarjeta, "
            strsSQL = strsSQL & "conbsp_estatus, "
            strsSQL = strsSQL & "conbsp_domint, "
            strsSQL = strsSQL & "conbsp_observaciones, "
            strsSQL = strsSQL & "conbsp_pagina) "
            strsSQL = strsSQL & "VALUES("
            strsSQL = strsSQL & dblIdConcil & ", "
            strsSQL = strsSQL & intAuxRec & ", "
            strsSQL = strsSQL & "@tipo, "
            ' The type comes from strAuxLinea, because strTODAUX may already have been cleared or
            ' replaced.
            cmdNetBOLC.Parameters.AddWithValue("@tipo", Trim(Mid(strAuxLinea, 1, 80) & ""))
            strsSQL = strsSQL & "@codigo, "
            cmdNetBOLC.Parameters.AddWithValue("@codigo", Trim(strAuxCae & ""))
            strsSQL = strsSQL & "@boleto, "
            cmdNetBOLC.Parameters.AddWithValue("@boleto", Trim(strAuxBOL & ""))
            strsSQL = strsSQL & intAuxDig & ", "
            strsSQL = strsSQL & "@cupon, "
            cmdNetBOLC.Parameters.AddWithValue("@cupon", strAuxCup & "")
            strsSQL = strsSQL & "'" & Format(dtAuxFec, "yyyyMMdd") & "', "


            ' Whichever branch runs, the refund test is made on strAuxLinea.
            If Len(strAuxLinea) > 0 Then
                If Mid(strAuxLinea, 1, 3) = "REE" Or InStr(1, strAuxLinea, "REFUND", CompareMethod.Binary) > 0 Then
                    blnNegativo = True
                Else
                    blnNegativo = False
                End If
            Else
                If Mid(strAuxLinea, 1, 3) = "REE" Or InStr(1, strAuxLinea, "REFUND", CompareMethod.Binary) > 0 Then
                    blnNegativo = True
                Else
                    blnNegativo = False
                End If
            End If
            If blnNegativo Then

                dblAuxContado = dblAuxContado * -1
                dblAuxCredito = dblAuxCredito * -1
                dblAuxImpuestos = dblAuxImpuestos * -1
                dblAuxComision = dblAuxComision * -1
                dblAuxIva = dblAuxIva * -1
                dblAuxNeto = dblAuxNeto * -1

            Else

                ' Unlike the in-loop test, any "A.C.M" or "ACM" in the label flips the amounts,
                ' whatever blnTodobien holds.
                If InStr(1, strAuxLinea, "A.C.M", CompareMethod.Binary) > 0 Or InStr(1, strAuxLinea, "ACM", CompareMethod.Binary) > 0 Then

                    dblAuxContado = dblAuxContado * -1
                    dblAuxCredito = dblAuxCredito * -1
                    dblAuxImpuestos = dblAuxImpuestos * -1
                    dblAuxComision = dblAuxComision * -1
                    dblAuxIva = dblAuxIva * -1
                    dblAuxNeto = dblAuxNeto * -1

                End If

            End If

            strsSQL = strsSQL & dblAuxContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxPct_Comision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strsSQL = strsSQL & dblAuxCancel & ", "
            strsSQL = strsSQL & "0, "
            strsSQL = strsSQL & "0, "
            strsSQL = strsSQL & "0, "
            strsSQL = strsSQL & "0, "
            strsSQL = strsSQL & dblAuxNeto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            ' Same card-column rule as in the loop: the text from column 113 when credit is
            ' positive, "CONJUNTO" on CNJ rows, and empty otherwise.
            If dblAuxCredito > 0 Or strAuxCNJ = "CONJUNTO" Then
                strsSQL = strsSQL & "@tarjeta, "
                cmdNetBOLC.Parameters.AddWithValue("@tarjeta", Trim(strAuxCNJ & ""))
            Else
                strsSQL = strsSQL & "'', "
            End If
            strsSQL = strsSQL & "@estatus, "
            cmdNetBOLC.Parameters.AddWithValue("@estatus", Trim(strAuxTRF & ""))
            strsSQL = strsSQL & "@domint, "
            cmdNetBOLC.Parameters.AddWithValue("@domint", Trim(strAuxINT & ""))
            strsSQL = strsSQL & "@observaciones, "
            cmdNetBOLC.Parameters.AddWithValue("@observaciones", Trim(strAuxLinCnj & ""))
            strsSQL = strsSQL & "0)"

            cmdNetBOLC.CommandText = strsSQL

            Try
                ' Only the tsr_conciliacion_bsp row is inserted for this final ticket.
                cmdNetBOLC.ExecuteScalar()

                'Inicializa los REFUND
                dblAuxImpuestos = 0

            Catch ex As Exception
                ' Closes the lookup connection. cnObj and myTrans are left to the caller.
                cnNetBOLC.Close()
                InfoPDFNetBOL = False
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

        ' Only the lookup connection is closed. cnObj stays open.
        cnNetBOLC.Close()

        ' True means every line was read and every insert ran. The rows are committed only if the
        ' caller commits myTrans.
        InfoPDFNetBOL = True

    End Function


End Module

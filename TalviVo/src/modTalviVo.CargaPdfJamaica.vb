' Reads a settlement PDF, extracts its text with PDFBox and turns its fixed-width detail lines
' into rows of tsr_conciliacion_bsp under one reconciliation id. One loop consumes the text line
' by line. For each line, a lookup connection checks whether columns 2-5 hold a known code, and
' labels in columns 8-10 or keywords update the ticket type in force. A detail line's amounts are
' then parsed into local variables. A parsed ticket stays pending until the next coded line with a
' numeric ticket arrives, or until the loop ends, and only then is it inserted through the
' caller's connection and transaction. A database failure shows a message and returns False;
' reaching the end returns True.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports org.pdfbox.pdmodel
Imports org.pdfbox.util
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms

Partial Module modTalviVo

#Region "MODULOS JAMAICAN AIRLINES"

    ''' <summary>
    ''' strArchBSP is the PDF path, and dblIdConcil becomes concil_id of every inserted row. Inserts
    ''' run on cnObj inside myTrans, and this function never commits or rolls back. On a False
    ''' return after some inserts, those rows are still in the caller's open transaction. Lookups
    ''' use a separate connection obtained from DbConn.
    ''' </summary>
    Public Function InfoPDFNetJAM(ByVal strArchBSP As String, _
                               ByVal strIata As String, _
                               ByVal dtFecIni As Date, _
                               ByVal dtFecFin As Date, _
                               ByVal dblIdConcil As Double, _
                               ByVal dtFecIniVal As Date, _
                               ByVal dtFecFinVal As Date, _
                               ByVal bIATAFree As Boolean, _
                               ByVal cnObj As SqlConnection, _
                               ByVal myTrans As SqlTransaction) As Boolean

        ' The load is outside the Try, so a missing or unreadable file throws straight to the
        ' caller before any connection is opened.
        Dim myDoc As PDDocument = PDDocument.load(strArchBSP)
        Dim strText As String
        Dim texto As PDFTextStripper = New PDFTextStripper
        Dim bLoop As Boolean
        Dim strRenglon As String
        Dim bLibre As Boolean
        Dim myCmd As SqlCommand
        Dim myCmd2 As SqlCommand
        Dim cnAnt As SqlConnection

        ' Numbers the inserted rows 1, 2, 3 and so on as conbsp_id within this call. It is
        ' incremented just before each insert is built.
        Dim dblCounter As Double

        'Conceptos calculados
        Dim dblTarifa As Double
        Dim dblIvaTarifa As Double
        Dim dblIvaComision As Double
        ' The amount variables hold the pending ticket between lines. A detail line overwrites
        ' them, and at insert time they may be negated in place for refund and ACM types.
        Dim dblMonto As Double
        Dim dblImporte As Double
        Dim dblReembolso As Double

        Dim dblLineaAux As Double
        Dim dblTotal As Double
        ' dblTotal holds the column 103-111 amount of the pending line until the insert replaces
        ' it with a computed net. Its value only decides the zero-net case. dblTotalPrevio is
        ' assigned alongside it.
        Dim dblTotalPrevio As Double

        ' True while a ticket has been parsed but not yet inserted. It gates the in-loop insert
        ' and keeps strAgenteAnt from following newer code lines.
        Dim bConcepto As Boolean

        Dim strSQL As String
        Dim strBoleto As String
        Dim strCupon As String
        Dim intDigito As Integer

        Dim datFecEmi As Date
        Dim strTarjeta As String
        Dim strObservaciones As String
        Dim bNegativo As Boolean
        Dim bInvertir As Boolean

        Dim intCuantos As Integer
        ' strRen holds the ticket type that was in force before the latest heading line;
        ' strTipoBoleto holds the latest heading. When strRen is not empty it takes precedence as
        ' the row's type.
        Dim strRen As String
        ' Only affects whether ADM and ACM matches on strTipoBoleto count. It is set by any line
        ' containing "TOT" and cleared by "END ".
        Dim bTotal As Boolean
        Dim bCNJ As Boolean
        Dim strEstatus As String
        Dim strDomInt As String

        Dim dblMBOF1 As Double

        ' Records which type string was written for the last in-loop insert, or the type of the
        ' latest detail line. The final insert after the loop uses it as the row type.
        Dim strConjuntos As String

        Dim strTipoBoleto As String
        Dim strAgente As String
        Dim bAgente As Boolean
        ' The code written with a pending ticket. It follows strAgente only when nothing is
        ' pending, and is moved forward after each insert.
        Dim strAgenteAnt As String

        Dim dblPctComision As Double

        bLibre = False

        Try
            ' getText returns the text of every page as one string. The Finally closes the
            ' document even when extraction throws.
            strText = texto.getText(myDoc)
        Finally
            myDoc.close()
        End Try

        'Verifica los parámetros de búsqueda con lo que trae el archivo (IATA, periodo)
        If Len(strText) > 0 Then

            ' The registry value stored under "ANT", strLlave, "CI" is searched for strIata as a
            ' case-sensitive substring, so any code contained in that value passes. bIATAFree
            ' skips the check entirely.
            If Not bIATAFree AndAlso InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata, CompareMethod.Binary) = 0 And Not bIATAFree Then
                MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                Return False
            End If

            ' Both dtFecIni and dtFecFin must fall inclusively inside fechaActIni..fechaActFin.
            ' When the extracted text is empty, neither check runs. The loop then finds no vbCr
            ' and strBoleto stays empty, so the function returns True having inserted nothing.
            If Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) Or Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                Return False
            End If

        End If

        ' cnAnt serves only the code lookups through myCmd2 and is closed on every exit after this
        ' point. Inserts go through myCmd, which is bound to the caller's connection and
        ' transaction.
        cnAnt = DbConn()

        myCmd = New SqlClient.SqlCommand()
        myCmd.Connection = cnObj
        myCmd.Transaction = myTrans

        myCmd2 = New SqlClient.SqlCommand()
        myCmd2.Connection = cnAnt

        ' Rows written before the first numeric non-CNJ detail line carry DOMESTIC. That line
        ' switches the value to INTERNATIONAL, and nothing in this function sets it back.
        strDomInt = "DOMESTIC"

        dblLineaAux = Len(strText)

        dblCounter = 0

        bLoop = True

        bAgente = False

        bConcepto = False

        ' Each pass takes the text up to the first vbCr as the current line, then drops that line
        ' from the front of strText. The loop ends when no vbCr remains, so a trailing fragment
        ' without one is never processed.
        Do While bLoop = True

            strRenglon = strText

            If InStr(1, strRenglon, vbCr, CompareMethod.Binary) > 0 Then

                strRenglon = Mid(strRenglon, 1, InStr(1, strRenglon, vbCr, CompareMethod.Binary) - 1)

                If Trim(Mid(strRenglon, 1, 3)) = "TOT" Then
                    bCNJ = True
                End If

                'Verifica que el código bsp exista en tsr_codigo_bsp
                strSQL = "SELECT COUNT(*) AS cuantos "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_codigo_bsp "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "codbsp_codigo = @Codigo AND "
                strSQL = strSQL & "codbsp_codigo <> '000'"

                myCmd2.CommandText = strSQL
                myCmd2.Parameters.Clear()
                ' The code is the trimmed characters 2-5 of the line, so a line starting " 1234 "
                ' is looked up as "1234". Rows whose code is '000' are excluded from the count, so
                ' that code never marks a line as coded.
                myCmd2.Parameters.AddWithValue("@Codigo", Trim(Mid(strRenglon, 2, 4) & ""))

                intCuantos = 0

                Try

                    intCuantos = CInt(myCmd2.ExecuteScalar())

                    ' A positive count marks the line as coded. Only coded lines can trigger an
                    ' insert or start a new pending ticket.
                    If intCuantos > 0 Then
                        strAgente = Trim(Mid(strRenglon, 2, 4))
                        ' When a ticket is pending, strAgenteAnt keeps the code of the line that
                        ' produced it. The insert triggered by this line therefore carries the
                        ' earlier code.
                        If bConcepto = False Then
                            strAgenteAnt = strAgente
                        End If
                        bAgente = True
                    Else
                        bAgente = False
                    End If

                Catch FalloControlado As Exception

                    'Cierra la conexión a la base
                    cnAnt.Close()

                    ' The message language follows intIdioma 1, 2 or 3. Any other value shows
                    ' nothing but still returns False. Rows already inserted stay in myTrans for
                    ' the caller to handle.
                    Select Case intIdioma

                        Case 1  'Español
                            MessageBox.Show("Ocurrió el siguiente error: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Case 2  'Inglés
                            MessageBox.Show("An error has occurred: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Case 3  'Portugués
                            MessageBox.Show("O seguinte erro ocurriu: " & FalloControlado.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End Select

                    Return False   'FIN DEL PROGRAMA CON ERROR
                End Try

                ' Heading lines carry a label in columns 8-10. The If before each assignment
                ' always leaves strRen equal to the previous strTipoBoleto. The whole trimmed line
                ' then becomes the new type, so later tests search it for text such as "ADM" or
                ' "REFUND".
                Select Case Trim(Mid(strRenglon, 8, 3))
                    Case "ADM"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "ACM"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "E T"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "ELE"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "OPT"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "TRA"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "SPD"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case "VMP"

                        If strRen <> strTipoBoleto Then
                            strRen = strTipoBoleto
                        End If
                        strTipoBoleto = Trim(Mid(strRenglon, 1))

                    Case Else

                        ' The two keyword tests are independent. On a line containing both,
                        ' strTipoBoleto ends as "ET  AMADEUS" and strRen receives "REFUND".
                        If InStr(1, strRenglon, "REFUND", CompareMethod.Binary) > 0 Then

                            If strRen <> strTipoBoleto Then
                                strRen = strTipoBoleto
                            End If

                            strTipoBoleto = "REFUND"

                        End If

                        If InStr(1, strRenglon, "ET  AMADEUS", CompareMethod.Binary) > 0 Then

                            If strRen <> strTipoBoleto Then
                                strRen = strTipoBoleto
                            End If

                            strTipoBoleto = "ET  AMADEUS"

                        End If

                End Select

                ' The clear runs after the set, so a line containing both "TOT" and "END " leaves
                ' bTotal False.
                If InStr(1, strRenglon, "TOT", CompareMethod.Binary) > 0 Then
                    bTotal = True
                End If

                If InStr(1, strRenglon, "END ", CompareMethod.Binary) > 0 Then
                    bTotal = False
                End If

                ' Uncoded lines only update the ticket type and bTotal. They neither insert nor
                ' parse amounts.
                If bAgente = True Then

                    If bConcepto = True Then

                        ' The pending ticket is written only when the current coded line itself
                        ' holds a numeric ticket in columns 6-15. Any other coded line leaves the
                        ' ticket pending.
                        If Len(strBoleto) > 0 And IsNumeric(strBoleto) = True And IsNumeric(Trim(Mid(strRenglon, 6, 10))) = True Then

                            dblCounter = dblCounter + 1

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
                            strSQL = strSQL & "conbsp_marcar, "
                            strSQL = strSQL & "conbsp_concil_num, "
                            strSQL = strSQL & "conbsp_concil_cant, "
                            strSQL = strSQL & "conbsp_impuesto_credito, "
                            strSQL = strSQL & "conbsp_neto, "
                            strSQL = strSQL & "conbsp_tarjeta, "
                            strSQL = strSQL & "conbsp_estatus, "
                            strSQL = strSQL & "conbsp_domint, "
                            strSQL = strSQL & "conbsp_observaciones, "
                            strSQL = strSQL & "conbsp_pagina) "

                            myCmd.Parameters.Clear()

                            strSQL = strSQL & "VALUES("
                            strSQL = strSQL & dblIdConcil & ", "
                            strSQL = strSQL & dblCounter & ", "

                            ' Mid caps the type at 80 characters. strRen wins over strTipoBoleto
                            ' when it is not empty.
                            If Len(strRen) > 0 Then

                                strConjuntos = strRen

                                strSQL = strSQL & "@TipoBoleto, "
                                myCmd.Parameters.AddWithValue("@TipoBoleto", Trim(Mid(strRen, 1, 80) & ""))

                            Else

                                strConjuntos = strTipoBoleto

                                strSQL = strSQL & "@TipoBoleto, "
                                myCmd.Parameters.AddWithValue("@TipoBoleto", Trim(Mid(strTipoBoleto, 1, 80) & ""))

                            End If

                            strSQL = strSQL & "@Codigo, "     'Código de agente
                            myCmd.Parameters.AddWithValue("@Codigo", Trim(strAgenteAnt & ""))
                            strSQL = strSQL & "@Boleto, "     'Boleto (Billete)
                            myCmd.Parameters.AddWithValue("@Boleto", Trim(strBoleto & ""))
                            ' The digit and the date go into the SQL as literals; the date is
                            ' written as eight digits, year then month then day.
                            strSQL = strSQL & intDigito & ", "                       'Dígito
                            strSQL = strSQL & "@Cupon, "                 'Cupón
                            myCmd.Parameters.AddWithValue("@Cupon", strCupon & "")
                            strSQL = strSQL & "'" & Format(datFecEmi, "yyyyMMdd") & "', "     'Fecha de Emisión

                            ' The row counts as a refund when its chosen type starts with "REE" or
                            ' contains "REFUND".
                            If Len(strRen) > 0 Then
                                If Mid(strRen, 1, 3) = "REE" Or InStr(1, strRen, "REFUND", CompareMethod.Binary) > 0 Then
                                    bInvertir = True
                                Else
                                    bInvertir = False
                                End If
                            Else
                                If Mid(strTipoBoleto, 1, 3) = "REE" Or InStr(1, strTipoBoleto, "REFUND", CompareMethod.Binary) > 0 Then
                                    bInvertir = True
                                Else
                                    bInvertir = False
                                End If
                            End If

                            ' For refunds every amount but dblIvaComision and dblPctComision is
                            ' negated before the net is computed. Example: tarifa 100, importe 20,
                            ' monto 9, reembolso 0 and ivaComision 1 become -100, -20, -9 and 0.
                            ' The net is then -100 + -20 - (-9 + 0) + 1 = -110.
                            If bInvertir = True Then

                                dblTarifa = dblTarifa * -1
                                dblIvaTarifa = dblIvaTarifa * -1
                                dblImporte = dblImporte * -1
                                dblMonto = dblMonto * -1
                                dblReembolso = dblReembolso * -1

                                If dblIvaTarifa <> 0 And dblTarifa = 0 Then
                                    dblTotal = dblTarifa - (dblMonto + dblReembolso)
                                Else
                                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso) + dblIvaComision
                                End If

                            Else

                                ' An ADM match keeps the signs as parsed. A match counts if
                                ' "A.D.M" or "ADM" is in strRen, or is in strTipoBoleto while
                                ' bTotal is False or strRen is empty. Example: tarifa 100, importe
                                ' 20, monto 9 and reembolso 0 give a net of 100 + 20 - 9 = 111.
                                If InStr(1, strRen, "A.D.M", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "A.D.M", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "A.D.M", CompareMethod.Binary) > 0 And Len(strRen) = 0) Or InStr(1, strRen, "ADM", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "ADM", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "ADM", CompareMethod.Binary) > 0 And Len(strRen) = 0) Then

                                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                                ElseIf InStr(1, strRen, "A.C.M", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "A.C.M", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "A.C.M", CompareMethod.Binary) > 0 And Len(strRen) = 0) Or (InStr(1, strRen, "ACM", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "ACM", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "ACM", CompareMethod.Binary) > 0 And Len(strRen) = 0)) Then

                                    ' ACM rows are negated like refunds but without adding
                                    ' dblIvaComision. The same amounts 100, 20 and 9 give -100 +
                                    ' -20 - (-9) = -111.
                                    dblTarifa = dblTarifa * -1
                                    dblIvaTarifa = dblIvaTarifa * -1
                                    dblImporte = dblImporte * -1
                                    dblMonto = dblMonto * -1
                                    dblReembolso = dblReembolso * -1

                                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                                ElseIf dblIvaTarifa <> 0 And dblTarifa = 0 Then

                                    ' With a credit amount and no cash fare, the net is only the
                                    ' negated commission and refund. Example: monto 9 and
                                    ' reembolso 1 give -10.
                                    dblTotal = dblTarifa - (dblMonto + dblReembolso)

                                ElseIf dblTotal = 0 Then
                                    ' When the parsed column 103-111 total was zero and no earlier
                                    ' rule matched, the net is written as 0 even if the other
                                    ' amounts are not zero.
                                    dblTotal = 0
                                Else

                                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                                End If

                            End If

                            ' Variables map to columns in order: dblTarifa to conbsp_contado,
                            ' dblIvaTarifa to conbsp_credito, dblImporte to conbsp_impuestos,
                            ' dblMonto to conbsp_comision, dblReembolso to conbsp_iva_comision and
                            ' dblIvaComision to conbsp_gto_anulacion. Both reconciliation number
                            ' and quantity are fixed at 2.
                            strSQL = strSQL & CStr(dblTarifa) & ", "                 'Contado
                            strSQL = strSQL & CStr(dblIvaTarifa) & ", "              'Crédito
                            strSQL = strSQL & CStr(dblImporte) & ", "                'Impuestos
                            strSQL = strSQL & CStr(dblPctComision) & ", "           'Porcentaje de comisión
                            strSQL = strSQL & CStr(dblMonto) & ", "                  'Comisión
                            strSQL = strSQL & CStr(dblReembolso) & ", "              'IVA de comisión
                            strSQL = strSQL & CStr(dblIvaComision) & ", "            'Gasto de anulación
                            strSQL = strSQL & "0, "                                  'Otro uno
                            strSQL = strSQL & "0, "                                  'Otro dos
                            strSQL = strSQL & "0, "                                  'Otro tres
                            strSQL = strSQL & "0, "                                  'Marcar
                            strSQL = strSQL & "2, "                                  'Número de conciliación
                            strSQL = strSQL & "2, "                                  'Cantidad conciliada
                            strSQL = strSQL & "0, "                                  'Impuesto crédito
                            strSQL = strSQL & CStr(dblTotal) & ", "                  'Neto

                            ' The card text is only written when the credit amount is positive or
                            ' the record came from a CNJ line; otherwise an empty string is
                            ' stored.
                            If dblIvaTarifa > 0 Or strTarjeta = "CNJ" Then
                                strSQL = strSQL & "@Tarjeta, "  'Tarjeta de Crédito
                                myCmd.Parameters.AddWithValue("@Tarjeta", Trim(strTarjeta & ""))
                            Else
                                strSQL = strSQL & "'', "  'Tarjeta de Crédito
                            End If

                            ' Status and transaction type are concatenated as quoted literals.
                            ' They come only from the fixed values set in this function.
                            strSQL = strSQL & "'" & Trim(strEstatus & "") & "', "    'Estatus
                            strSQL = strSQL & "'" & Trim(strDomInt & "") & "', "     'Transacción
                            strSQL = strSQL & "@Observaciones, "    'Observaciones
                            myCmd.Parameters.AddWithValue("@Observaciones", Trim(strObservaciones & ""))
                            strSQL = strSQL & "0)"                    'Página

                            myCmd.CommandText = strSQL

                            Try

                                'Ejecuta la inserción en la base
                                myCmd.ExecuteScalar()

                                ' Only importe, MBOF1 and the total are cleared here. The other
                                ' amounts keep their values until the next detail line overwrites
                                ' them or a CNJ line zeroes them.
                                dblImporte = 0
                                dblMBOF1 = 0
                                dblTotal = 0

                            Catch FalloControlado As Exception

                                'Cierra la conexión a la base
                                cnAnt.Close()

                                ' A failed insert ends the whole load. Earlier rows remain in the
                                ' open transaction, and the caller decides whether to roll back.
                                Select Case intIdioma

                                    Case 1  'Español
                                        MessageBox.Show("Ocurrió el siguiente error: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                    Case 2  'Inglés
                                        MessageBox.Show("An error has occurred: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                    Case 3  'Portugués
                                        MessageBox.Show("O seguinte erro ocurriu: " & FalloControlado.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                End Select

                                Return False   'FIN DEL PROGRAMA CON ERROR
                            End Try

                            ' Clearing bConcepto lets strAgenteAnt follow the current code again.
                            ' Emptying strRen makes the next row fall back to strTipoBoleto unless
                            ' a new detail line sets strRen again.
                            bConcepto = False
                            strAgenteAnt = strAgente

                            If Len(strRen) > 0 Then
                                strRen = ""
                            End If

                        End If

                    End If

                    ' Lines containing "CNJ" take the second branch. Every other coded line sets
                    ' bConcepto, even when its ticket field is not numeric and nothing new is
                    ' parsed.
                    If InStr(1, strRenglon, "CNJ", CompareMethod.Binary) = 0 Then

                        bConcepto = True

                        ' Columns 6-15 hold the ticket number. Only when they are numeric are the
                        ' fields of this line read into the pending ticket.
                        If IsNumeric(Trim(Mid(strRenglon, 6, 10))) Then

                            ' The current heading becomes strRen, so this ticket is later typed by
                            ' the heading in force when it was read, not by any heading that
                            ' follows.
                            bCNJ = False
                            strRen = strTipoBoleto
                            strConjuntos = strTipoBoleto
                            dblImporte = 0
                            dblMBOF1 = 0

                            strBoleto = Trim(Mid(strRenglon, 6, 10))

                            strDomInt = "INTERNATIONAL"

                            ' Column 17 is the check digit, defaulting to 0 when it is not a
                            ' digit; the coupon is the trimmed columns 19-22.
                            If IsNumeric(Trim(Mid(strRenglon, 17, 1))) Then
                                intDigito = CInt(Trim(Mid(strRenglon, 17, 1)))
                            Else
                                intDigito = 0
                            End If
                            strCupon = Trim(Mid(strRenglon, 19, 4))

                            ' Columns 24-31 must parse as a date under the current culture;
                            ' otherwise the current date and time are stored instead.
                            If IsDate(Mid(strRenglon, 24, 8)) = True Then
                                datFecEmi = CDate(Mid(strRenglon, 24, 8))
                            Else
                                datFecEmi = Now
                            End If

                            ' Each amount has a sign column right after its value columns. A "-"
                            ' there, character code 45, makes the value negative. Commas in the
                            ' value become points and any "-" is stripped before the numeric test.
                            ' A value that still fails the test becomes 0.
                            If Len(Trim(Mid(strRenglon, 42, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 42, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 32-41 hold the fare written to conbsp_contado, with its sign
                            ' in column 42.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 32, 10)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblTarifa = CDbl(Replace(Replace(Trim(Mid(strRenglon, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    dblTarifa = CDbl(Replace(Replace(Trim(Mid(strRenglon, 32, 10)), ",", "."), "-", ""))
                                End If

                            Else
                                dblTarifa = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 52, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 52, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 43-51 hold the credit amount, with its sign in column 52. A
                            ' positive value also decides that the card text is written.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 43, 9)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblIvaTarifa = CDbl(Replace(Replace(Trim(Mid(strRenglon, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblIvaTarifa = CDbl(Replace(Replace(Trim(Mid(strRenglon, 43, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblIvaTarifa = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 62, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 62, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 53-61 hold the taxes, with the sign in column 62. The +=
                            ' adds onto values cleared just above, so each ticket ends with this
                            ' line's amount only.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 53, 9)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblMBOF1 += CDbl(Replace(Replace(Trim(Mid(strRenglon, 53, 9)), ",", "."), "-", "")) * -1
                                    dblImporte += CDbl(Replace(Replace(Trim(Mid(strRenglon, 53, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblMBOF1 += CDbl(Replace(Replace(Trim(Mid(strRenglon, 53, 9)), ",", "."), "-", ""))
                                    dblImporte += CDbl(Replace(Replace(Trim(Mid(strRenglon, 53, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblMBOF1 += 0
                                dblImporte += 0
                            End If

                            If Len(Trim(Mid(strRenglon, 69, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 69, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 63-68 hold the commission percentage, with the sign in
                            ' column 69. It is written unchanged, even for refund and ACM rows.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 63, 6)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblPctComision = CDbl(Replace(Replace(Trim(Mid(strRenglon, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dblPctComision = CDbl(Replace(Replace(Trim(Mid(strRenglon, 63, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                dblPctComision = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 78, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 78, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 70-77 hold the commission, with the sign in column 78.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 70, 8)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblMonto = CDbl(Replace(Replace(Trim(Mid(strRenglon, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    dblMonto = CDbl(Replace(Replace(Trim(Mid(strRenglon, 70, 8)), ",", "."), "-", ""))
                                End If
                            Else
                                dblMonto = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 92, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 92, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' The value range 79-92 includes its own sign column 92. Stripping "-"
                            ' lets a trailing minus still pass the numeric test while the sign
                            ' check applies it.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 79, 14)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblReembolso = CDbl(Replace(Replace(Trim(Mid(strRenglon, 79, 14)), ",", "."), "-", "")) * -1
                                Else
                                    dblReembolso = CDbl(Replace(Replace(Trim(Mid(strRenglon, 79, 14)), ",", "."), "-", ""))
                                End If
                            Else
                                dblReembolso = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 102, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 102, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 93-101 hold the amount written to conbsp_gto_anulacion, with
                            ' the sign in column 102. Only the refund formula adds it to the net.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 93, 9)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblIvaComision = CDbl(Replace(Replace(Trim(Mid(strRenglon, 93, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblIvaComision = CDbl(Replace(Replace(Trim(Mid(strRenglon, 93, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblIvaComision = 0
                            End If

                            If Len(Trim(Mid(strRenglon, 112, 1))) > 0 Then   'Validacion para saber si es negativo o positivo
                                If Asc(Trim(Mid(strRenglon, 112, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If
                            Else
                                bNegativo = False
                            End If

                            ' Columns 103-111 hold the printed total, with the sign in column 112.
                            ' It only matters when it is zero, which forces a zero net for
                            ' non-refund, non-ADM and non-ACM rows.
                            If IsNumeric(Replace(Replace(Trim(Mid(strRenglon, 103, 9)), ",", "."), "-", "")) = True Then

                                If bNegativo = True Then
                                    dblTotal = CDbl(Replace(Replace(Trim(Mid(strRenglon, 103, 9)), ",", "."), "-", "")) * -1
                                    dblTotalPrevio = dblTotal
                                Else
                                    dblTotal = CDbl(Replace(Replace(Trim(Mid(strRenglon, 103, 9)), ",", "."), "-", ""))
                                    dblTotalPrevio = dblTotal
                                End If
                            Else
                                dblTotal = 0
                                dblTotalPrevio = dblTotal
                            End If

                            ' Everything from column 113 on is the card text. It starting with
                            ' "CANC" marks the row CANCEL. The same text becomes the observations
                            ' unless it contains "CC".
                            strTarjeta = Trim(Mid(strRenglon, 113))

                            If Trim(Mid(strRenglon, 113, 4)) = "CANC" Then
                                strEstatus = "CANCEL"
                            Else
                                strEstatus = "ACTIVE"
                            End If

                            If InStr(1, Trim(Mid(strRenglon, 113)), "CC", CompareMethod.Binary) = 0 Then

                                strObservaciones = Trim(Mid(strRenglon, 113))

                            Else
                                strObservaciones = ""
                            End If

                        End If

                    Else

                        ' A CNJ line starts a pending ticket with zero amounts. Its date, status
                        ' and observations are carried over from the previous detail line.
                        bConcepto = True

                        strRen = strTipoBoleto

                        strBoleto = Trim(Mid(strRenglon, 6, 10))

                        If IsNumeric(Trim(Mid(strRenglon, 17, 1))) Then
                            intDigito = CInt(Trim(Mid(strRenglon, 17, 1)))
                        Else
                            intDigito = 0
                        End If

                        ' On CNJ lines the coupon is read from columns 30-33 instead of 19-22.
                        strCupon = Trim(Mid(strRenglon, 30, 4))

                        dblTarifa = 0
                        dblIvaTarifa = 0
                        dblImporte = 0
                        dblPctComision = 0
                        dblMonto = 0
                        dblReembolso = 0
                        dblIvaComision = 0
                        dblTotal = 0
                        dblTotalPrevio = 0

                        ' Setting the card to "CNJ" makes the insert write it through @Tarjeta
                        ' even though the credit amount is zero.
                        strTarjeta = "CNJ"

                    End If

                End If

                ' The cut skips the vbCr and the one character after it, which for CR LF line
                ' endings is the line feed.
                strText = Mid(strText, InStr(1, strText, vbCr, CompareMethod.Binary) + 2)

            Else

                bLoop = False

            End If

        Loop 'Renglones del sistema

        ' The last pending ticket is written here without checking bConcepto or the last line's
        ' ticket column. Only a non-empty numeric strBoleto is required.
        If Len(strBoleto) > 0 And IsNumeric(strBoleto) = True Then

            dblCounter = dblCounter + 1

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
            strSQL = strSQL & "conbsp_marcar, "
            strSQL = strSQL & "conbsp_concil_num, "
            strSQL = strSQL & "conbsp_concil_cant, "
            strSQL = strSQL & "conbsp_impuesto_credito, "
            strSQL = strSQL & "conbsp_neto, "
            strSQL = strSQL & "conbsp_tarjeta, "
            strSQL = strSQL & "conbsp_estatus, "
            strSQL = strSQL & "conbsp_domint, "
            strSQL = strSQL & "conbsp_observaciones, "
            strSQL = strSQL & "conbsp_pagina) "

            myCmd.Parameters.Clear()

            strSQL = strSQL & "VALUES("
            strSQL = strSQL & dblIdConcil & ", "
            strSQL = strSQL & dblCounter & ", "
            strSQL = strSQL & "@TipoBoleto, "  'Tipo Boleto
            ' The type comes from strConjuntos: the type used by the last in-loop insert, or the
            ' heading recorded when the last detail line was parsed.
            myCmd.Parameters.AddWithValue("@TipoBoleto", Trim(Mid(strConjuntos, 1, 80) & ""))
            strSQL = strSQL & "@Codigo, "   'Código de agente
            myCmd.Parameters.AddWithValue("@Codigo", Trim(strAgenteAnt & ""))
            strSQL = strSQL & "@Boleto, "   'Boleto (Billete)
            myCmd.Parameters.AddWithValue("@Boleto", Trim(strBoleto & ""))
            strSQL = strSQL & intDigito & ", "                     'Dígito
            strSQL = strSQL & "@Cupon, "               'Cupón
            myCmd.Parameters.AddWithValue("@Cupon", strCupon & "")
            strSQL = strSQL & "'" & Format(datFecEmi, "yyyyMMdd") & "', "     'Fecha de Emisión

            ' The refund test looks at strConjuntos, the same string used as the row type.
            If Mid(strConjuntos, 1, 3) = "REE" Or InStr(1, strConjuntos, "REFUND", CompareMethod.Binary) > 0 Then
                bInvertir = True
            Else
                bInvertir = False
            End If

            If bInvertir = True Then

                dblTarifa = dblTarifa * -1
                dblIvaTarifa = dblIvaTarifa * -1
                dblImporte = dblImporte * -1
                dblMonto = dblMonto * -1
                dblReembolso = dblReembolso * -1

                If dblIvaTarifa <> 0 And dblTarifa = 0 Then
                    dblTotal = dblTarifa - (dblMonto + dblReembolso)
                Else
                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso) + dblIvaComision
                End If

            Else

                ' The ADM test reads strRen and strTipoBoleto, while the ACM test below reads
                ' strConjuntos and strTipoBoleto. The rule chosen can therefore differ from the
                ' in-loop insert for the same text.
                If InStr(1, strRen, "A.D.M", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "A.D.M", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "A.D.M", CompareMethod.Binary) > 0 And Len(strRen) = 0) Or InStr(1, strRen, "ADM", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "ADM", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "ADM", CompareMethod.Binary) > 0 And Len(strRen) = 0) Then

                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                ElseIf InStr(1, strConjuntos, "A.C.M", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "A.C.M", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "A.C.M", CompareMethod.Binary) > 0 And Len(strRen) = 0) Or (InStr(1, strConjuntos, "ACM", CompareMethod.Binary) > 0 Or (InStr(1, strTipoBoleto, "ACM", CompareMethod.Binary) > 0 And bTotal = False) Or (InStr(1, strTipoBoleto, "ACM", CompareMethod.Binary) > 0 And Len(strRen) = 0)) Then

                    dblTarifa = dblTarifa * -1
                    dblIvaTarifa = dblIvaTarifa * -1
                    dblImporte = dblImporte * -1
                    dblMonto = dblMonto * -1
                    dblReembolso = dblReembolso * -1

                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                ElseIf dblIvaTarifa <> 0 And dblTarifa = 0 Then

                    dblTotal = dblTarifa - (dblMonto + dblReembolso)

                ElseIf dblTotal = 0 Then

                    dblTotal = 0

                Else

                    dblTotal = dblTarifa + dblImporte - (dblMonto + dblReembolso)

                End If

            End If

            ' Same column mapping and fixed values as the in-loop insert.
            strSQL = strSQL & CStr(dblTarifa) & ", "                 'Contado
            strSQL = strSQL & CStr(dblIvaTarifa) & ", "              'Crédito
            strSQL = strSQL & CStr(dblImporte) & ", "                'Impuestos
            strSQL = strSQL & CStr(dblPctComision) & ", "           'Porcentaje de comisión
            strSQL = strSQL & CStr(dblMonto) & ", "                  'Comisión
            strSQL = strSQL & CStr(dblReembolso) & ", "              'IVA de comisión
            strSQL = strSQL & CStr(dblIvaComision) & ", "            'Gasto de anulación
            strSQL = strSQL & "0, "                                  'Otro uno
            strSQL = strSQL & "0, "                                  'Otro dos
            strSQL = strSQL & "0, "                                  'Otro tres
            strSQL = strSQL & "0, "                                  'Marcar
            strSQL = strSQL & "2, "                                  'Número de conciliación
            strSQL = strSQL & "2, "                                  'Cantidad conciliada
            strSQL = strSQL & "0, "                                  'Impuesto crédito
            strSQL = strSQL & CStr(dblTotal) & ", "                  'Neto

            If dblIvaTarifa > 0 Or strTarjeta = "CNJ" Then
                strSQL = strSQL & "@Tarjeta, "  'Tarjeta de Crédito
                myCmd.Parameters.AddWithValue("@Tarjeta", Trim(strTarjeta & ""))
            Else
                strSQL = strSQL & "'', "  'Tarjeta de Crédito
            End If

            strSQL = strSQL & "'" & Trim(strEstatus & "") & "', "    'Estatus
            strSQL = strSQL & "'" & Trim(strDomInt & "") & "', "     'Transacción
            strSQL = strSQL & "@Observaciones, "    'Observaciones
            myCmd.Parameters.AddWithValue("@Observaciones", Trim(strObservaciones & ""))
            strSQL = strSQL & "0)"                    'Página

            myCmd.CommandText = strSQL

            Try

                'Ejecuta la inserción en la base
                myCmd.ExecuteScalar()

                ' Only importe and MBOF1 are cleared after the final insert, since no further rows
                ' follow.
                dblImporte = 0
                dblMBOF1 = 0

            Catch FalloControlado As Exception

                'Cierra la conexión a la base
                cnAnt.Close()

                ' Same reporting as the other failures: the lookup connection is closed and False
                ' is returned, with myTrans left to the caller.
                Select Case intIdioma

                    Case 1  'Español
                        MessageBox.Show("Ocurrió el siguiente error: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Case 2  'Inglés
                        MessageBox.Show("An error has occurred: '" & FalloControlado.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Case 3  'Portugués
                        MessageBox.Show("O seguinte erro ocurriu: " & FalloControlado.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Select

                Return False   'FIN DEL PROGRAMA CON ERROR

            End Try

        End If

        'Cierra la conexión a la base
        cnAnt.Close()

        ' The lookup connection is closed here. The PDF was closed after extraction; myTrans is left as it is.
        Return True    'FIN DEL PROGRAMA EXITOSAMENTE

    End Function

#End Region

End Module

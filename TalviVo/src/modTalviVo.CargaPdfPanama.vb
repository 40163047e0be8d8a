' Reads a Panama BSP sales report from a PDF file and writes one reconciliation row per ticket
' into tsr_conciliacion_bsp. InfoPDFNetPAN extracts the whole document as text with PDFBox, checks
' the IATA code and the report period, then walks the text one carriage-return-terminated line at
' a time. Heading lines switch the current payment type. Each ticket line is parsed from fixed
' character columns into a pending ticket, which is deleted and then inserted when the next ticket
' line arrives; the last one is written after the loop. Writes use the caller's connection and
' transaction, while code lookups use a second connection from DbConn that is closed on each
' handled error and at the end.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Module modTalviVo

    ''' <summary>
    ''' Returns True after the pending tickets are written, or when the extracted text is empty, and
    ''' False after a validation message or a handled database error. dblIdConcil scopes every
    ''' DELETE and INSERT, and bIATAFree skips the IATA check. cnObj must be open and myTrans active
    ''' on it, because every delete and insert runs inside that transaction. Nothing is rolled back
    ''' here, so after False the caller decides what happens to the rows already written.
    ''' </summary>
    Public Function InfoPDFNetPAN(ByVal strArchBSP As String, _
                           ByVal strIata As String, _
                           ByVal dtFecIni As Date, _
                           ByVal dtFecFin As Date, _
                           ByVal dblIdConcil As Double, _
                           ByVal dtFecIniVal As Date, _
                           ByVal dtFecFinVal As Date, _
                           ByVal bIATAFree As Boolean, _
                           ByVal cnObj As SqlConnection, _
                           ByVal myTrans As SqlTransaction) As Boolean


        'Abrir el archivo importado en el objeto 
        Dim objDocument As org.pdfbox.pdmodel.PDDocument = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        'Uso PDFStripper, esto me dà como resultado un string
        'se trabaja una rutina automàtica.
        Dim objStripper As org.pdfbox.util.PDFTextStripper = New org.pdfbox.util.PDFTextStripper()

        ' mySqlCon with mySqlCmd2 serves the per-line code lookups, while mySqlCmd runs on cnObj
        ' inside myTrans for the deletes and inserts.
        Dim mySqlCon As SqlConnection
        Dim mySqlCmd As SqlCommand
        Dim mySqlCmd2 As SqlCommand

        Dim dblICA As Double

        Dim strTemp As String

        Dim dblImpTot As Double

        Dim bCorre As Boolean
        Dim bPrimeraOficina As Boolean
        Dim bTotales As Boolean

        Dim lngLargoCadena As Double
        Dim strLinea As String

        Dim dblTotalDebeHaber As Double

        'valores
        Dim dblCom As Double
        Dim dblMonto As Double
        Dim dblTar As Double
        Dim dblIva As Double
        Dim dblComEmp As Double
        Dim dblOtroImp As Double
        Dim dblOtroUno As Double
        Dim dblAnul As Double

        'datos boleto
        Dim dtFecVta As Date
        ' strNumBol, strNumCupon, intNumCupones, dtFecVta and the amount variables together hold
        ' the pending ticket, which is written only when the next ticket line or the end of the
        ' text is reached.
        Dim strNumBol As String
        Dim strNumCupon As String
        Dim strEstatusBoleto As String
        Dim strTipoFacturacion As String
        ' strFormaPago is the current section heading, and strOtrosExtras is the heading that the
        ' pending ticket was read under.
        Dim strFormaPago As String
        Dim strNitAgte As String
        Dim strOtrosExtras As String
        Dim strTipEmision As String

        Dim intNumCupones As Integer
        Dim bNegativo As Boolean
        Dim bObservacion As Boolean


        Dim strRegBSP As String

        Dim strCodCia As String
        Dim strCodCiaA1 As String

        Dim dblRembolsos As Double
        Dim bEncontroTotales As Boolean

        Dim bCajero As Boolean = False

        'PARA PDFBox - El archivo a procesar
        Dim buffer As String
        ' The document is closed in Finally, so the PDF file is released even if text extraction
        ' throws; that exception still propagates to the caller.
        Try
            buffer = objStripper.getText(objDocument)
        Finally
            objDocument.close()
        End Try

        ' On an empty text both checks are skipped. The loop then finds no carriage return, no
        ' ticket is pending, and the function returns True without writing anything.
        If Len(buffer) > 0 Then

            ' The IATA code must occur as a substring of the value GetSetting reads for
            ' application "ANT", section strLlave and key "CI". Both exits in these checks happen
            ' before DbConn is called, so there is no connection to close.
            If Not bIATAFree AndAlso InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And Not bIATAFree Then
                MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                InfoPDFNetPAN = False
                Exit Function
            End If

            ' Both ends of the report period must lie inside fechaActIni..fechaActFin, inclusive.
            ' For example, a report for the 1st to the 15th passes when the active range spans the
            ' whole month, but fails if either date falls outside it.
            If Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) Or _
               Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                InfoPDFNetPAN = False
                Exit Function
            End If

        End If

        '//Conectar a objeto de base de datos
        mySqlCon = DbConn()


        'Definir objeto tipo comando
        mySqlCmd = New SqlCommand
        'Establecer objeto de conexiòn
        mySqlCmd.Connection = cnObj
        'Establecer objeto de transacciòn
        mySqlCmd.Transaction = myTrans

        'Definir objeto tipo comando
        mySqlCmd2 = New SqlCommand
        'Establecer objeto de conexiòn
        mySqlCmd2.Connection = mySqlCon

        ' Every row gets this value in conbsp_domint, since nothing in the loop changes it.
        strTipoFacturacion = "DOMESTICO"

        'ESTABLECER TAMAÑO DEL STRING PDF
        lngLargoCadena = Len(buffer)

        ' dblRembolsos is the per-file sequence stored in conbsp_id. It starts at 0 and is
        ' incremented just before each insert, so rows get 1, 2, 3 in write order.
        dblRembolsos = 0
        bCorre = True
        bObservacion = False
        ' bPrimeraOficina stays False until the first ticket line has been parsed. While it is
        ' False, a ticket line copies its office code into strCodCiaA1 and no pending ticket is
        ' flushed.
        bPrimeraOficina = False
        Do While bCorre

            'BUSCA SI ES UN NUEVO BOLETO
            strLinea = buffer

            ' A line is the text before the first Chr(13). The loop ends when no carriage return
            ' remains, so any text after the last one is never parsed.
            If InStr(1, strLinea, Chr(13)) > 0 Then

                'EXTRAE LINEA
                strLinea = Mid(strLinea, 1, InStr(1, strLinea, Chr(13)) - 1)

                'VERIFICA CUANTOS TIPOS DE REGISTRO TOTAL HAY
                If Trim(Mid(strLinea, 1, 3)) = "TOT" Then
                    bTotales = True
                End If

                'SI ES NUEVO BOLETO LEER LOS SIGUIENTES 3 CARACTERES ALFANUMERICOS
                strRegBSP = "SELECT COUNT(*) AS cuantos "

                ' The lookup decides whether characters 2-5 of the line hold a known BSP code.
                ' Code '000' is excluded, so it never counts as a match.
                strRegBSP = strRegBSP & "FROM "
                strRegBSP = strRegBSP & "tsr_codigo_bsp "

                strRegBSP = strRegBSP & "WHERE "
                strRegBSP = strRegBSP & "codbsp_codigo = @codbsp_codigo AND "
                strRegBSP = strRegBSP & "codbsp_codigo <> '000'"

                'Asignar instrucción
                mySqlCmd2.CommandText = strRegBSP
                ' mySqlCmd2 is reused for every line, so its parameters are cleared first;
                ' otherwise AddWithValue would add a second @codbsp_codigo.
                mySqlCmd2.Parameters.Clear()
                mySqlCmd2.Parameters.AddWithValue("@codbsp_codigo", Trim(Mid(strLinea, 2, 4) & ""))

                Dim existeBSP As Integer = 0

                Try
                    ' This query runs on the DbConn connection and is not part of myTrans.
                    existeBSP = CInt(mySqlCmd2.ExecuteScalar)

                    ' A line counts as a ticket line when its code is known, or when characters
                    ' 2-5 are blank and characters 6-15 hold a ten-character number; such a
                    ' blank-code line inherits the previous office code below.
                    If existeBSP > 0 Or _
                      (Len(Trim(Mid(strLinea, 2, 4))) = 0 And existeBSP = 0 And _
                      IsNumeric(Mid(strLinea, 6, 10)) And Len(Trim(Mid(strLinea, 6, 10))) = 10) Then

                        strCodCia = Trim(Mid(strLinea, 2, 4))

                        ' Before the first ticket, the code is also copied to strCodCiaA1, which
                        ' holds the office code of the pending ticket from then on and advances
                        ' after each insert.
                        If Not bPrimeraOficina Then
                            strCodCiaA1 = strCodCia
                        End If

                        ' A blank code takes strCodCiaA1. For example, a line with code X followed
                        ' by a line with blank columns 2-5 gives both tickets code X.
                        If Len(strCodCia) <= 0 Then
                            strCodCia = strCodCiaA1
                        End If

                        bObservacion = True

                    Else
                        bObservacion = False
                    End If

                Catch myException As Exception
                    ' On a database error the lookup connection is closed and False is returned
                    ' while myTrans is left to the caller. The message language follows intIdioma:
                    ' 1, 2 or 3, and any other value shows no message.
                    mySqlCon.Close()
                    InfoPDFNetPAN = False

                    'Si Español
                    Select Case intIdioma
                        Case 1
                            System.Windows.Forms.MessageBox.Show("Ocurrió el siguiente error: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            System.Windows.Forms.MessageBox.Show("An error has occurred: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            System.Windows.Forms.MessageBox.Show("O seguinte erro ocurriu: " & myException.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    Exit Function

                End Try

                'AQUI ACUMULO EN LOS TOTALES
                Select Case Trim(Mid(strLinea, 8, 3))

                    ' Characters 8-10 mark a payment-type heading. Before switching, the old type
                    ' is kept in strOtrosExtras, so a ticket still pending from the previous
                    ' section is written with the type it was read under.
                    Case "ELE", "REE", "ADM", "ACM", "VIR"

                        If strOtrosExtras <> strFormaPago Then
                            strOtrosExtras = strFormaPago
                        End If

                        ' For these codes the type is the rest of the line from character 8,
                        ' whereas OPT and TRA below keep the whole trimmed line.
                        strFormaPago = Trim(Mid(strLinea, 8))

                    Case "OPT"

                        If strOtrosExtras <> strFormaPago Then
                            strOtrosExtras = strFormaPago
                        End If

                        strFormaPago = Trim(Mid(strLinea, 1))

                    Case "TRA"

                        If strOtrosExtras <> strFormaPago Then
                            strOtrosExtras = strFormaPago
                        End If

                        strFormaPago = Trim(Mid(strLinea, 1))

                    Case Else

                        ' Any other line containing REFUNDS sets a fixed type, and its REFUND text
                        ' makes the sign check treat the following tickets as credit notes.
                        If InStr(1, strLinea, "REFUNDS") > 0 Then

                            If strOtrosExtras <> strFormaPago Then
                                strOtrosExtras = strFormaPago
                            End If

                            strFormaPago = "AUTO REFUNDS GDS"

                        End If

                End Select

                ' bEncontroTotales is set by a line containing TOT and cleared by a line
                ' containing "END " with its space; if one line contains both, it ends cleared. It
                ' only affects the A.C.M/ACM sign rule inside the loop.
                If InStr(1, strLinea, "TOT") > 0 Then

                    bEncontroTotales = True

                End If

                If InStr(1, strLinea, "END ") > 0 Then

                    bEncontroTotales = False

                End If

                'INTERCAMBIA VALORES SI VIENE CODIGO DE PAIS DESPUES DEL NUMERO DE DOCUMENTO
                If bObservacion Then

                    ' A new ticket line flushes the pending one. This runs only after a first
                    ' ticket was parsed, the pending number is non-empty and numeric, and
                    ' characters 6-15 of the current line are numeric.
                    If bPrimeraOficina AndAlso Len(strNumBol) > 0 And IsNumeric(strNumBol) And _
                          IsNumeric(Trim(Mid(strLinea, 6, 10))) Then

                        'ACUMULA EN REGISTRO DE CONCILIACION DE BSP LOS VALORES OBTENIDOS
                        dblRembolsos = dblRembolsos + 1

                        'ANTES DE INSERTAR VERIFICAR SI ESTE BOLETO YA ESTA EN BASE PARA ELIMINARLO
                        strRegBSP = "DELETE "

                        ' Deleting the ticket within this concil_id first makes a re-import
                        ' replace its row instead of adding a duplicate, and rows of other
                        ' reconciliations are untouched.
                        strRegBSP = strRegBSP & "FROM tsr_conciliacion_bsp "

                        'UNICAMENTE DEL CONSOLIDADO DEL BSP QUE SE ESTA SUBIENDO
                        strRegBSP = strRegBSP & "WHERE "
                        strRegBSP = strRegBSP & "concil_id = " & dblIdConcil & " AND "
                        strRegBSP = strRegBSP & "conbsp_boleto = @conbsp_boleto"

                        'Asignar instrucción
                        mySqlCmd.CommandText = strRegBSP
                        mySqlCmd.Parameters.Clear()
                        mySqlCmd.Parameters.AddWithValue("@conbsp_boleto", Trim(strNumBol))

                        Try
                            ' The DELETE runs inside myTrans and its return value is ignored.
                            mySqlCmd.ExecuteScalar()

                        Catch myException As Exception
                            mySqlCon.Close()
                            InfoPDFNetPAN = False

                            'Si Español
                            Select Case intIdioma
                                Case 1
                                    System.Windows.Forms.MessageBox.Show("Ocurrió el siguiente error: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    System.Windows.Forms.MessageBox.Show("An error has occurred: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    System.Windows.Forms.MessageBox.Show("O seguinte erro ocurriu: " & myException.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select

                            Exit Function
                        End Try

                        strRegBSP = ""
                        ' The DELETE's @conbsp_boleto is still attached, so the parameters are
                        ' cleared before the INSERT adds it again.
                        mySqlCmd.Parameters.Clear()
                        ' The column list and the VALUES list must keep the same order. Some
                        ' values are concatenated as literals and the rest are parameters, and the
                        ' copy after the loop must match.
                        strRegBSP = "INSERT INTO tsr_conciliacion_bsp("
                        strRegBSP = strRegBSP & "concil_id, "
                        strRegBSP = strRegBSP & "conbsp_id, "
                        strRegBSP = strRegBSP & "conbsp_tipo_boleto, "
                        strRegBSP = strRegBSP & "conbsp_codigo, "
                        strRegBSP = strRegBSP & "conbsp_boleto, "
                        strRegBSP = strRegBSP & "conbsp_digito, "
                        strRegBSP = strRegBSP & "conbsp_cupon, "
                        strRegBSP = strRegBSP & "conbsp_fecha_emision, "
                        strRegBSP = strRegBSP & "conbsp_contado, "
                        strRegBSP = strRegBSP & "conbsp_credito, "
                        strRegBSP = strRegBSP & "conbsp_impuestos, "
                        strRegBSP = strRegBSP & "conbsp_pct_comision, "
                        strRegBSP = strRegBSP & "conbsp_comision, "
                        strRegBSP = strRegBSP & "conbsp_iva_comision, "
                        strRegBSP = strRegBSP & "conbsp_gto_anulacion, "
                        strRegBSP = strRegBSP & "conbsp_otro_uno, "
                        strRegBSP = strRegBSP & "conbsp_otro_dos, "
                        strRegBSP = strRegBSP & "conbsp_otro_tres, "
                        strRegBSP = strRegBSP & "conbsp_neto, "
                        strRegBSP = strRegBSP & "conbsp_tarjeta, "
                        strRegBSP = strRegBSP & "conbsp_estatus, "
                        strRegBSP = strRegBSP & "conbsp_domint, "
                        strRegBSP = strRegBSP & "conbsp_observaciones, "
                        strRegBSP = strRegBSP & "conbsp_pagina) "

                        strRegBSP = strRegBSP & "VALUES("
                        strRegBSP = strRegBSP & dblIdConcil & ", "
                        strRegBSP = strRegBSP & dblRembolsos & ", "

                        ' The type is the heading the pending ticket was read under when
                        ' strOtrosExtras is set, otherwise the current heading. It is capped at 80
                        ' characters and also saved in strTemp.
                        If Len(strOtrosExtras) > 0 Then
                            strTemp = strOtrosExtras
                            strRegBSP = strRegBSP & "@conbsp_tipo_boleto, "
                            mySqlCmd.Parameters.AddWithValue("@conbsp_tipo_boleto", Trim(Mid(strOtrosExtras, 1, 80) & ""))
                        Else
                            strTemp = strFormaPago
                            strRegBSP = strRegBSP & "@conbsp_tipo_boleto, "
                            mySqlCmd.Parameters.AddWithValue("@conbsp_tipo_boleto", Trim(Mid(strFormaPago, 1, 80) & ""))
                        End If

                        strRegBSP = strRegBSP & "@conbsp_codigo, "
                        ' strCodCiaA1 still holds the pending ticket's office at this point, and
                        ' it advances to the current line's code only after the insert.
                        mySqlCmd.Parameters.AddWithValue("@conbsp_codigo", Trim(strCodCiaA1 & ""))

                        strRegBSP = strRegBSP & "@conbsp_boleto, "
                        mySqlCmd.Parameters.AddWithValue("@conbsp_boleto", Trim(strNumBol & ""))
                        ' conbsp_digito receives the single digit at character 17 of the ticket
                        ' line, or 0 when that character is not a digit.
                        strRegBSP = strRegBSP & intNumCupones & ", "
                        strRegBSP = strRegBSP & "@conbsp_cupon, "
                        mySqlCmd.Parameters.AddWithValue("@conbsp_cupon", strNumCupon & "")
                        ' The sale date is written as an unseparated yyyyMMdd string literal, a
                        ' form SQL Server reads the same whatever its date-format settings are.
                        strRegBSP = strRegBSP & "'" & Format(dtFecVta, "yyyyMMdd") & "', "

                        'VERIFICAR SI ES UN MONTO NEGATIVO CUANDO ES NOTA DE CREDITO
                        If Len(strOtrosExtras) > 0 Then
                            ' A type that starts with REE or contains REFUND marks a credit note.
                            If Mid(strOtrosExtras, 1, 3) = "REE" Or InStr(1, strOtrosExtras, "REFUND") > 0 Then
                                bNegativo = True
                            Else
                                bNegativo = False
                            End If
                        Else
                            If Mid(strFormaPago, 1, 3) = "REE" Or InStr(1, strFormaPago, "REFUND") > 0 Then
                                bNegativo = True
                            Else
                                bNegativo = False
                            End If
                        End If

                        'VERIFICA QUE NO SEA CUENTA POR COBRAR Y QUE LOS MÒNTOS SEAN NEGATIVOS
                        If bNegativo Then
                            ' The flip applies to values already signed from the line's own sign
                            ' columns. A refund amount printed as 125.50 with '-' is stored as
                            ' 125.5, and one printed without it as -125.5. dblComEmp, dblICA and
                            ' dblOtroUno keep their sign.
                            dblMonto = dblMonto * -1
                            dblCom = dblCom * -1
                            dblIva = dblIva * -1
                            dblAnul = dblAnul * -1
                            dblTar = dblTar * -1
                            dblImpTot = dblImpTot * -1
                        ElseIf InStr(1, strOtrosExtras, "A.C.M", CompareMethod.Binary) > 0 Or _
                           InStr(1, strFormaPago, "A.C.M", CompareMethod.Binary) > 0 And Not bEncontroTotales Or _
                           InStr(1, strFormaPago, "A.C.M", CompareMethod.Binary) > 0 And Len(strOtrosExtras) = 0 Or _
                           InStr(1, strOtrosExtras, "ACM", CompareMethod.Binary) > 0 Or _
                           InStr(1, strFormaPago, "ACM", CompareMethod.Binary) > 0 And Not bEncontroTotales Or _
                           InStr(1, strFormaPago, "ACM", CompareMethod.Binary) > 0 And Len(strOtrosExtras) = 0 Then

                            ' In VB, And binds tighter than Or. The rule therefore reads: the
                            ' pending type contains A.C.M or ACM, or the current heading does and
                            ' either no totals block is open or no pending type is set. The
                            ' comparison is binary, so lowercase text does not match.
                            dblMonto = dblMonto * -1
                            dblCom = dblCom * -1
                            dblIva = dblIva * -1
                            dblAnul = dblAnul * -1
                            dblTar = dblTar * -1
                            dblImpTot = dblImpTot * -1

                        End If

                        ' Values are positional. dblMonto goes to conbsp_contado, dblCom to
                        ' conbsp_credito, dblIva to conbsp_impuestos, dblComEmp to
                        ' conbsp_pct_comision, dblAnul to conbsp_comision, dblTar to
                        ' conbsp_iva_comision, dblICA to conbsp_gto_anulacion and dblOtroUno to
                        ' conbsp_otro_uno. Keep this order in step with the column list above and
                        ' with the copy after the loop. Amounts are written with a period as
                        ' the decimal separator whatever the current culture.
                        strRegBSP = strRegBSP & dblMonto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblComEmp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblAnul.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblTar.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblICA.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                        strRegBSP = strRegBSP & dblOtroUno.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                        'DOS CAMPOS DE OTROS IMPUESTOS EN BLANCO
                        strRegBSP = strRegBSP & "0, "
                        ' conbsp_otro_dos and conbsp_otro_tres are always 0.
                        strRegBSP = strRegBSP & "0, "

                        ' conbsp_neto receives dblImpTot, the field from characters 103-111, after
                        ' any sign flip.
                        strRegBSP = strRegBSP & dblImpTot.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                        ' conbsp_tarjeta takes the trailing text only when the commission after
                        ' the flip is positive or the ticket is a conjunction; otherwise it is an
                        ' empty string. For example, a refund commission printed as 10 becomes -10
                        ' and gets ''.
                        If dblCom > 0 Or strTipEmision = "CONJUNTO" Then
                            strRegBSP = strRegBSP & "@conbsp_tarjeta, "
                            mySqlCmd.Parameters.AddWithValue("@conbsp_tarjeta", Trim(strTipEmision & ""))
                        Else
                            strRegBSP = strRegBSP & "'', "
                        End If

                        ' Status and billing type go in as quoted literals. Their values come only
                        ' from this function: ACTIVO, CANCELADO or DOMESTICO, or empty if the
                        ' first ticket was a conjunction.
                        strRegBSP = strRegBSP & "'" & Trim(strEstatusBoleto & "") & "', "
                        strRegBSP = strRegBSP & "'" & Trim(strTipoFacturacion & "") & "', "
                        strRegBSP = strRegBSP & "@conbsp_observaciones, "
                        ' conbsp_observaciones takes strNitAgte, the trailing text from character
                        ' 113 unless that text contains CC.
                        mySqlCmd.Parameters.AddWithValue("@conbsp_observaciones", Trim(strNitAgte & ""))
                        ' conbsp_pagina is always 0.
                        strRegBSP = strRegBSP & "0)"

                        'Asignar instrucción
                        mySqlCmd.CommandText = strRegBSP

                        Try
                            mySqlCmd.ExecuteScalar()
                            dblIva = 0

                        Catch myException As Exception
                            mySqlCon.Close()
                            InfoPDFNetPAN = False

                            'Si Español
                            Select Case intIdioma
                                Case 1
                                    System.Windows.Forms.MessageBox.Show("Ocurrió el siguiente error: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    System.Windows.Forms.MessageBox.Show("An error has occurred: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    System.Windows.Forms.MessageBox.Show("O seguinte erro ocurriu: " & myException.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select

                            Exit Function
                        End Try

                        ' Every ticket line reaches one of the two branches below, and both set
                        ' this flag back to True in the same pass.
                        bPrimeraOficina = False

                        ' The current line's code becomes the pending office code, matching the
                        ' ticket about to be parsed.
                        strCodCiaA1 = strCodCia

                        If Len(strOtrosExtras) > 0 Then
                            strOtrosExtras = ""
                        End If
                    End If

                    ' Lines without CNJ carry full amounts, while lines containing CNJ are
                    ' conjunction tickets recorded with zero amounts.
                    If InStr(1, strLinea, "CNJ") = 0 Then

                        bPrimeraOficina = True

                        ' Only a numeric number in characters 6-15 starts a new pending ticket;
                        ' otherwise the previous pending values stay as they were.
                        If IsNumeric(Trim(Mid(strLinea, 6, 10))) Then

                            bTotales = False

                            ' The ticket keeps the heading it appeared under in strOtrosExtras,
                            ' and strTemp holds the same value for the insert after the loop.
                            strOtrosExtras = strFormaPago
                            strTemp = strFormaPago

                            dblIva = 0
                            strNumBol = Trim(Mid(strLinea, 6, 10))

                            'ES BUSCAR SI LE SUMO EL DIGITO VERIFICADOR
                            If IsNumeric(Trim(Mid(strLinea, 17, 1))) = True Then
                                ' Character 17 is the digit stored in conbsp_digito. Character 18
                                ' is skipped, and characters 19-22 are the coupon text.
                                intNumCupones = CInt(Trim(Mid(strLinea, 17, 1)))
                            Else
                                intNumCupones = 0
                            End If

                            strNumCupon = Trim(Mid(strLinea, 19, 4))
                            ' Characters 24-31 are read as a date under the current culture's
                            ' rules. When IsDate rejects them, the current date is used instead,
                            ' and the insert keeps only yyyyMMdd.
                            If IsDate(Mid(strLinea, 24, 8)) Then
                                dtFecVta = CDate(Mid(strLinea, 24, 8))
                            Else
                                dtFecVta = Now
                            End If



                            'Es negativo
                            If Len(Trim(Mid(strLinea, 42, 1))) > 0 Then

                                ' Each amount has a sign column right after its digits. Asc 45 is
                                ' the minus character, and a blank sign column means positive.
                                If Asc(Trim(Mid(strLinea, 42, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Parsing turns each comma into a period, removes minus signs and
                            ' converts the text; a non-numeric field yields 0. Example: digits
                            ' 125.50 with '-' in column 42 give dblMonto = -125.5.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblMonto = CDbl(Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    dblMonto = CDbl(Replace(Replace(Trim(Mid(strLinea, 32, 10)), ",", "."), "-", ""))
                                End If
                            Else
                                dblMonto = 0
                            End If


                            'Es negativo
                            If Len(Trim(Mid(strLinea, 52, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 52, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 43-51, with the sign in 52, give dblCom.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblCom = CDbl(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblCom = CDbl(Replace(Replace(Trim(Mid(strLinea, 43, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblCom = 0
                            End If


                            'Es negativo
                            If Len(Trim(Mid(strLinea, 62, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 62, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 53-61, with the sign in 62, give dblIva.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblIva = CDbl(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dblIva = CDbl(Replace(Replace(Trim(Mid(strLinea, 53, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dblIva = 0
                            End If

                            'Es negativo
                            If Len(Trim(Mid(strLinea, 102, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 102, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If
                            'Es negativo
                            If Len(Trim(Mid(strLinea, 69, 1))) > 0 Then

                                ' The sign for dblComEmp comes from character 69, because this
                                ' test runs after the one on character 102 and replaces its
                                ' result.
                                If Asc(Trim(Mid(strLinea, 69, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 63-68 give dblComEmp, which is written to
                            ' conbsp_pct_comision and is never flipped for refunds.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblComEmp = CDbl(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dblComEmp = CDbl(Replace(Replace(Trim(Mid(strLinea, 63, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                dblComEmp = 0
                            End If

                            'Es negativo
                            If Len(Trim(Mid(strLinea, 78, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 78, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 70-77, with the sign in 78, give dblAnul.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblAnul = CDbl(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    dblAnul = CDbl(Replace(Replace(Trim(Mid(strLinea, 70, 8)), ",", "."), "-", ""))
                                End If
                            Else
                                dblAnul = 0
                            End If

                            'Es negativo
                            If Len(Trim(Mid(strLinea, 95, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 95, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 79-94, with the sign in 95, give dblTar. Character 95 is
                            ' also the first character of the dblOtroUno field below.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblTar = CDbl(Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", "")) * -1
                                Else
                                    dblTar = CDbl(Replace(Replace(Trim(Mid(strLinea, 79, 16)), ",", "."), "-", ""))
                                End If
                            Else
                                dblTar = 0
                            End If

                            'Es negativo
                            If Len(Trim(Mid(strLinea, 112, 1))) > 0 Then

                                If Asc(Trim(Mid(strLinea, 112, 1))) = 45 Then
                                    bNegativo = True
                                Else
                                    bNegativo = False
                                End If

                            Else
                                bNegativo = False
                            End If

                            ' Characters 103-111, with the sign in 112, give dblImpTot, and
                            ' dblOtroImp receives a copy.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) = True Then
                                If bNegativo = True Then
                                    dblImpTot = CDbl(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", "")) * -1
                                    dblOtroImp = dblImpTot
                                Else
                                    dblImpTot = CDbl(Replace(Replace(Trim(Mid(strLinea, 103, 9)), ",", "."), "-", ""))
                                    dblOtroImp = dblImpTot
                                End If
                            Else
                                dblImpTot = 0
                                dblOtroImp = dblImpTot
                            End If


                            ' dblOtroUno reads characters 95-101 with every minus removed and no
                            ' sign column, so it is never negative.
                            If IsNumeric(Replace(Replace(Trim(Mid(strLinea, 95, 7)), ",", "."), "-", "")) = True Then
                                dblOtroUno = CDbl(Replace(Replace(Trim(Mid(strLinea, 95, 7)), ",", "."), "-", ""))
                            Else
                                dblOtroUno = 0
                            End If

                            ' The text from character 113 onward is used three times: as the
                            ' emission text for conbsp_tarjeta, for the status test and as the
                            ' observation text.
                            strTipEmision = Trim(Mid(strLinea, 113))

                            ' Only the exact six characters CANCEL at positions 113-118 mark a
                            ' ticket as cancelled.
                            If Trim(Mid(strLinea, 113, 6)) = "CANCEL" Then
                                strEstatusBoleto = "CANCELADO"
                            Else
                                strEstatusBoleto = "ACTIVO"
                            End If

                            ' InStr compares case-sensitively here, so only an uppercase CC
                            ' empties the observation text.
                            If InStr(1, Trim(Mid(strLinea, 113)), "CC") = 0 Then
                                strNitAgte = Trim(Mid(strLinea, 113))
                            Else
                                strNitAgte = ""
                            End If

                        End If

                    Else

                        ' A conjunction line starts a new pending ticket even when its number is
                        ' not numeric, while the insert after the loop runs only for a numeric
                        ' number.
                        bPrimeraOficina = True

                        'FORMA DE PAGO COMO UN NUMERO SI ES CONJUNTO, O SEA TIENE CUPONES
                        strOtrosExtras = strFormaPago
                        strNumBol = Trim(Mid(strLinea, 6, 10))
                        'ES BUSCAR SI LE SUMO EL DIGITO VERIFICADOR
                        If IsNumeric(Trim(Mid(strLinea, 17, 1))) = True Then
                            intNumCupones = CInt(Trim(Mid(strLinea, 17, 1)))
                        Else
                            intNumCupones = 0
                        End If

                        ' The sale date, status and observation text are not reset, so they carry
                        ' over from the previous ticket line.
                        strNumCupon = Trim(Mid(strLinea, 19, 4))

                        ' All amounts are zeroed, so a conjunction row writes 0 in every amount
                        ' column while still taking its own ticket, digit and coupon values.
                        dblMonto = 0
                        dblCom = 0
                        dblIva = 0
                        dblComEmp = 0
                        dblAnul = 0
                        dblTar = 0
                        dblICA = 0
                        dblImpTot = 0
                        dblOtroImp = 0

                        ' CONJUNTO makes conbsp_tarjeta get written even when the commission is
                        ' zero.
                        strTipEmision = "CONJUNTO"

                    End If

                End If

                ' The consumed line is removed together with two characters, the Chr(13) and the
                ' one after it, which assumes each line ends in CR LF.
                buffer = Mid(buffer, InStr(1, buffer, Chr(13)) + 2)

            Else
                ' With no carriage return left, the last pending ticket is written after the loop.
                bCorre = False
            End If

        Loop

        ' The ticket still pending when the text runs out is written here with the same
        ' delete-then-insert, and its conbsp_id continues from the loop's counter.
        If Len(strNumBol) > 0 And IsNumeric(strNumBol) Then

            'ACUMULA EN REGISTRO DE CONCILIACION DE BSP LOS VALORES OBTENIDOS
            dblRembolsos = dblRembolsos + 1

            'ANTES DE INSERTAR VERIFICAR SI ESTE BOLETO YA ESTA EN BASE PARA ELIMINARLO
            strRegBSP = "DELETE "

            strRegBSP = strRegBSP & "FROM tsr_conciliacion_bsp "

            'UNICAMENTE DEL CONSOLIDADO DEL BSP QUE SE ESTA SUBIENDO
            strRegBSP = strRegBSP & "WHERE "
            strRegBSP = strRegBSP & "concil_id = " & dblIdConcil & " AND "
            strRegBSP = strRegBSP & "conbsp_boleto = @conbsp_boleto"

            'Asignar instrucción
            mySqlCmd.CommandText = strRegBSP
            mySqlCmd.Parameters.Clear()
            mySqlCmd.Parameters.AddWithValue("@conbsp_boleto", Trim(strNumBol))

            Try
                mySqlCmd.ExecuteScalar()

            Catch myException As Exception
                mySqlCon.Close()
                InfoPDFNetPAN = False

                'Si Español
                Select Case intIdioma
                    Case 1
                        System.Windows.Forms.MessageBox.Show("Ocurrió el siguiente error: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        System.Windows.Forms.MessageBox.Show("An error has occurred: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        System.Windows.Forms.MessageBox.Show("O seguinte erro ocurriu: " & myException.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                Exit Function
            End Try

            strRegBSP = ""
            mySqlCmd.Parameters.Clear()
            strRegBSP = "INSERT INTO tsr_conciliacion_bsp("
            strRegBSP = strRegBSP & "concil_id, "
            strRegBSP = strRegBSP & "conbsp_id, "
            strRegBSP = strRegBSP & "conbsp_tipo_boleto, "
            strRegBSP = strRegBSP & "conbsp_codigo, "
            strRegBSP = strRegBSP & "conbsp_boleto, "
            strRegBSP = strRegBSP & "conbsp_digito, "
            strRegBSP = strRegBSP & "conbsp_cupon, "
            strRegBSP = strRegBSP & "conbsp_fecha_emision, "
            strRegBSP = strRegBSP & "conbsp_contado, "
            strRegBSP = strRegBSP & "conbsp_credito, "
            strRegBSP = strRegBSP & "conbsp_impuestos, "
            strRegBSP = strRegBSP & "conbsp_pct_comision, "
            strRegBSP = strRegBSP & "conbsp_comision, "
            strRegBSP = strRegBSP & "conbsp_iva_comision, "
            strRegBSP = strRegBSP & "conbsp_gto_anulacion, "
            strRegBSP = strRegBSP & "conbsp_otro_uno, "
            strRegBSP = strRegBSP & "conbsp_otro_dos, "
            strRegBSP = strRegBSP & "conbsp_otro_tres, "
            strRegBSP = strRegBSP & "conbsp_neto, "
            strRegBSP = strRegBSP & "conbsp_tarjeta, "
            strRegBSP = strRegBSP & "conbsp_estatus, "
            strRegBSP = strRegBSP & "conbsp_domint, "
            strRegBSP = strRegBSP & "conbsp_observaciones, "
            strRegBSP = strRegBSP & "conbsp_pagina) "

            strRegBSP = strRegBSP & "VALUES("
            strRegBSP = strRegBSP & dblIdConcil & ", "
            strRegBSP = strRegBSP & dblRembolsos & ", "

            ' Unlike the loop, the type comes from strTemp. strTemp holds whichever was set later:
            ' the type saved by the last flush or the heading of the last non-conjunction ticket.
            strRegBSP = strRegBSP & "@conbsp_tipo_boleto, "
            mySqlCmd.Parameters.AddWithValue("@conbsp_tipo_boleto", Trim(Mid(strTemp, 1, 80) & ""))
            strRegBSP = strRegBSP & "@conbsp_codigo, "
            mySqlCmd.Parameters.AddWithValue("@conbsp_codigo", Trim(strCodCiaA1 & ""))

            strRegBSP = strRegBSP & "@conbsp_boleto, "
            mySqlCmd.Parameters.AddWithValue("@conbsp_boleto", Trim(strNumBol & ""))
            strRegBSP = strRegBSP & intNumCupones & ", "
            strRegBSP = strRegBSP & "@conbsp_cupon, "
            mySqlCmd.Parameters.AddWithValue("@conbsp_cupon", strNumCupon & "")
            strRegBSP = strRegBSP & "'" & Format(dtFecVta, "yyyyMMdd") & "', "

            'VERIFICAR SI ES UN MONTO NEGATIVO CUANDO ES NOTA DE CREDITO

            If Len(strTemp) > 0 Then
                ' Both branches run the same test, so the result depends only on whether strTemp
                ' starts with REE or contains REFUND.
                If Mid(strTemp, 1, 3) = "REE" Or InStr(1, strTemp, "REFUND") > 0 Then
                    bNegativo = True
                Else
                    bNegativo = False
                End If
            Else
                If Mid(strTemp, 1, 3) = "REE" Or InStr(1, strTemp, "REFUND") > 0 Then
                    bNegativo = True
                Else
                    bNegativo = False
                End If
            End If

            'VERIFICA QUE NO SEA CUENTA POR COBRAR Y QUE LOS MÒNTOS SEAN NEGATIVOS
            If bNegativo Then
                dblMonto = dblMonto * -1
                dblCom = dblCom * -1
                dblIva = dblIva * -1
                dblAnul = dblAnul * -1
                dblTar = dblTar * -1
                dblImpTot = dblImpTot * -1
            ElseIf InStr(1, strTemp, "A.C.M", CompareMethod.Binary) > 0 Or _
               InStr(1, strTemp, "ACM", CompareMethod.Binary) > 0 Then

                ' Here the A.C.M and ACM tests look only at strTemp and ignore the totals block,
                ' so the last ticket's sign can differ from what the loop would decide for the
                ' same ticket.
                dblMonto = dblMonto * -1
                dblCom = dblCom * -1
                dblIva = dblIva * -1
                dblAnul = dblAnul * -1
                dblTar = dblTar * -1
                dblImpTot = dblImpTot * -1

            End If

            strRegBSP = strRegBSP & dblMonto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblComEmp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblAnul.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblTar.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblICA.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            strRegBSP = strRegBSP & dblOtroUno.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            'DOS CAMPOS DE OTROS IMPUESTOS EN BLANCO
            strRegBSP = strRegBSP & "0, "
            strRegBSP = strRegBSP & "0, "

            strRegBSP = strRegBSP & dblImpTot.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            If dblCom > 0 Or strTipEmision = "CONJUNTO" Then
                strRegBSP = strRegBSP & "@conbsp_tarjeta, "
                mySqlCmd.Parameters.AddWithValue("@conbsp_tarjeta", Trim(strTipEmision & ""))
            Else
                strRegBSP = strRegBSP & "'', "
            End If

            strRegBSP = strRegBSP & "'" & Trim(strEstatusBoleto & "") & "', "
            strRegBSP = strRegBSP & "'" & Trim(strTipoFacturacion & "") & "', "
            strRegBSP = strRegBSP & "@conbsp_observaciones, "
            mySqlCmd.Parameters.AddWithValue("@conbsp_observaciones", Trim(strNitAgte & ""))
            strRegBSP = strRegBSP & "0)"

            'Asignar instrucción
            mySqlCmd.CommandText = strRegBSP

            Try
                ' The final insert runs inside myTrans like the others, and committing is left to
                ' the caller.
                mySqlCmd.ExecuteScalar()
                dblIva = 0
                dblTotalDebeHaber = 0

            Catch myException As Exception
                mySqlCon.Close()
                InfoPDFNetPAN = False

                'Si Español
                Select Case intIdioma
                    Case 1
                        System.Windows.Forms.MessageBox.Show("Ocurrió el siguiente error: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        System.Windows.Forms.MessageBox.Show("An error has occurred: '" & myException.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        System.Windows.Forms.MessageBox.Show("O seguinte erro ocurriu: " & myException.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                Exit Function
            End Try
        End If

        ' The lookup connection is closed and True is returned after the last row is written,
        ' while myTrans is neither committed nor rolled back here.
        mySqlCon.Close()
        InfoPDFNetPAN = True

    End Function

End Module

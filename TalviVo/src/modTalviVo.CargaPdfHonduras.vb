' Reads a BSP settlement report from a PDF, checks it against the stored IATA codes and the active
' period, and writes one tsr_conciliacion_bsp row per ticket or conjunction record under the given
' conciliation id. The extracted text is walked one line at a time. A line whose characters 2–5
' match a code in tsr_codigo_bsp starts a record. That record's amounts are read from fixed
' character positions and held in local variables until the next ticket line, or the end of the
' text, writes them as an insert. Operation header lines change the label stored with later
' records, and that label decides the sign rules applied to the amounts. Code lookups use the
' shared DbConn, while inserts run on the caller's connection and transaction, which this code
' never commits or rolls back.
#Region "Option"
Option Strict Off
Option Explicit On
#End Region
#Region "Imports"
Imports System.Data.SqlClient
#End Region
Partial Module modTalviVo
#Region "Funciones necesarias para procesar archivos PDF"

    ''' <summary>
    ''' Returns True once the whole text has been processed. That includes a PDF that yields no
    ''' text: the checks are skipped and nothing is written. Returns False after showing a message
    ''' when the IATA or period check fails, or when a lookup or insert throws. Inserts already
    ''' executed stay pending in myTrans for the caller to settle.
    ''' </summary>
    Public Function InfoPDFNetHON(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean
        Dim doc As org.pdfbox.pdmodel.PDDocument
        ' The load sits outside the Try, so a file that cannot be opened throws to the caller
        ' instead of producing a False result.
        doc = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        Dim stripper As New org.pdfbox.util.PDFTextStripper
        Dim strTextoPDF As String
        Dim blnOK As Boolean
        Dim blnMon As Boolean

        blnOK = False

        ' The Finally closes the document even when text extraction throws, and that exception
        ' still reaches the caller.
        Try
            strTextoPDF = stripper.getText(doc)
        Finally
            doc.close()
        End Try

        ' Validation runs only when text was extracted. Empty text skips it and reaches a loop
        ' that ends at once, so the function returns True having inserted nothing.
        If Len(strTextoPDF) > 0 Then
            ' Unless bIATAFree is set, strIata must appear in the CI value that GetSetting reads
            ' for application ANT and section strLlave. The test is a substring match, so a code
            ' contained inside a longer stored value also passes.
            If Not bIATAFree AndAlso (InStr(1, GetSetting("ANT", strLlave, "CI", ""), strIata) = 0 And Not bIATAFree) Then
                MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", MsgBoxStyle.Critical, "IATA NO VALIDA")
                InfoPDFNetHON = False
                Exit Function
            Else
                ' Both the start and end dates must lie within fechaActIni..fechaActFin, bounds
                ' included, and one date outside is enough to reject the file. Example: with an
                ' active period of days 1 to 15, a report covering days 10 to 16 is rejected
                ' because its end date falls outside.
                If Not (dtFecIni >= fechaActIni And dtFecIni <= fechaActFin) Or Not (dtFecFin >= fechaActIni And dtFecFin <= fechaActFin) Then
                    MsgBox("El Archivo PDF no corresponde a un periodo valido.", MsgBoxStyle.Critical, "PERIODO NO VALIDO")
                    InfoPDFNetHON = False
                    Exit Function
                End If
            End If
        End If
        Dim cmdInsConcilBSP As New SqlClient.SqlCommand
        Dim myCmd, cmdIns As SqlClient.SqlCommand
        Dim myCn, cn As SqlClient.SqlConnection

        Dim dRevenue, dCollectN, dColletCN, dTasasN, dTasasCN, dBonoN, dBonoCN As Double
        Dim dIvaN, dIvaCN, dIvaPCT, dTotal, dTotalN, dTotalCN, dComision, dTarifaNeta, dIvaCom, dImpComA, dIvaTasa, dIvaComA, dTarNetaA, dTotalA As Double
        Dim dImpCom, dMontoFacturar, dExceptoCRKY, dExceptoCR, dExceptoKY, dIVACOMN, dIVACOMCN, dIVACOMT As Double
        Dim dsoMem, dRFND, dTarjeta As Double
        Dim intPagina As Integer
        Dim blnPrimerFecha, strTipo, strAgente, strOriginal, strOriginalI, strOriginalN, strCupon As String
        Dim strTipoBoleto, strTipoRecord, strFecEmision, strClave, strFecIni As String
        Dim strFecFin, strFecTransaccion, strTipoClave, strTkt, strTipoOper, strTipoOperN As String
        Dim dFecEmision As Date
        Dim blnPasajeroDistinto, blnEnTot, blnEsEspecial, blnVoid As Boolean
        Dim blnMatriz, blnFinCiclo, blnEsReembolso, blnEmd, blnExcepto, blnProcesaExcepto, blnPrimerRegistro As Boolean
        Dim strEstP, strEstOri As String
        Dim strSql, strTipoSaldo, strMoneda, strTipoTransaccion, strTipoOperacion, strEstado As String
        Dim dIncentivoTC, dReemb, dImpComPor, dImpCup, dTasaCup, dTotalCup, dTasas, dTotTasas, dTasasIva, dComisionIva, dAux1, dAuxExt1, dAuxExt2, dAuxExt3, dAuxExt4 As Double

        Dim lreal, lint1, lint2, lint3, lint4, lint5, lint6 As Integer

        Dim blnTipoLinea As Boolean
        Dim strIdRegistro, strReg2, strReg, strTipoFila, strReg3 As String


        Dim longitud As Double
        Dim conta As Double
        Dim Idcomision As Double
        Dim IdComNegativa As Double
        Dim IvaComNegativo As Double
        Dim TotalFC As Double
        Dim strTipoBOL As String
        Dim strIdClave As String
        Dim ImpuestoS As Boolean
        Dim strSql2, strPasajero As String
        Dim imprimb, tm_importe_cnumero As String
        Dim strNumero As String
        Dim dImportePasaje, dImpcomSC, dImpIva, dTasaIvaComision, dMontoComision, Iva_Com, ImpTotCR As Double
        Dim bBandera As Boolean
        Dim strCupon1, strTmp, strDI, strDigito, dblNumeroBoleto, strFechaEmi, strFecha, dblNumeroaux, strDigito1 As String
        Dim strTipoDoc, strFecTran, strCodigoAerolinea, strTouractuando, strClaveTOUR, strTipoTOUR, strCupones As String
        Dim dComCR, dIvaComCR, dotroUno As Double
        Dim dImpTotal, dImpComision, dImpIvaCom, dBonoCNTC, dCollectCNTC, dTasasCnTc, dIvaCnTc, dComTC, dIvaComTC, dImpCupCNTC, dTasaCupCNTC, dTotalCupCO As Double
        Dim intId As Integer
        Dim strPCT As String
        Dim impEx, primerImp, PrimerComis, AntTasa As Double
        Dim Can, AUX, TipoLinea, TuFac As String
        Dim auxRFND, sBSP, IVANEGATIVO, COMNEGATIVA As Double
        Dim blnCommit As Boolean
        Dim dImportePasajeC, dComisionC, ComSC, dTasasC, ImpIvaC, IvaTasaC, dComisionIvaC, impEX2 As Double

        Dim strCadena As String

        Dim cncn As SqlClient.SqlConnection
        Dim conta2 As Double
        ' Inserts go through the caller's connection and transaction, whereas the code lookup
        ' below uses DbConn through cncn. Only cncn is closed by this function.
        cmdInsConcilBSP.Connection = cnObj
        cmdInsConcilBSP.Transaction = myTrans
        cncn = DbConn
        myCmd = New SqlClient.SqlCommand
        myCmd.Connection = cncn

        ' strTipo starts as DOMESTICO and becomes INTERNACIONAL on the first parsed ticket line,
        ' never switching back. Only conjunction records written before any ticket line can carry
        ' DOMESTICO.
        strTipo = "DOMESTICO"
        conta = Len(strTextoPDF)
        conta2 = 0

        ' blnPrimerRegistro is True while a record read from an earlier line waits to be written.
        ' blnVoid is True when the current line starts with a known code.
        blnFinCiclo = True
        blnVoid = False
        blnPrimerRegistro = False
        ' Each pass takes the text up to the first vbCr as the current line and then cuts that
        ' line off the text. The loop stops when no vbCr remains, so anything after the last vbCr
        ' is never examined.
        Do While blnFinCiclo = True
            strTkt = strTextoPDF
            If InStr(1, strTkt, vbCr) > 0 Then

                strTkt = Mid$(strTkt, 1, InStr(1, strTkt, vbCr) - 1)

                If Trim(Mid$(strTkt, 1, 3)) = "TOT" Then
                    blnEsEspecial = True  'Totales
                End If
                ' Counts tsr_codigo_bsp rows matching characters 2–5 of the line, with 000
                ' excluded. A non-zero count is what turns a line into a record line. The query
                ' runs once for every text line.
                strSql = "SELECT COUNT(*) AS cuantos "
                strSql = strSql & "FROM "
                strSql = strSql & "tsr_codigo_bsp "
                strSql = strSql & "WHERE "
                strSql = strSql & "codbsp_codigo = @codigo AND "
                strSql = strSql & "codbsp_codigo <> '000'"
                myCmd.CommandText = strSql
                myCmd.Parameters.Clear()
                myCmd.Parameters.AddWithValue("@codigo", Trim(Mid$(strTkt, 2, 4) & ""))
                intId = 0
                Try
                    ' ExecuteScalar returns an Object, which Option Strict Off converts implicitly
                    ' to Integer.
                    intId = myCmd.ExecuteScalar()


                    If intId > 0 Then

                        strIdClave = Trim(Mid$(strTkt, 2, 4))
                        ' strOriginal holds the code of the record being built. It is overwritten
                        ' here only while no record is pending, and otherwise after a write, so
                        ' each code stays with its own record.
                        If blnPrimerRegistro = False Then

                            strOriginal = strIdClave
                        End If
                        blnVoid = True
                    Else
                        blnVoid = False
                    End If

                Catch excepcion As Exception
                    ' A lookup failure closes DbConn and reports the error in the language chosen
                    ' by intIdioma: 1 Spanish, 2 English, 3 Portuguese, and any other value shows
                    ' nothing. It then returns False and abandons the rest of the text.
                    cncn.Close()
                    InfoPDFNetHON = False
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & excepcion.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Function
                End Try

                ' Characters 8–10 identify operation header lines. Before strTipoOper takes a new
                ' label, strTipoOperN receives the old one unless the two already match. Once a
                ' ticket has copied strTipoOper into strTipoOperN, a later header therefore leaves
                ' strTipoOperN alone, and the pending record keeps the label it was read under.
                ' For MPD, IT, OPT and TRA the whole trimmed line becomes the label.
                Select Case Trim(Mid$(strTkt, 8, 3))
                    Case "ADM"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = "BOLETO A.D.M"
                    Case "ACM"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = "A.C.M BSPLINK"
                    Case "REE"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = "REEMB. INDIRECTO BSPLINK"
                    Case "ELE"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = "ELECTRONIC TICKETING"
                    Case "MPD", "IT"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = Trim(Mid$(strTkt, 1))
                    Case "OPT"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = Trim(Mid$(strTkt, 1))
                    Case "TRA"
                        If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                        strTipoOper = Trim(Mid$(strTkt, 1))
                    Case Else
                        ' Lines not matched above change the label only when they contain RFND
                        ' anywhere, which can include a ticket line whose trailing text has it.
                        If InStr(1, strTkt, "RFND") > 0 Then
                            If strTipoOperN <> strTipoOper Then strTipoOperN = strTipoOper
                            strTipoOper = "IND RFND GENERADO BSPLINK"
                        End If
                End Select

                ' blnEnTot feeds the A.D.M and A.C.M tests further down. END is checked after TOT,
                ' so a line holding both leaves it False.
                If InStr(1, strTkt, "TOT") > 0 Then
                    blnEnTot = True 'Totales
                End If
                If InStr(1, strTkt, "END ") > 0 Then
                    blnEnTot = False 'Fin de archivo
                End If

                If blnVoid = True Then
                    If blnPrimerRegistro = True Then

                        ' A pending record is written only when the current code line is itself a
                        ' ticket line, with a number in characters 6–15; other code lines leave it
                        ' waiting. conta2 numbers this run's rows as conbsp_id, starting at 1.
                        If Len(strCupon) > 0 And IsNumeric(strCupon) And IsNumeric(Trim$(Mid$(strTkt, 6, 10))) Then
                            conta2 = conta2 + 1
                            ' Values are matched to this column list by position. intPagina fills
                            ' conbsp_digito, strTipoBoleto fills conbsp_cupon, dTarjeta and
                            ' dTasasIva fill conbsp_otro_uno and conbsp_otro_dos, and
                            ' conbsp_pagina is always 0. Amounts are appended as text with a dot
                            ' decimal separator whatever the current culture.
                            cmdInsConcilBSP.CommandText = "INSERT INTO tsr_conciliacion_bsp(" & _
                                    "concil_id, conbsp_id, conbsp_tipo_boleto, conbsp_codigo, " & _
                                    "conbsp_boleto, conbsp_digito, conbsp_cupon, conbsp_fecha_emision, " & _
                                    "conbsp_contado, conbsp_credito, " & _
                                    "conbsp_impuestos, conbsp_pct_comision, conbsp_comision, conbsp_iva_comision, " & _
                                    "conbsp_gto_anulacion, conbsp_otro_uno, conbsp_otro_dos, conbsp_neto, conbsp_tarjeta, " & _
                                    "conbsp_estatus, conbsp_domint, conbsp_observaciones, conbsp_pagina) " & _
                                    "VALUES(" & dblIdConcil & ", " & _
                                    conta2 & ", "
                            cmdInsConcilBSP.Parameters.Clear()
                            ' The label written is the snapshot taken when the record was read,
                            ' falling back to the current label when that snapshot is empty. It is
                            ' cut to 80 characters and also copied to strOriginalN.
                            If Len(strTipoOperN) > 0 Then
                                strOriginalN = strTipoOperN
                                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@tipo_boleto, "
                                cmdInsConcilBSP.Parameters.AddWithValue("@tipo_boleto", Trim$(Mid$(strTipoOperN, 1, 80) & ""))

                            Else
                                strOriginalN = strTipoOper
                                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@tipo_boleto, "
                                cmdInsConcilBSP.Parameters.AddWithValue("@tipo_boleto", Trim$(Mid$(strTipoOper, 1, 80) & ""))
                            End If
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@codigo, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@codigo", Trim$(strOriginal & ""))
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@boleto, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@boleto", Trim$(strCupon & ""))
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & intPagina & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@cupon, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@cupon", strTipoBoleto & "")
                            ' The emission date is embedded as a yyyyMMdd literal, a form SQL
                            ' Server reads the same way whatever its language settings.
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "'" & Format$(dFecEmision, "yyyyMMdd") & "', "

                            ' A label that starts with REE or contains RFND marks the record as a
                            ' refund.
                            If Len(strTipoOperN) > 0 Then
                                If Mid$(strTipoOperN, 1, 3) = "REE" Or InStr(1, strTipoOperN, "RFND") > 0 Then
                                    blnEsReembolso = True
                                Else
                                    blnEsReembolso = False
                                End If
                            Else
                                If Mid$(strTipoOper, 1, 3) = "REE" Or InStr(1, strTipoOper, "RFND") > 0 Then
                                    blnEsReembolso = True
                                Else
                                    blnEsReembolso = False
                                End If
                            End If


                            ' For refunds, contado, credito, impuestos, comision and iva_comision
                            ' are negated and the net is rebuilt from them. Example: contado 100,
                            ' taxes 20, commission 10 and VAT 1.5 become -100, -20, -10 and -1.5,
                            ' giving -100 + -20 - (-11.5) + 0 = -108.5. When contado is zero and
                            ' credito is not, taxes are left out: credito 100, commission 10 and
                            ' VAT 1.5 give 0 - (-11.5) = 11.5.
                            If blnEsReembolso = True Then
                                TotalFC = TotalFC * -1
                                dCollectN = dCollectN * -1
                                dTasas = dTasas * -1
                                dComision = dComision * -1
                                dIvaCom = dIvaCom * -1
                                If dCollectN <> 0 And TotalFC = 0 Then
                                    dTotal = TotalFC - (dComision + dIvaCom)
                                Else
                                    dTotal = TotalFC + dTasas - (dComision + dIvaCom) + dExceptoCR
                                End If
                            Else
                                ' And binds tighter than Or, so this test matches A.D.M or ADM in
                                ' the retained label. It also matches them in the current label
                                ' when not inside a totals section, or when no label was retained.
                                ' Debit memos keep their parsed signs: contado 100, taxes 20,
                                ' commission 10 and VAT 1.5 give a net of 108.5.
                                If InStr(1, strTipoOperN, "A.D.M") > 0 Or InStr(1, strTipoOper, "A.D.M") > 0 And Not _
                                    blnEnTot Or InStr(1, strTipoOper, "A.D.M") > 0 And Len(strTipoOperN) = 0 Or _
                                    InStr(1, strTipoOperN, "ADM") > 0 Or InStr(1, strTipoOper, "ADM") > 0 And Not blnEnTot Or _
                                    InStr(1, strTipoOper, "ADM") > 0 And Len(strTipoOperN) = 0 Then
                                    dTotal = TotalFC + dTasas - (dComision + dIvaCom)

                                Else
                                    ' This is the same shape of test for A.C.M or ACM. Credit
                                    ' memos are negated like refunds, but without the credito-only
                                    ' case or dExceptoCR, so the same example figures give -108.5.
                                    If InStr(1, strTipoOperN, "A.C.M") > 0 Or InStr(1, strTipoOper, "A.C.M") > 0 And Not _
                                        blnEnTot Or InStr(1, strTipoOper, "A.C.M") > 0 And Len(strTipoOperN) = 0 Or _
                                        InStr(1, strTipoOperN, "ACM") > 0 Or _
                                        InStr(1, strTipoOper, "ACM") > 0 And Not blnEnTot Or _
                                        InStr(1, strTipoOper, "ACM") > 0 And Len(strTipoOperN) = 0 Then

                                        TotalFC = TotalFC * -1
                                        dCollectN = dCollectN * -1
                                        dTasas = dTasas * -1
                                        dComision = dComision * -1
                                        dIvaCom = dIvaCom * -1
                                        dTotal = TotalFC + dTasas - (dComision + dIvaCom)
                                    Else
                                        ' Credit-only records with dTarjeta below 50000 get a net
                                        ' equal to minus the commission and its VAT: credito 200,
                                        ' commission 10 and VAT 1.5 give -11.5.
                                        If dCollectN <> 0 And TotalFC = 0 And dTarjeta < 50000 Then
                                            dTotal = TotalFC - (dComision + dIvaCom)
                                        Else
                                            ' In the remaining cases the printed net wins: a zero
                                            ' stays zero, and a computed figure that differs from
                                            ' sBSP is replaced by it. Both values were filled from
                                            ' the same field, so a printed 108 against a computed
                                            ' 108.5 is stored as 108.
                                            If (dTotal = 0) Then
                                                dTotal = 0
                                            Else
                                                dTotal = TotalFC + dTasas - (dComision + dIvaCom)
                                                If (dTotal) <> sBSP Then dTotal = sBSP
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & TotalFC.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dCollectN.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTasas.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dImpComPor.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dIvaCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' dExceptoCR is only ever set to zero in this function, so
                            ' conbsp_gto_anulacion is written as 0 and the + dExceptoCR terms
                            ' above add nothing.
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dExceptoCR.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTarjeta.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTasasIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTotal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' @tarjeta carries the trailing record text only for rows with a
                            ' positive credito, or for conjunction rows, which put CONJUNTO there.
                            ' Every other row gets an empty string.
                            If dCollectN > 0 Or (strTipoRecord = "CONJUNTO") Then
                                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@tarjeta, "
                                cmdInsConcilBSP.Parameters.AddWithValue("@tarjeta", Trim$(strTipoRecord & ""))
                            Else
                                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "'', "
                            End If

                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@estatus, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@estatus", Trim$(strEstado & ""))
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@domint, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@domint", Trim$(strTipo & ""))
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@observaciones, "
                            cmdInsConcilBSP.Parameters.AddWithValue("@observaciones", Trim$(strTipoSaldo & ""))
                            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & 0 & ")"
                            Try
                                ' ExecuteScalar only runs the insert, and its result is discarded.
                                ' The resets that follow matter because dTasasIva is zeroed
                                ' nowhere else, so without a successful insert it keeps adding up
                                ' across parsed lines.
                                cmdInsConcilBSP.ExecuteScalar()
                                dTasas = 0
                                dTarjeta = 0
                                dTasasIva = 0
                                dTotalN = 0
                                dTotalCN = 0


                            Catch excepcion As Exception
                                ' Insert failures close DbConn, not the insert connection, and
                                ' return False. Rows inserted earlier remain pending in myTrans.
                                cncn.Close()
                                InfoPDFNetHON = False
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & excepcion.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Exit Function
                            End Try

                            ' After a write, the current line's code becomes the pending code and
                            ' the retained label is cleared, ready for the parsing below to take a
                            ' new snapshot.
                            blnPrimerRegistro = False

                            strOriginal = strIdClave
                            If Len(strTipoOperN) > 0 Then
                                strTipoOperN = ""
                            End If
                        End If 'If Len(strCupon) > 0 And IsNumeric(strCupon) Then

                    End If ' If blnPrimerRegistro = True Then

                    ' Any code line without CNJ marks a record as pending, but fields are read
                    ' only when characters 6–15 are numeric. Otherwise the previous values stay in
                    ' place and would be written again.
                    If InStr(1, strTkt, "CNJ") = 0 Then
                        blnPrimerRegistro = True
                        ' Field layout by character position: ticket 6–15, page digit 17, coupon
                        ' 19–22 and emission date 24–31. Signed amounts follow, each trailed by a
                        ' one-character sign column, and the record text runs from position 113
                        ' on.
                        If IsNumeric(Trim$(Mid$(strTkt, 6, 10))) Then
                            blnEsEspecial = False
                            strTipoOperN = strTipoOper
                            strOriginalN = strTipoOper
                            ' dTasas and dTarjeta are zeroed here and then built up from the tax
                            ' fields. dTasasIva is not zeroed here.
                            dTasas = 0
                            dTarjeta = 0
                            strCupon = Trim$(Mid$(strTkt, 6, 10))
                            strTipo = "INTERNACIONAL"
                            If IsNumeric(Trim$(Mid$(strTkt, 17, 1))) Then
                                intPagina = Trim$(Mid$(strTkt, 17, 1))
                            Else
                                intPagina = 0
                            End If
                            strTipoBoleto = Trim$(Mid$(strTkt, 19, 4))
                            ' An unreadable date falls back to the current date and time, and that
                            ' value is what the row receives.
                            If IsDate(Mid$(strTkt, 24, 8)) Then
                                dFecEmision = CDate(Mid$(strTkt, 24, 8))
                            Else
                                dFecEmision = Now()
                            End If
                            ' Every amount is read the same way. If the character right after its
                            ' field is a minus sign, the amount is made negative. The field itself
                            ' has commas turned into dots and minus signs removed, and it counts
                            ' as 0 when IsNumeric rejects it. Example: 1250,50 in characters 32–41
                            ' with a minus at 42 gives TotalFC = -1250.5 under a culture that uses
                            ' a dot as decimal separator.
                            If Len(Trim$(Mid$(strTkt, 42, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 42, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If

                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 32, 10)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    TotalFC = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 32, 10)), ",", "."), "-", "")) * -1
                                Else
                                    TotalFC = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 32, 10)), ",", "."), "-", ""))
                                End If
                            Else
                                TotalFC = 0
                            End If

                            If Len(Trim$(Mid$(strTkt, 52, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 52, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 43, 9)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dCollectN = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 43, 9)), ",", "."), "-", "")) * -1
                                Else
                                    dCollectN = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 43, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dCollectN = 0
                            End If

                            If Len(Trim$(Mid$(strTkt, 62, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 62, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            ' The tax field at 53–61 is added to both dTarjeta and dTasas. Since
                            ' both start from zero, dTarjeta ends up holding this field alone.
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 53, 9)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dTarjeta = dTarjeta + (CDbl(Replace(Replace(Trim$(Mid$(strTkt, 53, 9)), ",", "."), "-", "")) * -1)
                                    dTasas = dTasas + (CDbl(Replace(Replace(Trim$(Mid$(strTkt, 53, 9)), ",", "."), "-", "")) * -1)
                                Else
                                    dTarjeta = dTarjeta + CDbl(Replace(Replace(Trim$(Mid$(strTkt, 53, 9)), ",", "."), "-", ""))
                                    dTasas = dTasas + CDbl(Replace(Replace(Trim$(Mid$(strTkt, 53, 9)), ",", "."), "-", ""))
                                End If
                            Else
                                dTarjeta = dTarjeta + 0
                                dTasas = dTasas + 0
                            End If

                            If Len(Trim$(Mid$(strTkt, 102, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 102, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            ' The field at 95–101 is also added to dTasas, making it the sum of
                            ' both tax fields, and to dTasasIva. Example: 20 and 2.6 give dTasas
                            ' 22.6 and dTarjeta 20.
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 95, 7)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dTasasIva = dTasasIva + (CDbl(Replace(Replace(Trim$(Mid$(strTkt, 95, 7)), ",", "."), "-", "")) * -1)
                                    dTasas = dTasas + (CDbl(Replace(Replace(Trim$(Mid$(strTkt, 95, 7)), ",", "."), "-", "")) * -1)
                                Else
                                    dTasasIva = dTasasIva + CDbl(Replace(Replace(Trim$(Mid$(strTkt, 95, 7)), ",", "."), "-", ""))
                                    dTasas = dTasas + CDbl(Replace(Replace(Trim$(Mid$(strTkt, 95, 7)), ",", "."), "-", ""))
                                End If
                            Else
                                dTasas = dTasas + 0
                            End If


                            If TotalFC > 0 Then
                                dTotalN = dTasas
                                dTotalCN = 0
                            Else
                                dTotalCN = dTasas
                                dTotalN = 0
                            End If

                            If Len(Trim$(Mid$(strTkt, 69, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 69, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 63, 6)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dImpComPor = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 63, 6)), ",", "."), "-", "")) * -1
                                Else
                                    dImpComPor = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 63, 6)), ",", "."), "-", ""))
                                End If
                            Else
                                dImpComPor = 0
                            End If

                            If Len(Trim$(Mid$(strTkt, 78, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 78, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 70, 8)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dComision = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 70, 8)), ",", "."), "-", "")) * -1
                                Else
                                    dComision = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 70, 8)), ",", "."), "-", ""))
                                End If
                            Else
                                dComision = 0
                            End If
                            If Len(Trim$(Mid$(strTkt, 94, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 94, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 79, 15)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dIvaCom = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 79, 15)), ",", "."), "-", "")) * -1
                                Else
                                    dIvaCom = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 79, 15)), ",", "."), "-", ""))
                                End If
                            Else
                                dIvaCom = 0
                            End If

                            dExceptoCR = 0
                            If Len(Trim$(Mid$(strTkt, 112, 1))) > 0 Then
                                If Asc(Trim$(Mid$(strTkt, 112, 1))) = 45 Then
                                    blnMon = True
                                Else
                                    blnMon = False
                                End If
                            Else
                                blnMon = False
                            End If
                            ' The printed net at 103–111 is stored twice, in dTotal and in sBSP,
                            ' because the net rules at write time compare the two.
                            If IsNumeric(Replace(Replace(Trim$(Mid$(strTkt, 103, 9)), ",", "."), "-", "")) Then
                                If blnMon Then
                                    dTotal = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 103, 9)), ",", "."), "-", "")) * -1
                                    sBSP = dTotal
                                Else
                                    dTotal = CDbl(Replace(Replace(Trim$(Mid$(strTkt, 103, 9)), ",", "."), "-", ""))
                                    sBSP = dTotal
                                End If
                            Else
                                dTotal = 0
                                sBSP = dTotal
                            End If

                            ' Everything from character 113 on is the record text. CANC at its
                            ' start marks the row CANCELADO. The same text becomes the
                            ' observations unless it contains CC, in which case the observations
                            ' are empty.
                            strTipoRecord = Trim(Mid$(strTkt, 113))
                            If Trim$(Mid$(strTkt, 113, 4)) = "CANC" Then
                                strEstado = "CANCELADO"
                            Else
                                strEstado = "ACTIVO"
                            End If

                            If InStr(1, Trim(Mid$(strTkt, 113)), "CC") = 0 Then
                                strTipoSaldo = Trim(Mid$(strTkt, 113))
                            Else
                                strTipoSaldo = ""
                            End If
                        End If


                    Else
                        ' A CNJ code line starts a conjunction record with every amount zeroed and
                        ' CONJUNTO as its record text. Its coupon comes from 30–33 instead of
                        ' 19–22. Status, observations, emission date, dTarjeta and dTasasIva keep
                        ' whatever the previous record left.
                        blnPrimerRegistro = True
                        strTipoOperN = strTipoOper
                        strCupon = Trim$(Mid$(strTkt, 6, 10))
                        If IsNumeric(Trim$(Mid$(strTkt, 17, 1))) Then
                            intPagina = Trim$(Mid$(strTkt, 17, 1))
                        Else
                            intPagina = 0
                        End If
                        strTipoBoleto = Trim$(Mid$(strTkt, 30, 4))
                        TotalFC = 0
                        dCollectN = 0
                        dTasas = 0
                        dImpComPor = 0
                        dComision = 0
                        dIvaCom = 0
                        dExceptoCR = 0
                        dTotal = 0
                        sBSP = 0
                        strTipoRecord = "CONJUNTO"
                    End If
                End If ' If blnVoid = True
                ' Cuts the current line, its vbCr and one further character off the text, the
                ' character expected to be the vbLf of a CRLF pair.
                strTextoPDF = Mid$(strTextoPDF, InStr(1, strTextoPDF, vbCr) + 2)
            Else
                blnFinCiclo = False
            End If

        Loop


        ' The loop writes a record only when the next ticket line arrives, so the last pending
        ' record is written here. This copy takes its label and refund test from strOriginalN,
        ' while the A.D.M and A.C.M tests still read strTipoOperN and strTipoOper as in the loop.
        If Len(strCupon) > 0 And IsNumeric(strCupon) Then
            conta2 = conta2 + 1
            ' As in the loop, dTarjeta and dTasasIva fill conbsp_otro_uno and conbsp_otro_dos.
            ' Any column added here needs its value at the same position
            ' below.
            cmdInsConcilBSP.CommandText = "INSERT INTO tsr_conciliacion_bsp(" & _
                       "concil_id, conbsp_id, conbsp_tipo_boleto, conbsp_codigo, " & _
                       "conbsp_boleto, conbsp_digito, conbsp_cupon, conbsp_fecha_emision, " & _
                       "conbsp_contado, conbsp_credito, " & _
                       "conbsp_impuestos, conbsp_pct_comision, conbsp_comision, conbsp_iva_comision, " & _
                       "conbsp_gto_anulacion, conbsp_otro_uno, conbsp_otro_dos, conbsp_neto, conbsp_tarjeta, conbsp_estatus, conbsp_domint, " & _
                       "conbsp_observaciones, conbsp_pagina) " & _
                       "VALUES(" & dblIdConcil & ", " & _
                       conta2 & ", "
            cmdInsConcilBSP.Parameters.Clear()

            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@tipo_boleto, "
            cmdInsConcilBSP.Parameters.AddWithValue("@tipo_boleto", Trim$(Mid$(strOriginalN, 1, 80) & ""))
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@codigo, "
            cmdInsConcilBSP.Parameters.AddWithValue("@codigo", Trim$(strOriginal & ""))
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@boleto, "
            cmdInsConcilBSP.Parameters.AddWithValue("@boleto", Trim$(strCupon & ""))
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & intPagina & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@cupon, "
            cmdInsConcilBSP.Parameters.AddWithValue("@cupon", strTipoBoleto & "")
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "'" & Format$(dFecEmision, "yyyyMMdd") & "', "

            ' strOriginalN holds the label from the last parsed ticket line or the last write. A
            ' trailing conjunction record does not update it.
            If Mid$(strOriginalN, 1, 3) = "REE" Or InStr(1, strOriginalN, "RFND") > 0 Then
                blnEsReembolso = True
            Else
                blnEsReembolso = False
            End If

            ' The sign and net rules repeat those in the loop, so any change to one copy needs the
            ' same change in the other to keep the final row consistent.
            If blnEsReembolso Then
                TotalFC = TotalFC * -1
                dCollectN = dCollectN * -1
                dTasas = dTasas * -1
                dComision = dComision * -1
                dIvaCom = dIvaCom * -1
                If dCollectN <> 0 And TotalFC = 0 Then
                    dTotal = TotalFC - (dComision + dIvaCom)
                Else
                    dTotal = TotalFC + dTasas - (dComision + dIvaCom) + dExceptoCR
                End If
            Else
                If InStr(1, strTipoOperN, "A.D.M") > 0 Or InStr(1, strTipoOper, "A.D.M") > 0 And Not _
                blnEnTot Or InStr(1, strTipoOper, "A.D.M") > 0 And Len(strTipoOperN) = 0 Or _
                InStr(1, strTipoOperN, "ADM") > 0 Or InStr(1, strTipoOper, "ADM") > 0 And Not blnEnTot Or _
                InStr(1, strTipoOper, "ADM") > 0 And Len(strTipoOperN) = 0 Then

                    dTotal = TotalFC + dTasas - (dComision + dIvaCom)

                Else
                    If InStr(1, strTipoOperN, "A.C.M") > 0 Or InStr(1, strTipoOper, "A.C.M") > 0 And Not _
                        blnEnTot Or InStr(1, strTipoOper, "A.C.M") > 0 And Len(strTipoOperN) = 0 Or _
                        InStr(1, strTipoOperN, "ACM") > 0 Or _
                        InStr(1, strTipoOper, "ACM") > 0 And Not blnEnTot Or _
                        InStr(1, strTipoOper, "ACM") > 0 And Len(strTipoOperN) = 0 Then
                        TotalFC = TotalFC * -1
                        dCollectN = dCollectN * -1
                        dTasas = dTasas * -1
                        dComision = dComision * -1
                        dIvaCom = dIvaCom * -1

                        dTotal = TotalFC + dTasas - (dComision + dIvaCom)

                    Else
                        If dCollectN <> 0 And TotalFC = 0 And dTarjeta < 50000 Then

                            dTotal = TotalFC - (dComision + dIvaCom)

                        Else
                            If (dTotal = 0) Then
                                dTotal = 0
                            Else
                                dTotal = TotalFC + dTasas - (dComision + dIvaCom)
                                If (dTotal) <> sBSP Then
                                    dTotal = sBSP
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & TotalFC.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dCollectN.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTasas.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dImpComPor.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dIvaCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dExceptoCR.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTarjeta.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTasasIva.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & dTotal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

            If dCollectN > 0 Or (strTipoRecord = "CONJUNTO") Then
                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@tarjeta, "
                cmdInsConcilBSP.Parameters.AddWithValue("@tarjeta", Trim$(strTipoRecord & ""))
            Else
                cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "'', "
            End If

            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@estatus, "
            cmdInsConcilBSP.Parameters.AddWithValue("@estatus", Trim$(strEstado & ""))
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@domint, "
            cmdInsConcilBSP.Parameters.AddWithValue("@domint", Trim$(strTipo & ""))
            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & "@observaciones, "
            cmdInsConcilBSP.Parameters.AddWithValue("@observaciones", Trim$(strTipoSaldo & ""))

            cmdInsConcilBSP.CommandText = cmdInsConcilBSP.CommandText & 0 & ")"

            Try
                cmdInsConcilBSP.ExecuteScalar()
                dTasas = 0
                dTarjeta = 0
            Catch excepcion As Exception
                ' As in the loop, a failure closes DbConn, shows the message for intIdioma and
                ' returns False, leaving earlier inserts pending in myTrans.
                cncn.Close()
                InfoPDFNetHON = False
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: " & "'" & excepcion.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & excepcion.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Function
            End Try

        End If

        ' Only DbConn is closed here. The caller's connection and transaction stay open, with
        ' commit or rollback left to the caller.
        cncn.Close()
        InfoPDFNetHON = True

    End Function
#End Region
End Module

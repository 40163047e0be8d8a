' Loads a PDF with PDFBox, checks its IATA code and period, and turns its text rows into ticket
' records written through the InsertaBSP stored procedure. The text is split at carriage returns
' and each row is read by fixed column positions. Section header rows set the ticket type, ticket
' rows open a pending ticket and read its amounts, and continuation rows add more amounts to it; a
' pending ticket is written when the next ticket row arrives, and the last one is written after
' the loop. Locals carry over from row to row, so the order of rows decides the section type, BSP
' code and amounts that each written ticket receives. All inserts run on the caller's connection
' and transaction, and a database error shows a message and returns False; Option Strict Off lets
' the string-to-Integer assignments and the Object from ExecuteScalar convert implicitly.
Option Strict Off
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Module modTalviVo

    Public Function InfoPDFNetURG(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnObj As SqlConnection, ByVal myTrans As SqlTransaction) As Boolean
        ' The whole document is turned into one string and closed before parsing, so every later
        ' step works on strTextos alone. Exceptions from load or getText are not caught here and
        ' reach the caller.
        Dim doc As org.pdfbox.pdmodel.PDDocument = org.pdfbox.pdmodel.PDDocument.load(strArchBSP)
        Dim stripper As New org.pdfbox.util.PDFTextStripper
        Dim blnEncontre As Boolean = False
        Dim strTextos As String = stripper.getText(doc)
        doc.close()

        ' Both checks run only when the PDF yields text. With empty text they are skipped, the
        ' loop finds no carriage return, strTicketNumber stays empty, nothing is written and the
        ' method returns True.
        If Len(strTextos) > 0 Then
            If Not bIATAFree Then
                ' GetSetting reads the value stored under application ANT, section strLlave, key
                ' CI. The file passes when strIata occurs anywhere inside that value.
                If InStr(1, GetSetting("ANT", strLlave, "CI"), strIata) = 0 And Not bIATAFree Then
                    MsgBox("El Archivo PDF no corresponde a una clave IATA valida.", vbCritical, "IATA NO VALIDA")
                    Return False
                End If
            End If
            ' Both ends of the range are inclusive. The file is rejected as soon as either
            ' dtFecIni or dtFecFin lies before dtFecIniVal or after dtFecFinVal.
            If (Not (dtFecIni >= dtFecIniVal And dtFecIni <= dtFecFinVal)) Or (Not (dtFecFin >= dtFecIniVal And dtFecFin <= dtFecFinVal)) Then
                MsgBox("El Archivo PDF no corresponde a un periodo valido.", vbCritical, "PERIODO NO VALIDO")
                Return False
            End If
        End If

        ' None of the commands below use cn; they all use cnObj and myTrans. cn is only closed,
        ' and every return from here on closes it first.
        Dim cn As SqlConnection = DbConn()

        ' The commands are bound to the caller's connection and transaction, so each InsertaBSP
        ' call joins myTrans and is kept or undone along with it.
        Dim cmdInserta As New SqlCommand
        cmdInserta.Connection = cnObj
        cmdInserta.Transaction = myTrans


        Dim cmdActualizarBSP As New SqlCommand
        cmdActualizarBSP.Connection = cnObj
        cmdActualizarBSP.Transaction = myTrans

        ' cmdAuxiliar runs the BSP code lookup once per row, in the same transaction as the
        ' inserts.
        Dim cmdAuxiliar As New SqlCommand
        cmdAuxiliar.Connection = cnObj
        cmdAuxiliar.Transaction = myTrans

        ' Starts as DOMESTICO. Each ticket row then sets it from column 27, and a conjunction row
        ' keeps the value of the row before it.
        Dim strDomint As String = "DOMESTICO"

        Dim dblLnTotal As Double = Len(strTextos)
        ' Numbers the written rows 1, 2, 3 and so on. It is sent as @conbsp_id and goes up only
        ' just before an insert runs.
        Dim dblContador As Double = 0
        Dim blnTextosTotales As Boolean = True
        ' Decides for each row whether it goes through the header and ticket-row path (True) or is
        ' treated as a continuation of the pending ticket (False).
        Dim blnEsInterline As Boolean = False
        ' True while a ticket's values sit in the locals below and have not yet been written.
        Dim blnTicketPendiente As Boolean = False
        ' Set by a row starting with TOT and cleared by the next ticket row. While it is set,
        ' continuation rows add nothing from column 60.
        Dim blnAgrupaSeccion As Boolean
        ' strCodBSPAuxiliar is the code sent with the pending ticket. It catches up with
        ' strCodBSP, the latest code found in the table, only when no ticket is pending or right
        ' after a write.
        Dim strCodBSPAuxiliar As String
        Dim strCodBSP As String
        Dim strTicketNumber As String
        Dim strTicketDigit As Integer
        Dim strCoupon As String
        Dim dtFechaEmision As Date
        Dim blnNeg1 As Boolean
        Dim blnNeg2 As Boolean
        Dim blnNeg3 As Boolean
        Dim blnNeg4 As Boolean
        Dim dblImporteBoleto As Double
        Dim dblComision As Double
        Dim blnNeg5 As Boolean
        Dim blnNeg6 As Boolean
        Dim dblComisionRate As Double
        Dim dblIvaSobreComision As Double
        Dim dblBoletosNegativos As Double
        Dim dblCobertura As Double
        Dim dblIvaBoleto As Double
        Dim dblIvaNegX As Double
        Dim dblImpuestosLinea As Double
        Dim dblAntiguoNegativo As Double
        Dim blnEsBoletoPrueba As Boolean
        Dim blnCodigoEspecial As Boolean
        Dim dblGastosAnulacion As Double
        Dim strTipoBoleto As String
        ' strTipoBoletoSeccion is the name of the current section. strTipoBoleto is the type held
        ' for the pending ticket and is emptied after each write.
        Dim strTipoBoletoSeccion As String
        Dim blnIsBoletoViejo As Boolean
        Dim strEstatus As String
        Dim strTarjeta As String
        Dim strObservaciones As String
        Dim blnNegExceso As Boolean
        ' Keeps the type used by the last write or set by the last ticket row. Only the write
        ' after the loop reads it.
        Dim strTipoBoletoTmp As String
        Dim blnIsTrans As Boolean
        Dim dblOtroUno As Double
        Dim dblOtroDos As Double
        Dim dblOtroTres As Double
        Dim dblImporteLeido As Double

        ' Each pass takes the text before the first carriage return as the current row and, at the
        ' end of the pass, drops that row from strTextos. The loop stops when no carriage return
        ' is left, so text after the last one is not parsed.
        While blnTextosTotales = True
            Dim strTextosTmp As String = strTextos

            If InStr(1, strTextosTmp, vbCr) > 0 Then
                strTextosTmp = Mid$(strTextosTmp, 1, InStr(1, strTextosTmp, vbCr) - 1)

                ' A TOT row sets blnAgrupaSeccion, which keeps later continuation rows from adding
                ' column-60 amounts until a new ticket row clears it.
                If Trim(Mid$(strTextosTmp, 1, 3)) = "TOT" Then
                    blnAgrupaSeccion = True
                End If

                ' Runs once for every row, blank rows included. It counts matches in
                ' tsr_codigo_bsp for the trimmed text of columns 2 to 5, and the code 000 is never
                ' counted.
                Dim strSql3 As String
                strSql3 = "SELECT COUNT(*) AS cuantos "
                strSql3 += "FROM "
                strSql3 += "tsr_codigo_bsp "
                strSql3 += "WHERE "
                strSql3 += "codbsp_codigo = @codbsp_codigo AND "
                strSql3 += "codbsp_codigo <> '000'"
                cmdAuxiliar.CommandText = strSql3
                cmdAuxiliar.Parameters.Clear()
                cmdAuxiliar.Parameters.AddWithValue("@codbsp_codigo", Trim(Mid$(strTextosTmp, 2, 4) & ""))
                Dim intCuantos As Integer = 0

                Try
                    intCuantos = cmdAuxiliar.ExecuteScalar

                    ' A match updates strCodBSP. strCodBSPAuxiliar follows it only while no ticket
                    ' is pending, so a pending ticket keeps the code that was in force when it was
                    ' read. The Select Case below sets blnEsInterline again for every row,
                    ' replacing the value set in this block.
                    If intCuantos > 0 Then
                        strCodBSP = Trim(Mid$(strTextosTmp, 2, 4))
                        If blnTicketPendiente = False Then
                            strCodBSPAuxiliar = strCodBSP
                        End If
                        blnEsInterline = True
                    Else
                        blnEsInterline = False
                    End If
                Catch ex As Exception
                    ' intIdioma picks Spanish (1), English (2) or Portuguese (3); any other value
                    ' shows no message. Unlike an insert failure, this path leaves cnObj open.
                    cn.Close()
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

                ' The first three characters, trimmed, name a section: ADM, ACM, REE, ELE, MPD,
                ' OPT, TRA or AUT. Each one sets the section type and marks the row as interline
                ' so it reaches the parse block below.
                Select Case Trim(Mid$(strTextosTmp, 1, 3))
                    Case "ADM"
                        ' A ticket still pending from the previous section keeps that section's
                        ' name in strTipoBoleto, so it is typed by its own section when the next
                        ' ticket row writes it. strTipoBoletoSeccion then takes the new section's
                        ' name.
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' The fixed name contains A.D.M, which the amount formula later matches to
                        ' pick the ADM branch.
                        strTipoBoletoSeccion = "BOLETO A.D.M"
                        blnEsInterline = True
                        ' Each section header clears blnNegExceso, which the Case Else condition
                        ' requires to be False.
                        blnNegExceso = False
                    Case "ACM"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' The name contains A.C.M, which the amount formula matches for the ACM
                        ' branch. That test runs only after the ADM match fails.
                        strTipoBoletoSeccion = "A.C.M BSPLINK"
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "REE"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' The name starts with REE, so tickets of this section set blnIsTrans and
                        ' keep the amount read from columns 171 to 179 as their net.
                        strTipoBoletoSeccion = "REEMB. INDIRECTO BSPLINK"
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "ELE"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' The name contains none of A.D.M, ADM, A.C.M, ACM or AUT, so these
                        ' tickets take the last branch of the amount formula.
                        strTipoBoletoSeccion = "ELECTRONIC TICKETING"
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "MPD"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' For MPD, OPT and TRA the whole trimmed row becomes the section name. The
                        ' type sent and the formula branch chosen later therefore depend on all of
                        ' the row's text, not only the keyword.
                        strTipoBoletoSeccion = Trim(Mid$(strTextosTmp, 1))
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "OPT"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        strTipoBoletoSeccion = Trim(Mid$(strTextosTmp, 1))
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "TRA"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        strTipoBoletoSeccion = Trim(Mid$(strTextosTmp, 1))
                        blnEsInterline = True
                        blnNegExceso = False
                        blnEsInterline = True
                        blnNegExceso = False
                    Case "AUT"
                        If strTipoBoleto <> strTipoBoletoSeccion Then
                            strTipoBoleto = strTipoBoletoSeccion
                        End If
                        ' AUTO REFUNDS contains AUT, so these tickets use dblIvaNegX in the amount
                        ' formula.
                        strTipoBoletoSeccion = "AUTO REFUNDS"
                        blnEsInterline = True
                        blnNegExceso = False
                        blnEsInterline = True
                        blnNegExceso = False
                    Case Else
                        ' And binds tighter than Or. A row therefore counts as interline when a
                        ' ticket is pending and ValidaImpuestosLocales rejects the row, or when
                        ' columns 1 to 10 hold a 10-character number, and in both cases only while
                        ' blnNegExceso is False. VB And and Or do not short-circuit, so
                        ' ValidaImpuestosLocales is called for every row that reaches this case.
                        If (blnTicketPendiente = True And ValidaImpuestosLocales(strTextosTmp) = False Or IsNumeric(Trim(Mid$(strTextosTmp, 1, 10))) And Len(Trim(Mid$(strTextosTmp, 1, 10))) = 10) And blnNegExceso = False Then
                            blnEsInterline = True
                        Else
                            ' Rows that fail the test become continuation rows, which add amounts
                            ' only while a ticket is pending.
                            blnEsInterline = False
                        End If
                End Select

                ' Every row sets this to True before the amount branches below read it.
                blnIsBoletoViejo = True

                If blnEsInterline = True Then
                    If blnTicketPendiente = True Then
                        ' The pending ticket is written only when the current row is itself a
                        ' ticket row, with a number in columns 12 to 21. Section headers and rows
                        ' without a number let the pending ticket go on collecting amounts.
                        If Len(strTicketNumber) > 0 And IsNumeric(strTicketNumber) And IsNumeric(Trim(Mid$(strTextosTmp, 12, 10))) Then
                            dblContador = dblContador + 1
                            cmdInserta.Parameters.Clear()
                            cmdInserta.CommandType = CommandType.StoredProcedure
                            cmdInserta.CommandText = "InsertaBSP"
                            Dim paramConImpTicket As New SqlParameter
                            paramConImpTicket.ParameterName = "@concil_id"
                            paramConImpTicket.Precision = 18
                            paramConImpTicket.Scale = 0
                            paramConImpTicket.DbType = DbType.Double
                            paramConImpTicket.Value = dblIdConcil
                            Dim paramConImpCurrency As New SqlParameter
                            paramConImpCurrency.ParameterName = "@conbsp_id"
                            paramConImpCurrency.Precision = 18
                            paramConImpCurrency.Scale = 0
                            paramConImpCurrency.DbType = DbType.Double
                            paramConImpCurrency.Value = dblContador
                            Dim paramConImpNotas As New SqlParameter
                            paramConImpNotas.ParameterName = "@conbsp_tipo_boleto"
                            paramConImpNotas.Size = 50
                            paramConImpNotas.SqlDbType = SqlDbType.NVarChar
                            ' The type sent is strTipoBoleto when it is set, and otherwise the
                            ' current section name. strTipoBoletoTmp keeps whichever was used, for
                            ' the write after the loop.
                            If Len(strTipoBoleto) > 0 Then
                                strTipoBoletoTmp = strTipoBoleto
                                paramConImpNotas.Value = Trim(Mid$(strTipoBoleto, 1, 80) & "")
                            Else
                                strTipoBoletoTmp = strTipoBoletoSeccion
                                paramConImpNotas.Value = Trim(Mid$(strTipoBoletoSeccion, 1, 80) & "")
                            End If
                            Dim paramConImpCONTITID As New SqlParameter
                            paramConImpCONTITID.ParameterName = "@conbsp_codigo"
                            paramConImpNotas.Size = 50
                            paramConImpCONTITID.SqlDbType = SqlDbType.NVarChar
                            ' Uses strCodBSPAuxiliar rather than strCodBSP, so a code read while
                            ' this ticket was pending does not relabel it.
                            paramConImpCONTITID.Value = strCodBSPAuxiliar
                            Dim paramConImpMCOID As New SqlParameter
                            paramConImpMCOID.ParameterName = "@conbsp_boleto"
                            paramConImpMCOID.Precision = 18
                            paramConImpMCOID.Scale = 0
                            paramConImpMCOID.DbType = DbType.Double
                            ' The number is sent as a Double, so leading zeros are lost:
                            ' 0012345678 is stored as 12345678.
                            paramConImpMCOID.Value = CDbl(strTicketNumber)
                            Dim paramConImpSerieSH As New SqlParameter
                            paramConImpSerieSH.ParameterName = "@conbsp_digito"
                            paramConImpSerieSH.Precision = 18
                            paramConImpSerieSH.Scale = 2
                            paramConImpSerieSH.DbType = DbType.Double
                            ' strTicketDigit is an Integer, and it is 0 when column 23 was not a
                            ' digit.
                            paramConImpSerieSH.Value = CDbl(strTicketDigit)
                            Dim paramConImpCVE As New SqlParameter
                            paramConImpCVE.ParameterName = "@conbsp_cupon"
                            paramConImpCVE.Scale = 2
                            paramConImpCVE.SqlDbType = SqlDbType.NVarChar
                            ' The coupon is the trimmed text of columns 30 to 33 of the ticket row
                            ' or conjunction row that opened this ticket.
                            paramConImpCVE.Value = strCoupon
                            Dim paramConImpFechaCompraTicket As New SqlParameter
                            paramConImpFechaCompraTicket.ParameterName = "@conbsp_fecha_emision"
                            paramConImpFechaCompraTicket.SqlDbType = SqlDbType.DateTime
                            ' The issue date comes from the last ticket row. A conjunction row
                            ' does not set it, so it keeps the previous ticket's date.
                            paramConImpFechaCompraTicket.Value = dtFechaEmision
                            ' blnIsTrans marks a REE section. It is read from strTipoBoleto, or
                            ' from the section name when strTipoBoleto is empty.
                            If Len(strTipoBoleto) > 0 Then
                                If Mid$(strTipoBoleto, 1, 3) = "REE" Then
                                    blnIsTrans = True
                                Else
                                    blnIsTrans = False
                                End If
                            Else
                                If Mid$(strTipoBoletoSeccion, 1, 3) = "REE" Then
                                    blnIsTrans = True
                                Else
                                    blnIsTrans = False
                                End If
                            End If
                            ' In a REE section the net stays the amount read from columns 171 to
                            ' 179, negated when column 180 holds a minus.
                            If blnIsTrans = True Then
                                If dblCobertura <> 0 And dblBoletosNegativos = 0 Then
                                    dblImporteBoleto = dblImporteBoleto
                                Else
                                    dblImporteBoleto = dblImporteBoleto
                                End If
                            Else
                                ' The section is matched in strTipoBoleto, or in
                                ' strTipoBoletoSeccion when strTipoBoleto is empty. Example for
                                ' A.D.M: contado 1000 + column-60 total 150 + (commission -30 +
                                ' cancellation 0 + IVA -4.80) = 1115.20.
                                If InStr(1, strTipoBoleto, "A.D.M") > 0 Or InStr(1, strTipoBoletoSeccion, "A.D.M") > 0 And blnIsBoletoViejo = False Or _
                                    InStr(1, strTipoBoletoSeccion, "A.D.M") > 0 And Len(strTipoBoleto) = 0 Or InStr(1, strTipoBoleto, "ADM") > 0 Or _
                                    InStr(1, strTipoBoletoSeccion, "ADM") > 0 And blnIsBoletoViejo = False Or InStr(1, strTipoBoletoSeccion, "ADM") > 0 And _
                                    Len(strTipoBoleto) = 0 Then
                                    ' This branch is taken when strTipoBoleto contains A.D.M or
                                    ' ADM, or when strTipoBoleto is empty and the section name
                                    ' contains either. The terms with blnIsBoletoViejo = False do
                                    ' not hold here, because it was set to True above.
                                    dblImporteBoleto = dblBoletosNegativos + dblIvaBoleto + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                                ElseIf InStr(1, strTipoBoleto, "A.C.M") > 0 Or InStr(1, strTipoBoletoSeccion, "A.C.M") > 0 And blnIsBoletoViejo = False Or _
                                    InStr(1, strTipoBoletoSeccion, "A.C.M") > 0 And Len(strTipoBoleto) = 0 Or InStr(1, strTipoBoleto, "ACM") > 0 Or _
                                    InStr(1, strTipoBoletoSeccion, "ACM") > 0 And blnIsBoletoViejo = False Or InStr(1, strTipoBoletoSeccion, "ACM") > 0 And _
                                    Len(strTipoBoleto) = 0 Then
                                    ' Tested only after the ADM match fails, and computed the same
                                    ' way. Example: contado -500 + column-60 total -60 +
                                    ' (commission 20 + cancellation 0 + IVA 3.20) = -536.80.
                                    dblImporteBoleto = dblBoletosNegativos + dblIvaBoleto + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                                ElseIf InStr(1, strTipoBoleto, "AUTO") > 0 Or InStr(1, strTipoBoletoSeccion, "AUTO") > 0 And blnIsBoletoViejo = False Or _
                                    InStr(1, strTipoBoletoSeccion, "AUTO") > 0 And Len(strTipoBoleto) = 0 Or InStr(1, strTipoBoleto, "AUT") > 0 Or _
                                    InStr(1, strTipoBoletoSeccion, "AUT") > 0 And blnIsBoletoViejo = False Or InStr(1, strTipoBoletoSeccion, "AUT") > 0 And _
                                    Len(strTipoBoleto) = 0 Then
                                    ' AUTO refunds use dblIvaNegX, which sums the same column-60
                                    ' amounts as dblIvaBoleto.
                                    dblImporteBoleto = dblBoletosNegativos + dblIvaNegX + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                                Else
                                    ' Covers any other section, such as ELECTRONIC TICKETING. When
                                    ' there is a credit amount or contado is 0, the net is rebuilt
                                    ' from its parts. Example: contado 0, column-60 total 40,
                                    ' commission -5, cancellation 0 and IVA -1.10 give 33.90.
                                    If dblCobertura <> 0 Or dblBoletosNegativos = 0 Then
                                        dblImporteBoleto = dblBoletosNegativos + dblIvaNegX + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                                    Else
                                        ' When contado is set and there is no credit, a ticket
                                        ' whose columns 171 to 179 were blank or zero keeps a net
                                        ' of 0.
                                        If dblImporteBoleto = 0 Then
                                            dblImporteBoleto = 0
                                        Else
                                            ' Otherwise the net is rebuilt with dblOtroDos and
                                            ' dblOtroTres added. Example, with both at 0: contado
                                            ' 2000, column-60 total 300, commission -100,
                                            ' cancellation 0 and IVA -22 give 2178, whatever
                                            ' amount was read.
                                            dblImporteBoleto = dblBoletosNegativos + (dblIvaNegX + dblOtroDos + dblOtroTres) + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                                        End If
                                    End If
                                End If
                            End If

                            ' dblOtroUno (columns 144 to 151, with the sign from column 152) is
                            ' added for every type, REE included. Example: a REE amount of 500
                            ' with a minus at column 180 and dblOtroUno 12 gives -488.
                            dblImporteBoleto = dblImporteBoleto + dblOtroUno

                            Dim paramConImpTotalNeto As New SqlParameter
                            paramConImpTotalNeto.ParameterName = "@conbsp_contado"
                            paramConImpTotalNeto.Precision = 18
                            paramConImpTotalNeto.Scale = 2
                            paramConImpTotalNeto.DbType = DbType.Double
                            ' Contado is columns 43 to 58, negated by a minus in column 59, or 0
                            ' for a conjunction row.
                            paramConImpTotalNeto.Value = CDbl(dblBoletosNegativos)
                            Dim paramConImpCobertura As New SqlParameter
                            paramConImpCobertura.ParameterName = "@conbsp_credito"
                            paramConImpCobertura.Precision = 18
                            paramConImpCobertura.Scale = 2
                            paramConImpCobertura.DbType = DbType.Double
                            paramConImpCobertura.Value = dblCobertura
                            Dim paramConImpIvaTicket As New SqlParameter
                            paramConImpIvaTicket.ParameterName = "@conbsp_impuestos"
                            paramConImpIvaTicket.Precision = 18
                            paramConImpIvaTicket.Scale = 2
                            paramConImpIvaTicket.DbType = DbType.Double
                            ' The taxes sent are the column-60 total less dblAntiguoNegativo.
                            ' dblAntiguoNegativo is set to 0 whenever a ticket row is parsed or a
                            ' write succeeds.
                            paramConImpIvaTicket.Value = dblIvaBoleto - dblAntiguoNegativo
                            Dim paramConImpCommRate As New SqlParameter
                            paramConImpCommRate.ParameterName = "@conbsp_pct_comision"
                            paramConImpCommRate.Precision = 18
                            paramConImpCommRate.Scale = 2
                            paramConImpCommRate.DbType = DbType.Double
                            paramConImpCommRate.Value = CDbl(dblComisionRate)
                            Dim paramConImpComisionTicket As New SqlParameter
                            paramConImpComisionTicket.ParameterName = "@conbsp_comision"
                            paramConImpComisionTicket.Precision = 18
                            paramConImpComisionTicket.Scale = 2
                            paramConImpComisionTicket.DbType = DbType.Double
                            paramConImpComisionTicket.Value = CDbl(dblComision)
                            Dim paramConImpIvaComision As New SqlParameter
                            paramConImpIvaComision.ParameterName = "@conbsp_iva_comision"
                            paramConImpIvaComision.Precision = 18
                            paramConImpIvaComision.Scale = 2
                            paramConImpIvaComision.DbType = DbType.Double
                            paramConImpIvaComision.Value = CDbl(dblIvaSobreComision)
                            Dim paramConImpGastosAnulacion As New SqlParameter
                            paramConImpGastosAnulacion.ParameterName = "@conbsp_gto_anulacion"
                            paramConImpGastosAnulacion.Precision = 18
                            paramConImpGastosAnulacion.Scale = 2
                            paramConImpGastosAnulacion.DbType = DbType.Double
                            paramConImpGastosAnulacion.Value = CDbl(dblGastosAnulacion)
                            Dim paramConImpOtro1 As New SqlParameter
                            paramConImpOtro1.ParameterName = "@conbsp_otro_uno"
                            paramConImpGastosAnulacion.Precision = 18
                            paramConImpGastosAnulacion.Scale = 2
                            paramConImpGastosAnulacion.DbType = DbType.Double
                            paramConImpOtro1.Value = CDbl(dblOtroUno)
                            Dim paramConImpOtro2 As New SqlParameter
                            paramConImpOtro2.ParameterName = "@conbsp_otro_dos"
                            paramConImpOtro2.Precision = 18
                            paramConImpOtro2.Scale = 2
                            paramConImpOtro2.DbType = DbType.Double
                            ' @conbsp_otro_dos and @conbsp_otro_tres are sent as 0, even though
                            ' dblOtroDos and dblOtroTres take part in the net above.
                            paramConImpOtro2.Value = 0
                            Dim paramConImpOtro3 As New SqlParameter
                            paramConImpOtro3.ParameterName = "@conbsp_otro_tres"
                            paramConImpOtro3.Precision = 18
                            paramConImpOtro3.Scale = 2
                            paramConImpOtro3.DbType = DbType.Double
                            paramConImpOtro3.Value = 0
                            Dim paramConImpImpTotal As New SqlParameter
                            paramConImpImpTotal.ParameterName = "@conbsp_neto"
                            paramConImpImpTotal.Precision = 18
                            paramConImpImpTotal.Scale = 0
                            paramConImpImpTotal.DbType = DbType.Double
                            paramConImpImpTotal.Value = CDbl(dblImporteBoleto)
                            Dim paramConImpTarjeta As New SqlParameter
                            paramConImpTarjeta.ParameterName = "@conbsp_tarjeta"
                            paramConImpTarjeta.SqlDbType = SqlDbType.NVarChar
                            ' The card text is sent only with a positive credit or for a
                            ' conjunction ticket, whose card text is CONJUNTO. A zero or negative
                            ' credit sends an empty string.
                            If dblCobertura > 0 Or strTarjeta = "CONJUNTO" Then
                                paramConImpTarjeta.Value = Trim(strTarjeta & "")
                            Else
                                paramConImpTarjeta.Value = ""
                            End If
                            Dim paramConImpEstatus As New SqlParameter
                            paramConImpEstatus.ParameterName = "@conbsp_estatus"
                            paramConImpEstatus.Size = 255
                            paramConImpEstatus.SqlDbType = SqlDbType.NVarChar
                            ' Status, observations and the domestic or international flag come
                            ' from the last ticket row, because a conjunction row sets none of
                            ' them.
                            paramConImpEstatus.Value = strEstatus
                            Dim paramConImpDomint As New SqlParameter
                            paramConImpDomint.ParameterName = "@conbsp_domint"
                            paramConImpDomint.Size = 50
                            paramConImpDomint.SqlDbType = SqlDbType.NVarChar
                            paramConImpDomint.Value = strDomint
                            Dim paramConImpPagina As New SqlParameter
                            paramConImpPagina.ParameterName = "@conbsp_pagina"
                            paramConImpPagina.Size = 50
                            paramConImpPagina.SqlDbType = SqlDbType.NVarChar
                            ' Page, mark, reconciliation number and count, invoice series and
                            ' number, and credit tax are all sent as empty text or 0.
                            paramConImpPagina.Value = ""
                            Dim paramConImpMarcar As New SqlParameter
                            paramConImpMarcar.ParameterName = "@conbsp_marcar"
                            paramConImpMarcar.Precision = 18
                            paramConImpMarcar.Scale = 2
                            paramConImpMarcar.DbType = DbType.Double
                            paramConImpMarcar.Value = 0
                            Dim paramConImpComentarios As New SqlParameter
                            paramConImpComentarios.ParameterName = "@conbsp_observaciones"
                            paramConImpComentarios.Size = 255
                            paramConImpComentarios.SqlDbType = SqlDbType.NVarChar
                            paramConImpComentarios.Value = strObservaciones
                            Dim paramConImpFolioSeaDoc As New SqlParameter
                            paramConImpFolioSeaDoc.ParameterName = "@conbsp_concil_num"
                            paramConImpFolioSeaDoc.Precision = 18
                            paramConImpFolioSeaDoc.Scale = 2
                            paramConImpFolioSeaDoc.DbType = DbType.Double
                            paramConImpFolioSeaDoc.Value = 0
                            Dim paramConImpRelSeaDoc As New SqlParameter
                            paramConImpRelSeaDoc.ParameterName = "@conbsp_concil_cant"
                            paramConImpRelSeaDoc.Precision = 18
                            paramConImpRelSeaDoc.Scale = 2
                            paramConImpRelSeaDoc.DbType = DbType.Double
                            paramConImpRelSeaDoc.Value = 0
                            Dim paramConImpSerieFac As New SqlParameter
                            paramConImpSerieFac.ParameterName = "@conbsp_seriefac"
                            paramConImpSerieFac.Size = 255
                            paramConImpSerieFac.SqlDbType = SqlDbType.NVarChar
                            paramConImpSerieFac.Value = ""
                            Dim paramConImpNumFac As New SqlParameter
                            paramConImpNumFac.ParameterName = "@conbsp_numfac"
                            paramConImpNumFac.Precision = 18
                            paramConImpNumFac.Scale = 2
                            paramConImpNumFac.DbType = DbType.Double
                            paramConImpNumFac.Value = 0
                            Dim paramConImpIvaCredito As New SqlParameter
                            paramConImpIvaCredito.ParameterName = "@conbsp_impuesto_credito"
                            paramConImpIvaCredito.Precision = 18
                            paramConImpIvaCredito.Scale = 2
                            paramConImpIvaCredito.DbType = DbType.Double
                            paramConImpIvaCredito.Value = 0
                            ' With CommandType.StoredProcedure, SqlClient matches parameters by
                            ' name, so the order they are added in need not follow the procedure's
                            ' declaration.
                            cmdInserta.Parameters.Add(paramConImpTicket)
                            cmdInserta.Parameters.Add(paramConImpCurrency)
                            cmdInserta.Parameters.Add(paramConImpNotas)
                            cmdInserta.Parameters.Add(paramConImpCONTITID)
                            cmdInserta.Parameters.Add(paramConImpMCOID)
                            cmdInserta.Parameters.Add(paramConImpSerieSH)
                            cmdInserta.Parameters.Add(paramConImpCVE)
                            cmdInserta.Parameters.Add(paramConImpFechaCompraTicket)
                            cmdInserta.Parameters.Add(paramConImpTotalNeto)
                            cmdInserta.Parameters.Add(paramConImpCobertura)
                            cmdInserta.Parameters.Add(paramConImpIvaTicket)
                            cmdInserta.Parameters.Add(paramConImpCommRate)
                            cmdInserta.Parameters.Add(paramConImpComisionTicket)
                            cmdInserta.Parameters.Add(paramConImpIvaComision)
                            cmdInserta.Parameters.Add(paramConImpGastosAnulacion)
                            cmdInserta.Parameters.Add(paramConImpOtro1)
                            cmdInserta.Parameters.Add(paramConImpOtro2)
                            cmdInserta.Parameters.Add(paramConImpOtro3)
                            cmdInserta.Parameters.Add(paramConImpImpTotal)
                            cmdInserta.Parameters.Add(paramConImpTarjeta)
                            cmdInserta.Parameters.Add(paramConImpEstatus)
                            cmdInserta.Parameters.Add(paramConImpDomint)
                            cmdInserta.Parameters.Add(paramConImpPagina)
                            cmdInserta.Parameters.Add(paramConImpMarcar)
                            cmdInserta.Parameters.Add(paramConImpComentarios)
                            cmdInserta.Parameters.Add(paramConImpFolioSeaDoc)
                            cmdInserta.Parameters.Add(paramConImpRelSeaDoc)
                            cmdInserta.Parameters.Add(paramConImpSerieFac)
                            cmdInserta.Parameters.Add(paramConImpNumFac)
                            cmdInserta.Parameters.Add(paramConImpIvaCredito)
                            Try
                                ' The result of ExecuteScalar is not used. Once the insert
                                ' succeeds, the running totals are cleared so nothing carries over
                                ' into the next ticket.
                                cmdInserta.ExecuteScalar()
                                dblIvaBoleto = 0
                                dblIvaNegX = 0
                                dblImpuestosLinea = 0
                                dblOtroDos = 0
                                dblOtroTres = 0
                                dblAntiguoNegativo = 0
                                dblOtroUno = 0
                            Catch ex As Exception
                                ' An insert failure closes both cn and the caller's cnObj before
                                ' the message is shown. The caller then gets False, and myTrans is
                                ' neither committed nor rolled back here.
                                cn.Close()
                                cnObj.Close()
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
                            ' The pending ticket is done. strTipoBoleto is cleared so the next
                            ' ticket row takes its type from strTipoBoletoSeccion.
                            blnTicketPendiente = False
                            ' strCodBSPAuxiliar catches up with the latest code found, so the next
                            ' ticket is labelled with it.
                            strCodBSPAuxiliar = strCodBSP
                            If Len(strTipoBoleto) > 0 Then
                                strTipoBoleto = ""
                            End If
                        End If
                    End If

                    ' CNJ anywhere in the row marks a conjunction row, which the Else below
                    ' handles. Any other interline row, section headers included, leaves a ticket
                    ' pending.
                    If InStr(1, strTextosTmp, "CNJ") = 0 Then
                        blnTicketPendiente = True
                        ' Only rows with a number in columns 12 to 21 start a new ticket. Other
                        ' interline rows keep the values already held.
                        If IsNumeric(Trim(Mid$(strTextosTmp, 12, 10))) Then
                            blnAgrupaSeccion = False
                            ' The new ticket takes the current section name. Clearing
                            ' blnAgrupaSeccion lets its continuation rows add column-60 amounts
                            ' again.
                            strTipoBoleto = strTipoBoletoSeccion
                            strTipoBoletoTmp = strTipoBoletoSeccion

                            ' The running totals start from zero for this ticket before its own
                            ' column-60 amount is added below.
                            dblIvaBoleto = 0
                            dblIvaNegX = 0
                            dblImpuestosLinea = 0
                            dblOtroDos = 0
                            dblOtroTres = 0
                            dblAntiguoNegativo = 0
                            strTicketNumber = Trim(Mid$(strTextosTmp, 12, 10))

                            If strTicketNumber = "0400041429" Then
                                blnCodigoEspecial = True
                            End If

                            ' D in column 27 marks a domestic ticket. Anything else, a blank
                            ' included, gives INTERNACIONAL.
                            If Trim(Mid$(strTextosTmp, 27, 1)) = "D" Then
                                blnEncontre = True
                                strDomint = "DOMESTICO"
                            Else
                                blnEncontre = True
                                strDomint = "INTERNACIONAL"
                            End If

                            ' Column 23 holds the digit. A non-digit gives 0, and Option Strict
                            ' Off converts the one-character string to Integer.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 23, 1))) Then
                                strTicketDigit = Trim(Mid$(strTextosTmp, 23, 1))
                            Else
                                strTicketDigit = 0
                            End If

                            ' The coupon is columns 30 to 33, and the date in columns 36 to 42
                            ' follows it.
                            strCoupon = Trim(Mid$(strTextosTmp, 30, 4))

                            ' If the seven characters are a date neither under the current culture
                            ' nor as day, month abbreviation and two-digit year, the current date
                            ' and time is stored instead.
                            If IsDate(Mid$(strTextosTmp, 36, 7)) = True Then
                                dtFechaEmision = CDate(Mid$(strTextosTmp, 36, 7))
                            ElseIf Not Date.TryParseExact(Mid$(strTextosTmp, 36, 7), "ddMMMyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtFechaEmision) Then
                                dtFechaEmision = Now
                            End If

                            ' Asc 45 is the ASCII minus sign. Trim turns a space into an empty
                            ' string, so a blank sign column means positive. The same pattern
                            ' reads the signs in columns 72, 89, 139, 152 and 180.
                            If Len(Trim(Mid$(strTextosTmp, 59, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 59, 1))) = 45 Then
                                    blnNeg1 = True
                                Else
                                    blnNeg1 = False
                                End If
                            Else
                                blnNeg1 = False
                            End If

                            ' A field is used only if its text, as written or with commas turned
                            ' into dots, passes IsNumeric. Otherwise it counts as 0. CDbl still
                            ' converts the unaltered text under the current culture.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 43, 16))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 43, 15)), ",", ".")) = True Then
                                If blnNeg1 = True Then
                                    ' Example: 150.00 in columns 43 to 58 with a minus at column
                                    ' 59 gives -150.
                                    dblBoletosNegativos = CDbl(Trim(Mid$(strTextosTmp, 43, 16))) * -1
                                Else
                                    dblBoletosNegativos = CDbl(Trim(Mid$(strTextosTmp, 43, 16)))
                                End If
                            Else
                                dblBoletosNegativos = 0
                            End If

                            If Len(Trim(Mid$(strTextosTmp, 72, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 72, 1))) = 45 Then
                                    blnNeg2 = True
                                Else
                                    blnNeg2 = False
                                End If
                            Else
                                blnNeg2 = False
                            End If

                            ' Added with += because continuation rows add their own column-60
                            ' amounts to the same two totals until the ticket is written.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 60, 12))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 60, 12)), ",", ".")) = True Then
                                If blnNeg2 = True Then
                                    dblIvaBoleto += CDbl(Trim(Mid$(strTextosTmp, 60, 12))) * -1
                                    dblIvaNegX += CDbl(Trim(Mid$(strTextosTmp, 60, 12))) * -1
                                Else
                                    dblIvaBoleto += CDbl(Trim(Mid$(strTextosTmp, 60, 12)))
                                    dblIvaNegX += CDbl(Trim(Mid$(strTextosTmp, 60, 12)))
                                End If
                            Else
                                dblIvaBoleto += 0
                                dblIvaNegX += 0
                            End If

                            If strTicketNumber = "5671485312" Then
                                blnEsBoletoPrueba = True
                            Else
                                blnEsBoletoPrueba = False
                            End If

                            If Len(Trim(Mid$(strTextosTmp, 89, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 89, 1))) = 45 Then
                                    blnNeg3 = True
                                Else
                                    blnNeg3 = False
                                End If
                            Else
                                blnNeg3 = False
                            End If

                            ' The credit is columns 80 to 87, negated by a minus in column 89.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 80, 8))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 80, 8)), ",", ".")) = True Then
                                If blnNeg3 = True Then
                                    dblCobertura = CDbl(Trim(Mid$(strTextosTmp, 80, 8))) * -1
                                Else
                                    dblCobertura = CDbl(Trim(Mid$(strTextosTmp, 80, 8)))
                                End If
                            Else
                                dblCobertura = 0
                            End If

                            ' Columns 89 to 100 begin on the credit's sign column. They are added
                            ' to dblImpuestosLinea with no sign handling.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 89, 12))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 89, 12)), ",", ".")) = True Then
                                dblImpuestosLinea += CDbl(Trim(Mid$(strTextosTmp, 89, 12)))
                            Else
                                dblIvaBoleto += 0
                                dblImpuestosLinea += 0
                            End If

                            ' The commission rate, columns 121 to 126, has no sign column.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 121, 6))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 121, 6)), ",", ".")) = True Then
                                dblComisionRate = CDbl(Trim(Mid$(strTextosTmp, 121, 6)))
                            Else
                                dblComisionRate = 0
                            End If

                            If Len(Trim(Mid$(strTextosTmp, 139, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 139, 1))) = 45 Then
                                    blnNeg4 = True
                                Else
                                    blnNeg4 = False
                                End If
                            Else
                                blnNeg4 = False
                            End If

                            ' The commission is columns 133 to 138, negated by a minus in column
                            ' 139.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 133, 6))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 133, 6)), ",", ".")) = True Then
                                If blnNeg4 = True Then
                                    dblComision = CDbl(Trim(Mid$(strTextosTmp, 133, 6))) * -1
                                Else
                                    dblComision = CDbl(Trim(Mid$(strTextosTmp, 133, 6)))
                                End If
                            Else
                                dblComision = 0
                            End If

                            If Len(Trim(Mid$(strTextosTmp, 152, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 152, 1))) = 45 Then
                                    blnNeg5 = True
                                Else
                                    blnNeg5 = False
                                End If
                            Else
                                blnNeg5 = False
                            End If

                            ' dblOtroUno is columns 144 to 151, negated by a minus in column 152.
                            ' It is added to the net when the ticket is written.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 144, 8))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 144, 8)), ",", ".")) = True Then
                                If blnNeg5 = True Then
                                    dblOtroUno = CDbl(Trim(Mid$(strTextosTmp, 144, 8))) * -1
                                Else
                                    dblOtroUno = CDbl(Trim(Mid$(strTextosTmp, 144, 8)))
                                End If
                            Else
                                dblOtroUno = 0
                            End If

                            ' IVA on commission is columns 103 to 119 and has no sign column. A
                            ' minus inside the text itself is kept by CDbl.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 103, 17))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 103, 17)), ",", ".")) = True Then
                                dblIvaSobreComision = CDbl(Trim(Mid$(strTextosTmp, 103, 17)))
                            Else
                                dblIvaSobreComision = 0
                            End If

                            ' The cancellation charge is read from columns 153 to 169, after the
                            ' sign of columns 144 to 151.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 153, 17))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 153, 17)), ",", ".")) = True Then
                                dblGastosAnulacion = CDbl(Trim(Mid$(strTextosTmp, 153, 17)))
                            Else
                                dblGastosAnulacion = 0
                            End If

                            ' dblImporteBoleto holds the amount read here, which is used as the
                            ' REE net and for the zero test in the last formula branch.
                            ' dblImporteLeido keeps the value without the sign.
                            If IsNumeric(Trim(Mid$(strTextosTmp, 171, 9))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 171, 9)), ",", ".")) = True Then
                                dblImporteBoleto = CDbl(Trim(Mid$(strTextosTmp, 171, 9)))
                                dblImporteLeido = CDbl(Trim(Mid$(strTextosTmp, 171, 9)))
                            Else
                                dblImporteBoleto = 0
                                dblImporteLeido = 0
                            End If

                            If Len(Trim(Mid$(strTextosTmp, 180, 1))) > 0 Then
                                If Asc(Trim(Mid$(strTextosTmp, 180, 1))) = 45 Then
                                    blnNeg6 = True
                                Else
                                    blnNeg6 = False
                                End If
                            Else
                                blnNeg6 = False
                            End If

                            ' The sign from column 180 is applied to dblImporteBoleto only.
                            If blnNeg6 = True Then
                                dblImporteBoleto = dblImporteBoleto * -1
                            Else
                                dblImporteBoleto = dblImporteBoleto
                            End If

                            ' The card text is everything from column 181 to the end of the row,
                            ' trimmed, so it also includes any status text at column 184.
                            strTarjeta = Trim(Mid$(strTextosTmp, 181))

                            ' CANX in columns 184 to 187 marks the ticket CANCELADO; anything else
                            ' gives ACTIVO.
                            If Trim(Mid$(strTextosTmp, 184, 4)) = "CANX" Then
                                strEstatus = "CANCELADO"
                            Else
                                strEstatus = "ACTIVO"
                            End If

                            ' Observations take the same text as the card, unless it contains CC,
                            ' in which case they are empty.
                            If InStr(1, Trim(Mid$(strTextosTmp, 181)), "CC") = 0 Then
                                strObservaciones = Trim(Mid$(strTextosTmp, 181))
                            Else
                                strObservaciones = ""
                            End If

                        End If
                    Else
                        ' A conjunction row opens a pending ticket with its own number, digit and
                        ' coupon. Contado, credit, commission and its rate and IVA, cancellation,
                        ' dblIvaBoleto, the read amount and dblOtroUno are set to 0, and the card
                        ' text is CONJUNTO. Its number is not checked here, but both writers
                        ' require it to be numeric.
                        blnTicketPendiente = True
                        strTipoBoleto = strTipoBoletoSeccion
                        strTicketNumber = Trim(Mid$(strTextosTmp, 12, 10))

                        If IsNumeric(Trim(Mid$(strTextosTmp, 23, 1))) Then
                            strTicketDigit = Trim(Mid$(strTextosTmp, 23, 1))
                        Else
                            strTicketDigit = 0
                        End If

                        strCoupon = Trim(Mid$(strTextosTmp, 30, 4))

                        dblBoletosNegativos = 0
                        dblCobertura = 0
                        dblIvaBoleto = 0
                        dblComisionRate = 0
                        dblComision = 0
                        dblIvaSobreComision = 0
                        dblGastosAnulacion = 0
                        dblImporteBoleto = 0
                        dblImporteLeido = 0
                        dblOtroUno = 0
                        strTarjeta = "CONJUNTO"
                    End If
                ElseIf blnTicketPendiente = True Then
                    If Len(Trim(Mid$(strTextosTmp, 72, 1))) > 0 Then
                        If Asc(Trim(Mid$(strTextosTmp, 72, 1))) = 45 Then
                            blnNeg2 = True
                        Else
                            blnNeg2 = False
                        End If
                    Else
                        blnNeg2 = False
                    End If

                    ' Example: a ticket row with 100 in column 60, followed by continuation rows
                    ' with 20 and 5, gives a total of 125. Rows after a TOT row add nothing.
                    If (IsNumeric(Trim(Mid$(strTextosTmp, 60, 12))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 60, 12)), ",", ".")) = True) And blnAgrupaSeccion = False Then
                        If blnNeg2 = True Then
                            dblIvaBoleto += CDbl(Trim(Mid$(strTextosTmp, 60, 12))) * -1
                            dblIvaNegX += CDbl(Trim(Mid$(strTextosTmp, 60, 12))) * -1
                        Else
                            dblIvaBoleto += CDbl(Trim(Mid$(strTextosTmp, 60, 12)))
                            dblIvaNegX += CDbl(Trim(Mid$(strTextosTmp, 60, 12)))
                        End If
                    Else
                        dblIvaBoleto += 0
                        dblIvaNegX += 0
                    End If

                    If IsNumeric(Trim(Mid$(strTextosTmp, 89, 12))) Or IsNumeric(Replace(Trim(Mid$(strTextosTmp, 89, 12)), ",", ".")) = True Then
                        dblImpuestosLinea += CDbl(Trim(Mid$(strTextosTmp, 89, 12)))
                    Else
                        dblIvaBoleto += 0
                        dblImpuestosLinea += 0
                    End If

                End If

                ' Drops the row together with its carriage return and the next character, the line
                ' feed of a CR LF pair, so the next pass starts at the following row.
                strTextos = Mid$(strTextos, InStr(1, strTextos, vbCr) + 2)
            Else
                blnTextosTotales = False
            End If

        End While

        ' Writes the last ticket, which no later ticket row has flushed. It runs whenever a
        ' numeric ticket number is held, so a file with no ticket rows writes nothing.
        If Len(strTicketNumber) > 0 And IsNumeric(strTicketNumber) Then
            dblContador = dblContador + 1
            cmdInserta.Parameters.Clear()
            cmdInserta.CommandType = CommandType.StoredProcedure
            cmdInserta.CommandText = "InsertaBSP"
            Dim paramConImpTicket As New SqlParameter
            paramConImpTicket.ParameterName = "@concil_id"
            paramConImpTicket.Precision = 18
            paramConImpTicket.Scale = 0
            paramConImpTicket.DbType = DbType.Double
            paramConImpTicket.Value = dblIdConcil
            Dim paramConImpCurrency As New SqlParameter
            paramConImpCurrency.ParameterName = "@conbsp_id"
            paramConImpCurrency.Precision = 18
            paramConImpCurrency.Scale = 0
            paramConImpCurrency.DbType = DbType.Double
            paramConImpCurrency.Value = dblContador
            Dim paramConImpNotas As New SqlParameter
            paramConImpNotas.ParameterName = "@conbsp_tipo_boleto"
            paramConImpNotas.Size = 50
            paramConImpNotas.SqlDbType = SqlDbType.NVarChar
            ' The type comes from strTipoBoletoTmp, which is the section name set by the last
            ' ticket row or the type of the last write. A conjunction row does not update it.
            paramConImpNotas.Value = Trim(Mid$(strTipoBoletoTmp, 1, 80) & "")
            Dim paramConImpCONTITID As New SqlParameter
            paramConImpCONTITID.ParameterName = "@conbsp_codigo"
            paramConImpNotas.Size = 50
            paramConImpCONTITID.SqlDbType = SqlDbType.NVarChar
            ' This uses strCodBSPAuxiliar, the code held back for the pending ticket.
            paramConImpCONTITID.Value = strCodBSPAuxiliar
            Dim paramConImpMCOID As New SqlParameter
            paramConImpMCOID.ParameterName = "@conbsp_boleto"
            paramConImpMCOID.Precision = 18
            paramConImpMCOID.Scale = 0
            paramConImpMCOID.DbType = DbType.Double
            ' The same numeric conversion as inside the loop, so leading zeros are dropped here
            ' too.
            paramConImpMCOID.Value = CDbl(strTicketNumber)
            Dim paramConImpSerieSH As New SqlParameter
            paramConImpSerieSH.ParameterName = "@conbsp_digito"
            paramConImpSerieSH.Precision = 18
            paramConImpSerieSH.Scale = 2
            paramConImpSerieSH.DbType = DbType.Double
            paramConImpSerieSH.Value = CDbl(strTicketDigit)
            Dim paramConImpCVE As New SqlParameter
            paramConImpCVE.ParameterName = "@conbsp_cupon"
            paramConImpCVE.Scale = 2
            paramConImpCVE.SqlDbType = SqlDbType.NVarChar
            paramConImpCVE.Value = strCoupon
            Dim paramConImpFechaCompraTicket As New SqlParameter
            paramConImpFechaCompraTicket.ParameterName = "@conbsp_fecha_emision"
            paramConImpFechaCompraTicket.SqlDbType = SqlDbType.DateTime
            paramConImpFechaCompraTicket.Value = dtFechaEmision

            ' This writer repeats the in-loop one. A change to one writer must be made in the other.
            If Mid$(strTipoBoletoTmp, 1, 3) = "REE" Then
                blnIsTrans = True
            Else
                blnIsTrans = False
            End If

            ' As in the loop, a REE type keeps the signed amount read from columns 171 to 179.
            If blnIsTrans = True Then
                If dblCobertura <> 0 And dblBoletosNegativos = 0 Then
                    dblImporteBoleto = dblImporteBoleto
                Else
                    dblImporteBoleto = dblImporteBoleto
                End If
            Else
                ' Only strTipoBoletoTmp is matched here, in the order ADM, ACM, then AUT, which
                ' also catches AUTO. The writer inside the loop matches strTipoBoleto and the
                ' section name instead.
                If InStr(1, strTipoBoletoTmp, "A.D.M") > 0 Or InStr(1, strTipoBoletoTmp, "ADM") > 0 Then
                    dblImporteBoleto = dblBoletosNegativos + dblIvaBoleto + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                ElseIf InStr(1, strTipoBoletoTmp, "A.C.M") > 0 Or InStr(1, strTipoBoletoTmp, "ACM") > 0 Then
                    dblImporteBoleto = dblBoletosNegativos + dblIvaBoleto + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                ElseIf InStr(1, strTipoBoletoTmp, "AUT") > 0 Then
                    dblImporteBoleto = dblBoletosNegativos + dblIvaNegX + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                Else
                    ' Follows the same rule as the loop's last branch. The net is rebuilt from its
                    ' parts when there is a credit or contado is zero, kept at 0 when no amount
                    ' was read, and otherwise rebuilt with dblOtroDos and dblOtroTres.
                    If dblCobertura <> 0 Or dblBoletosNegativos = 0 Then
                        dblImporteBoleto = dblBoletosNegativos + dblIvaNegX + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                    Else
                        If dblImporteBoleto = 0 Then
                            dblImporteBoleto = 0
                        Else
                            dblImporteBoleto = dblBoletosNegativos + (dblIvaNegX + dblOtroDos + dblOtroTres) + (dblComision + dblGastosAnulacion + dblIvaSobreComision)
                        End If
                    End If
                End If
            End If

            ' dblOtroUno is added last here as well, whatever the type.
            dblImporteBoleto = dblImporteBoleto + dblOtroUno

            Dim paramConImpTotalNeto As New SqlParameter
            paramConImpTotalNeto.ParameterName = "@conbsp_contado"
            paramConImpTotalNeto.Precision = 18
            paramConImpTotalNeto.Scale = 2
            paramConImpTotalNeto.DbType = DbType.Double
            paramConImpTotalNeto.Value = CDbl(dblBoletosNegativos)
            Dim paramConImpCobertura As New SqlParameter
            paramConImpCobertura.ParameterName = "@conbsp_credito"
            paramConImpCobertura.Precision = 18
            paramConImpCobertura.Scale = 2
            paramConImpCobertura.DbType = DbType.Double
            paramConImpCobertura.Value = dblCobertura
            Dim paramConImpIvaTicket As New SqlParameter
            paramConImpIvaTicket.ParameterName = "@conbsp_impuestos"
            paramConImpIvaTicket.Precision = 18
            paramConImpIvaTicket.Scale = 2
            paramConImpIvaTicket.DbType = DbType.Double
            paramConImpIvaTicket.Value = dblIvaBoleto - dblAntiguoNegativo
            Dim paramConImpCommRate As New SqlParameter
            paramConImpCommRate.ParameterName = "@conbsp_pct_comision"
            paramConImpCommRate.Precision = 18
            paramConImpCommRate.Scale = 2
            paramConImpCommRate.DbType = DbType.Double
            paramConImpCommRate.Value = CDbl(dblComisionRate)
            Dim paramConImpComisionTicket As New SqlParameter
            paramConImpComisionTicket.ParameterName = "@conbsp_comision"
            paramConImpComisionTicket.Precision = 18
            paramConImpComisionTicket.Scale = 2
            paramConImpComisionTicket.DbType = DbType.Double
            paramConImpComisionTicket.Value = CDbl(dblComision)
            Dim paramConImpIvaComision As New SqlParameter
            paramConImpIvaComision.ParameterName = "@conbsp_iva_comision"
            paramConImpIvaComision.Precision = 18
            paramConImpIvaComision.Scale = 2
            paramConImpIvaComision.DbType = DbType.Double
            paramConImpIvaComision.Value = CDbl(dblIvaSobreComision)
            Dim paramConImpGastosAnulacion As New SqlParameter
            paramConImpGastosAnulacion.ParameterName = "@conbsp_gto_anulacion"
            paramConImpGastosAnulacion.Precision = 18
            paramConImpGastosAnulacion.Scale = 2
            paramConImpGastosAnulacion.DbType = DbType.Double
            paramConImpGastosAnulacion.Value = CDbl(dblGastosAnulacion)
            Dim paramConImpOtro1 As New SqlParameter
            paramConImpOtro1.ParameterName = "@conbsp_otro_uno"
            paramConImpGastosAnulacion.Precision = 18
            paramConImpGastosAnulacion.Scale = 2
            paramConImpGastosAnulacion.DbType = DbType.Double
            paramConImpOtro1.Value = CDbl(dblOtroUno)
            Dim paramConImpOtro2 As New SqlParameter
            paramConImpOtro2.ParameterName = "@conbsp_otro_dos"
            paramConImpOtro2.Precision = 18
            paramConImpOtro2.Scale = 2
            paramConImpOtro2.DbType = DbType.Double
            paramConImpOtro2.Value = 0
            Dim paramConImpOtro3 As New SqlParameter
            paramConImpOtro3.ParameterName = "@conbsp_otro_tres"
            paramConImpOtro3.Precision = 18
            paramConImpOtro3.Scale = 2
            paramConImpOtro3.DbType = DbType.Double
            paramConImpOtro3.Value = 0
            Dim paramConImpImpTotal As New SqlParameter
            paramConImpImpTotal.ParameterName = "@conbsp_neto"
            paramConImpImpTotal.Precision = 18
            paramConImpImpTotal.Scale = 0
            paramConImpImpTotal.DbType = DbType.Double
            paramConImpImpTotal.Value = CDbl(dblImporteBoleto)
            Dim paramConImpTarjeta As New SqlParameter
            paramConImpTarjeta.ParameterName = "@conbsp_tarjeta"
            paramConImpTarjeta.SqlDbType = SqlDbType.NVarChar
            ' Same card rule as the loop: the text is sent only with a positive credit or for a
            ' conjunction ticket.
            If dblCobertura > 0 Or strTarjeta = "CONJUNTO" Then
                paramConImpTarjeta.Value = Trim(strTarjeta & "")
            Else
                paramConImpTarjeta.Value = ""
            End If
            Dim paramConImpEstatus As New SqlParameter
            paramConImpEstatus.ParameterName = "@conbsp_estatus"
            paramConImpEstatus.Size = 255
            paramConImpEstatus.SqlDbType = SqlDbType.NVarChar
            paramConImpEstatus.Value = strEstatus
            Dim paramConImpDomint As New SqlParameter
            paramConImpDomint.ParameterName = "@conbsp_domint"
            paramConImpDomint.Size = 50
            paramConImpDomint.SqlDbType = SqlDbType.NVarChar
            paramConImpDomint.Value = strDomint
            Dim paramConImpPagina As New SqlParameter
            paramConImpPagina.ParameterName = "@conbsp_pagina"
            paramConImpPagina.Size = 50
            paramConImpPagina.SqlDbType = SqlDbType.NVarChar
            paramConImpPagina.Value = ""
            Dim paramConImpMarcar As New SqlParameter
            paramConImpMarcar.ParameterName = "@conbsp_marcar"
            paramConImpMarcar.Precision = 18
            paramConImpMarcar.Scale = 2
            paramConImpMarcar.DbType = DbType.Double
            paramConImpMarcar.Value = 0
            Dim paramConImpComentarios As New SqlParameter
            paramConImpComentarios.ParameterName = "@conbsp_observaciones"
            paramConImpComentarios.Size = 255
            paramConImpComentarios.SqlDbType = SqlDbType.NVarChar
            paramConImpComentarios.Value = strObservaciones
            Dim paramConImpFolioSeaDoc As New SqlParameter
            paramConImpFolioSeaDoc.ParameterName = "@conbsp_concil_num"
            paramConImpFolioSeaDoc.Precision = 18
            paramConImpFolioSeaDoc.Scale = 2
            paramConImpFolioSeaDoc.DbType = DbType.Double
            paramConImpFolioSeaDoc.Value = 0
            Dim paramConImpRelSeaDoc As New SqlParameter
            paramConImpRelSeaDoc.ParameterName = "@conbsp_concil_cant"
            paramConImpRelSeaDoc.Precision = 18
            paramConImpRelSeaDoc.Scale = 2
            paramConImpRelSeaDoc.DbType = DbType.Double
            paramConImpRelSeaDoc.Value = 0
            Dim paramConImpSerieFac As New SqlParameter
            paramConImpSerieFac.ParameterName = "@conbsp_seriefac"
            paramConImpSerieFac.Size = 255
            paramConImpSerieFac.SqlDbType = SqlDbType.NVarChar
            paramConImpSerieFac.Value = ""
            Dim paramConImpNumFac As New SqlParameter
            paramConImpNumFac.ParameterName = "@conbsp_numfac"
            paramConImpNumFac.Precision = 18
            paramConImpNumFac.Scale = 2
            paramConImpNumFac.DbType = DbType.Double
            paramConImpNumFac.Value = 0
            Dim paramConImpIvaCredito As New SqlParameter
            paramConImpIvaCredito.ParameterName = "@conbsp_impuesto_credito"
            paramConImpIvaCredito.Precision = 18
            paramConImpIvaCredito.Scale = 2
            paramConImpIvaCredito.DbType = DbType.Double
            paramConImpIvaCredito.Value = 0
            cmdInserta.Parameters.Add(paramConImpTicket)
            cmdInserta.Parameters.Add(paramConImpCurrency)
            cmdInserta.Parameters.Add(paramConImpNotas)
            cmdInserta.Parameters.Add(paramConImpCONTITID)
            cmdInserta.Parameters.Add(paramConImpMCOID)
            cmdInserta.Parameters.Add(paramConImpSerieSH)
            cmdInserta.Parameters.Add(paramConImpCVE)
            cmdInserta.Parameters.Add(paramConImpFechaCompraTicket)
            cmdInserta.Parameters.Add(paramConImpTotalNeto)
            cmdInserta.Parameters.Add(paramConImpCobertura)
            cmdInserta.Parameters.Add(paramConImpIvaTicket)
            cmdInserta.Parameters.Add(paramConImpCommRate)
            cmdInserta.Parameters.Add(paramConImpComisionTicket)
            cmdInserta.Parameters.Add(paramConImpIvaComision)
            cmdInserta.Parameters.Add(paramConImpGastosAnulacion)
            cmdInserta.Parameters.Add(paramConImpOtro1)
            cmdInserta.Parameters.Add(paramConImpOtro2)
            cmdInserta.Parameters.Add(paramConImpOtro3)
            cmdInserta.Parameters.Add(paramConImpImpTotal)
            cmdInserta.Parameters.Add(paramConImpTarjeta)
            cmdInserta.Parameters.Add(paramConImpEstatus)
            cmdInserta.Parameters.Add(paramConImpDomint)
            cmdInserta.Parameters.Add(paramConImpPagina)
            cmdInserta.Parameters.Add(paramConImpMarcar)
            cmdInserta.Parameters.Add(paramConImpComentarios)
            cmdInserta.Parameters.Add(paramConImpFolioSeaDoc)
            cmdInserta.Parameters.Add(paramConImpRelSeaDoc)
            cmdInserta.Parameters.Add(paramConImpSerieFac)
            cmdInserta.Parameters.Add(paramConImpNumFac)
            cmdInserta.Parameters.Add(paramConImpIvaCredito)
            Try
                ' The result of ExecuteScalar is not used, and the running totals are cleared
                ' after the final insert.
                cmdInserta.ExecuteScalar()
                dblIvaBoleto = 0
                dblIvaNegX = 0
                dblImpuestosLinea = 0
                dblOtroDos = 0
                dblOtroTres = 0
                dblAntiguoNegativo = 0
            Catch ex As Exception
                ' Same failure path as the insert inside the loop: both connections are closed,
                ' the message follows intIdioma, and False is returned.
                cn.Close()
                cnObj.Close()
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

        ' Only cn is closed here. cnObj and myTrans stay open for the caller, which decides
        ' whether the inserted rows are committed.
        cn.Close()
        Return True
    End Function

End Module

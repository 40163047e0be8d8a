' Imports one consolidated BSP sales report, held as a PDF, into the reconciliation identified by
' dblIdConcil. The PDF text is extracted page by page into one string. The billing period is read
' from it and written to tsr_conciliacion, and the text is then consumed one line at a time. Each
' line shaped like a ticket row is cut into fields by a small step machine and becomes one call to
' the InsertaBSPConsolid stored procedure. Writes go through cnObj inside the caller's transaction
' myTrans, lookups use a second connection outside it, and any failure rolls back, closes both
' connections, shows a localized error and returns False.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util

Imports System
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Permissions


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.Windows.Forms

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser
Imports System.ComponentModel.TypeConverter

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True after every ticket row has been inserted. On that path myTrans is neither
    ''' committed nor rolled back and cnObj stays open, so committing and closing are left to the
    ''' caller. On every False path myTrans has already been rolled back and cnObj closed, so the
    ''' caller must not use either afterwards. Only strArchBSP, dblIdConcil, cnObj and myTrans are
    ''' read by the body.
    ''' </summary>
    Public Function InfoPDF2_CONSOLID(ByVal strArchBSP As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal strServidor As String, ByVal strSepDecimales As String, ByVal bIATAFree As Boolean, ByVal cnObj As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction) As Boolean

        ' Not cleared between rows, so a row whose first ten characters do not parse as a date is
        ' inserted with the previous row's issue date, or with the default Date value if no
        ' earlier row set it.
        Dim dtFechaEmision As Date

        Dim bEstaLlena As Boolean
        Dim bEsUnReg As Boolean
        Dim bEsUnRegConsolid As Boolean
        Dim bEliminaCarReturn As Boolean

        Dim cmdTemp As SqlClient.SqlCommand
        Dim cmdTemp2 As SqlClient.SqlCommand
        Dim cnObj2 As SqlClient.SqlConnection

        Dim dblComision As Double
        Dim dblPctComision As Double
        Dim dblContado As Double
        Dim dblCredito As Double
        Dim dblTktsVta As Double
        Dim dblImpuesto1 As Double
        Dim dblImpuesto2 As Double
        Dim dblImporteFOP As Double
        Dim dblNeto As Double

        Dim lTotLenLineaVtaConsolid As Double 'acumula la longitud total del archivo de ventas
        ' Per-call row counter sent as @conbsp_id. It starts at 0 and is incremented before each
        ' insert, so the first row gets 1, the second 2, and so on.
        Dim lConsecutivoConsolid As Double

        'Archivo
        Dim PDFFile As PdfReader
        Dim sbTexto As StringBuilder
        Dim objEstrategia As ITextExtractionStrategy
        Dim sTextoTmp As String
        ' Holds the full report text and is trimmed from the front as lines are processed, so
        ' after the loop it is empty.
        Dim sTextoPDF As String
        Dim intContPaginas As Integer 'contador para recorrer el número de las páginas.

        'PARA OBTENER EL PERIODO DE FACTURACIÓN
        Dim strPeriodoBSP As String

        Dim strSql As String
        Dim strLinea As String
        Dim strCadena As String
        Dim strNumFolio As String
        Dim strCodigoAero As String
        Dim strCodigoBSP As String
        Dim strNumBoleto As String
        Dim strRutas As String
        Dim sPasajero As String
        Dim strPNR As String
        Dim strFormaPago As String
        Dim strDomInt As String

        Dim bSalir2 As Boolean
        Dim bEsValor2 As Boolean
        Dim i As Integer

        Dim prmBoleto As SqlClient.SqlParameter
        Dim prmComision As SqlClient.SqlParameter
        Dim prmConBSPId As SqlClient.SqlParameter
        Dim prmConcilCant As SqlClient.SqlParameter
        Dim prmConcilId As SqlClient.SqlParameter
        Dim prmConcilNum As SqlClient.SqlParameter
        Dim prmContado As SqlClient.SqlParameter
        Dim prmCredito As SqlClient.SqlParameter
        Dim prmCupon As SqlClient.SqlParameter
        Dim prmDigito As SqlClient.SqlParameter
        Dim prmDomInt As SqlClient.SqlParameter
        Dim prmOtroDos As SqlClient.SqlParameter
        Dim prmEstatus As SqlClient.SqlParameter
        Dim prmFechaEmision As SqlClient.SqlParameter
        Dim prmGtoAnulacion As SqlClient.SqlParameter
        Dim prmImpuestoCredito As SqlClient.SqlParameter
        Dim prmImpuestos As SqlClient.SqlParameter
        Dim prmIvaComision As SqlClient.SqlParameter
        Dim prmCodigo As SqlClient.SqlParameter
        Dim prmMarcar As SqlClient.SqlParameter
        Dim prmNeto As SqlClient.SqlParameter
        Dim prmNumFac As SqlClient.SqlParameter
        Dim prmObservaciones As SqlClient.SqlParameter
        Dim prmPagina As SqlClient.SqlParameter
        Dim prmPctComision As SqlClient.SqlParameter
        Dim prmRecord As SqlClient.SqlParameter
        Dim prmSerieFac As SqlClient.SqlParameter
        Dim prmTarjeta As SqlClient.SqlParameter
        Dim prmTipoBoleto As SqlClient.SqlParameter
        Dim prmOtroTres As SqlClient.SqlParameter
        Dim prmOtroUno As SqlClient.SqlParameter

        Try
            sTextoPDF = ""
            bEliminaCarReturn = False
            ' Pages are numbered from 1 in PdfReader, which is why the loop runs from 1 to
            ' NumberOfPages inclusive.
            PDFFile = New PdfReader(strArchBSP)
            sbTexto = New StringBuilder()
            ' A line feed is added after each page's text, so the last line of a page never
            ' runs into the first line of the next page.
            For intContPaginas = 1 To PDFFile.NumberOfPages
                ' A fresh strategy per page, because SimpleTextExtractionStrategy accumulates
                ' everything it has been fed; reusing one would repeat earlier pages' text in each
                ' later page's result.
                objEstrategia = New SimpleTextExtractionStrategy()
                sTextoTmp = PdfTextExtractor.GetTextFromPage(PDFFile, intContPaginas, objEstrategia)
                sTextoPDF &= sTextoTmp & vbLf
            Next
            ' The reader is closed and set to Nothing once extraction ends, so the outer catch
            ' only closes it when a failure happened during extraction.
            PDFFile.Close()
            PDFFile = Nothing

            strPeriodoBSP = ""
            If InStr(1, sTextoPDF, "Período de Facturación:") > 0 Then
                ' The label "Período de Facturación:" is 23 characters, so +24 skips it plus one
                ' separating character and takes the next 10. Slashes are then removed, so a
                ' 10-character value with two slashes becomes 8 characters. If the label is
                ' missing, the period stays empty and an empty string is written by the UPDATE
                ' below.
                strPeriodoBSP = Replace(Mid(sTextoPDF, InStr(1, sTextoPDF, "Período de Facturación:") + 24, 10), "/", "")
            End If
            If InStr(1, sTextoPDF, "AUTO REFUNDS GDS") > 0 Then
                ' Rewrites the English heading to its Spanish form across the whole text before
                ' line parsing begins.
                sTextoPDF = Replace(sTextoPDF, "AUTO REFUNDS GDS", "AUTO REEMBOLSOS GDS")
            End If

            ' Second connection for the read-only lookups below. cmdTemp2 is given no transaction,
            ' so those reads are not part of myTrans and nothing on them is rolled back.
            cnObj2 = modTalviVo.DbConn()

            'QUERY'S CON LA CONEXION 1
            cmdTemp = New SqlClient.SqlCommand
            cmdTemp.Connection = cnObj
            'SE DEBE DE AGREGAR ESTA LINEA PARA LAS TRANSACCIONES
            cmdTemp.Transaction = myTrans

            'QUERY'S CON LA CONEXION 2
            cmdTemp2 = New SqlClient.SqlCommand
            cmdTemp2.Connection = cnObj2

            ' Every row accumulator starts empty or zero, and the same reset runs again after each
            ' insert, so one row's fields never leak into the next.
            strNumFolio = ""
            strCodigoAero = ""
            strNumBoleto = ""
            strRutas = ""
            sPasajero = ""
            strPNR = ""
            dblTktsVta = 0
            dblImpuesto1 = 0
            dblImpuesto2 = 0
            dblImporteFOP = 0
            strFormaPago = ""
            dblNeto = 0
            dblComision = 0
            dblPctComision = 0
            strCodigoBSP = ""
            dblContado = 0
            dblCredito = 0
            strDomInt = ""
            lTotLenLineaVtaConsolid = Len(sTextoPDF)
            lConsecutivoConsolid = 0
            ' Loop flag; it only turns False when no line feed remains in the unread text.
            bEstaLlena = True
            bEsUnReg = False
            bEsUnRegConsolid = False

            'CAMBIAR EL VALOR DEL PERIODO.
            strSql = "UPDATE tsr_conciliacion "
            strSql &= "SET "
            strSql = strSql & "concil_periodo_bsp = @concil_periodo_bsp "
            strSql &= "WHERE "
            strSql = strSql & "concil_id = @concil_id"
            cmdTemp.CommandText = strSql
            cmdTemp.Parameters.Clear()
            cmdTemp.Parameters.AddWithValue("@concil_periodo_bsp", strPeriodoBSP)
            cmdTemp.Parameters.AddWithValue("@concil_id", dblIdConcil)
            Try
                ' ExecuteScalar is used only to run the statement; its return value is ignored.
                cmdTemp.ExecuteScalar()
            Catch ex As Exception
                ' Failure handling used at every stage: roll back the caller's transaction, close
                ' both connections, report, and return False immediately.
                myTrans.Rollback()
                cnObj.Close()
                cnObj2.Close()
                ' 1 is Spanish, 2 English, 3 Portuguese. Any other value shows no message at all,
                ' but the function still returns False.
                Select Case modTalviVo.intIdioma
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                InfoPDF2_CONSOLID = False
                Exit Function
            End Try

            ' Each pass reads the first line of the remaining text, handles it, then cuts that
            ' line and its line feed off the front of sTextoPDF.
            Do While bEstaLlena
                ' Starts from the whole remaining text; the next lines shorten it to the
                ' characters before the first line feed.
                strLinea = sTextoPDF
                ' Because a line feed is appended after every page, the text always ends with one,
                ' and the last pass finds an empty remainder and stops.
                If InStr(1, strLinea, vbLf) > 0 Then
                    Try
                        strLinea = Mid(strLinea, 1, InStr(1, strLinea, vbLf) - 1)
                    Catch ex As Exception
                    End Try

                    If InStr(strLinea, "STE") > 0 And InStr(strLinea, "Documento:") > 0 Then
                        ' Takes the 12 characters after "STE" and trims them, so "STE 0012345   "
                        ' gives "0012345". The folio is cleared after each insert, so only the
                        ' first ticket row after a "Documento:" line carries it; later rows send 0
                        ' unless another such line appears.
                        strNumFolio = Mid(strLinea, InStr(strLinea, "STE") + 3, 12).Trim()
                    End If

                    ' Recognizes a ticket row by shape: the third character is '/', as in a
                    ' day/month/year date at the start, and characters 15 to 24 are numeric with
                    ' no '.' or ','. That is the 10-digit ticket number that follows an
                    ' 11-character date field and a 3-character airline-code field.
                    If IsNumeric(Mid(strLinea, 15, 10)) And (InStr(Mid(strLinea, 15, 10), ".") = 0 And InStr(Mid(strLinea, 15, 10), ",") = 0) And Mid(strLinea, 3, 1) = "/" Then
                        bSalir2 = False
                        strCadena = strLinea
                        ' i selects which field is cut next; every case takes its field from the
                        ' front of strCadena and then shortens strCadena past it, so cases must
                        ' run strictly in order 1 to 14.
                        i = 1
                        bEsValor2 = False
                        Try
                            ' Any exception while splitting, such as Mid receiving a start of 0 or
                            ' a negative length when an expected delimiter is missing, jumps to
                            ' the catch below and aborts the whole import.
                            Do While Not bSalir2
                                Select Case i
                                    Case 1
                                        ' Date in characters 1 to 10; Mid(strCadena, 12) then
                                        ' drops those 10 characters plus one separator.
                                        If IsDate(Trim(Mid(strCadena, 1, 10))) Then
                                            dtFechaEmision = CDate(Trim(Mid(strCadena, 1, 10)))
                                        End If
                                        strCadena = Mid(strCadena, 12)
                                        i = i + 1
                                    Case 2
                                        ' Two-character airline code. Dropping 3 characters leaves
                                        ' the ticket number first, which matches the 15-to-24
                                        ' positions checked in the row test above.
                                        strCodigoAero = Mid(strCadena, 1, 2)
                                        strCadena = Mid(strCadena, 4)
                                        i = i + 1
                                    Case 3
                                        ' Ten-digit ticket number, followed by one separator,
                                        ' hence Mid(strCadena, 12).
                                        strNumBoleto = Mid(strCadena, 1, 10)
                                        strCadena = Mid(strCadena, 12)
                                        i = i + 1
                                    Case 4
                                        ' The route is everything up to the first single space. If
                                        ' the remainder has no space, InStr returns 0, and Mid
                                        ' with start 0 on the next step throws.
                                        strRutas = Mid(strCadena, 1, InStr(strCadena, " "))
                                        strRutas = RTrim(strRutas)
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, " ")))
                                        i = i + 1
                                    Case 5
                                        ' The passenger field ends at the first run of three
                                        ' spaces. Its last 6 characters are the PNR, so
                                        ' "NAME/FIRST QWERTY" gives PNR "QWERTY" and passenger
                                        ' "NAME/FIRST". A field shorter than 6 characters,
                                        ' including an empty one when no triple space exists,
                                        ' gives Mid a negative length and throws.
                                        sPasajero = Mid(strCadena, 1, InStr(strCadena, "   "))
                                        sPasajero = RTrim(sPasajero)
                                        strPNR = Trim(Strings.Right(sPasajero, 6))
                                        sPasajero = RTrim(Mid(sPasajero, 1, Len(sPasajero) - 6))
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 6
                                        ' Sale amount, delimited by three spaces. A non-numeric
                                        ' value becomes 0 instead of failing, and cases 7, 8, 11
                                        ' and 12 follow the same pattern.
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, "   ")))) Then
                                            dblTktsVta = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, "   "))))
                                        Else
                                            dblTktsVta = 0
                                        End If
                                        ' LTrim removes the rest of the delimiter, so the next
                                        ' field always starts at position 1 however many spaces
                                        ' separated the columns.
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 7
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, "   ")))) Then
                                            dblImpuesto1 = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, "   "))))
                                        Else
                                            dblImpuesto1 = 0
                                        End If
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 8
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, "   ")))) Then
                                            dblImpuesto2 = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, "   "))))
                                        Else
                                            dblImpuesto2 = 0
                                        End If
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 9
                                        ' Unlike the neighbouring amounts, the FOP amount and the
                                        ' payment-form code in case 10 are delimited by a single
                                        ' space.
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, " ")))) Then
                                            dblImporteFOP = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, " "))))
                                        Else
                                            dblImporteFOP = 0
                                        End If
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, " ")))
                                        i = i + 1
                                    Case 10
                                        ' Payment-form code; it decides below whether the sale
                                        ' amount counts as cash or credit, and it is also stored
                                        ' as @conbsp_tarjeta.
                                        strFormaPago = Mid(strCadena, 1, InStr(strCadena, " "))
                                        strFormaPago = RTrim(strFormaPago)
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, " ")))
                                        i = i + 1
                                    Case 11
                                        ' Net amount, delimited again by three spaces.
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, "   ")))) Then
                                            dblNeto = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, "   "))))
                                        Else
                                            dblNeto = 0
                                        End If
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 12
                                        If IsNumeric(Trim(Mid(strCadena, 1, InStr(strCadena, "   ")))) Then
                                            dblComision = CDbl(Trim(Mid(strCadena, 1, InStr(strCadena, "   "))))
                                        Else
                                            dblComision = 0
                                        End If
                                        strCadena = LTrim(Mid(strCadena, InStr(strCadena, "   ")))
                                        i = i + 1
                                    Case 13
                                        ' Whatever remains after the commission is taken whole as
                                        ' the commission percentage, so this case neither searches
                                        ' for a delimiter nor shortens strCadena.
                                        If IsNumeric(strCadena) Then
                                            dblPctComision = CDbl(strCadena)
                                        Else
                                            dblPctComision = 0
                                        End If
                                        i = i + 1
                                    ' Reaching step 14 means all thirteen fields were cut without
                                    ' an exception; only then is the row marked for insertion.
                                    Case 14
                                        bSalir2 = True
                                        bEsValor2 = True
                                End Select
                            Loop
                        Catch ex As Exception
                            ' A split failure on any single row rolls back the rows already
                            ' inserted for this report as well, since all of them share myTrans.
                            myTrans.Rollback()
                            cnObj.Close()
                            cnObj2.Close()
                            Select Case modTalviVo.intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            InfoPDF2_CONSOLID = False
                            Exit Function
                        End Try

                        If bEsValor2 Then
                            ' CommandType stays StoredProcedure from here on for cmdTemp.
                            cmdTemp.CommandType = CommandType.StoredProcedure
                            cmdTemp.CommandText = "InsertaBSPConsolid"
                            cmdTemp.Parameters.Clear()
                            cmdTemp.CommandText = "InsertaBSPConsolid"
                            ' Incremented only for rows that reach the insert, so @conbsp_id
                            ' values are consecutive across inserted rows.
                            lConsecutivoConsolid += 1

                            strSql = "SELECT "
                            strSql &= "ISNULL(codbsp_codigo, '') "
                            strSql &= "FROM "
                            strSql &= "tsr_codigo_bsp "
                            strSql &= "WHERE "
                            strSql = strSql & "codbsp_clave_la = @codbsp_clave_la"
                            cmdTemp2.CommandText = strSql
                            cmdTemp2.Parameters.Clear()
                            cmdTemp2.Parameters.AddWithValue("@codbsp_clave_la", strCodigoAero)
                            ' Maps the two-character airline code to its BSP code through
                            ' tsr_codigo_bsp on the second connection.
                            strCodigoBSP = CStr(cmdTemp2.ExecuteScalar())
                            ' No matching row and an empty mapping are handled alike: the raw
                            ' airline code from the PDF is used as the code.
                            If strCodigoBSP = "" Or Len(strCodigoBSP) = 0 Then
                                strCodigoBSP = strCodigoAero
                            End If

                            prmConcilId = New SqlClient.SqlParameter
                            prmConcilId.ParameterName = "@concil_id"
                            prmConcilId.Precision = 18
                            prmConcilId.Scale = 0
                            prmConcilId.DbType = DbType.Double
                            prmConcilId.Value = dblIdConcil

                            prmConBSPId = New SqlClient.SqlParameter
                            prmConBSPId.ParameterName = "@conbsp_id"
                            prmConBSPId.Precision = 18
                            prmConBSPId.Scale = 0
                            prmConBSPId.DbType = DbType.Double
                            ' Numbering restarts at 1 on every call, so identifiers are unique
                            ' only within one concil_id import.
                            prmConBSPId.Value = lConsecutivoConsolid

                            prmTipoBoleto = New SqlClient.SqlParameter
                            prmTipoBoleto.ParameterName = "@conbsp_tipo_boleto"
                            prmTipoBoleto.Size = 100
                            prmTipoBoleto.SqlDbType = SqlDbType.NVarChar
                            prmTipoBoleto.Value = "ELECTRONIC TICKET OPET"

                            prmCodigo = New SqlClient.SqlParameter
                            prmCodigo.ParameterName = "@conbsp_codigo"
                            prmCodigo.Size = 50
                            prmCodigo.SqlDbType = SqlDbType.NVarChar
                            prmCodigo.Value = Trim(strCodigoBSP & "")

                            prmBoleto = New SqlClient.SqlParameter
                            prmBoleto.ParameterName = "@conbsp_boleto"
                            prmBoleto.Precision = 18
                            prmBoleto.Scale = 0
                            prmBoleto.DbType = DbType.Double
                            ' The row test already required this field to be numeric, so the
                            ' conversion succeeds for every row that gets here.
                            prmBoleto.Value = CDbl(Trim(strNumBoleto & ""))

                            prmDigito = New SqlClient.SqlParameter
                            prmDigito.ParameterName = "@conbsp_digito"
                            prmDigito.DbType = DbType.Int16
                            prmDigito.Value = 0

                            prmCupon = New SqlClient.SqlParameter
                            prmCupon.ParameterName = "@conbsp_cupon"
                            prmCupon.Size = 50
                            prmCupon.SqlDbType = SqlDbType.NVarChar
                            prmCupon.Value = 0

                            prmFechaEmision = New SqlClient.SqlParameter
                            prmFechaEmision.ParameterName = "@conbsp_fecha_emision"
                            prmFechaEmision.SqlDbType = SqlDbType.DateTime
                            ' Falls back to the previous row's date when this row's date did not
                            ' parse, because this variable is never reset.
                            prmFechaEmision.Value = dtFechaEmision

                            ' Only "CA" and "TR" count as cash; any other code, including an empty
                            ' one, puts the amount in credit. With "CA" and a sale of 1500,
                            ' contado is 1500 and credito 0; with any other code, credito is 1500
                            ' and contado 0.
                            If strFormaPago = "CA" Or strFormaPago = "TR" Then
                                dblContado = dblTktsVta
                                dblCredito = 0
                            Else
                                dblCredito = dblTktsVta
                                dblContado = 0
                            End If

                            prmContado = New SqlClient.SqlParameter
                            prmContado.ParameterName = "@conbsp_contado"
                            prmContado.Precision = 18
                            prmContado.Scale = 2
                            prmContado.DbType = DbType.Double
                            prmContado.Value = dblContado

                            prmCredito = New SqlClient.SqlParameter
                            prmCredito.ParameterName = "@conbsp_credito"
                            prmCredito.Precision = 18
                            prmCredito.Scale = 2
                            prmCredito.DbType = DbType.Double
                            prmCredito.Value = dblCredito

                            prmImpuestos = New SqlClient.SqlParameter
                            prmImpuestos.ParameterName = "@conbsp_impuestos"
                            prmImpuestos.Precision = 18
                            prmImpuestos.Scale = 2
                            prmImpuestos.DbType = DbType.Double
                            ' The two tax columns are stored as one total, e.g. 120.50 and 35 give
                            ' 155.50.
                            prmImpuestos.Value = dblImpuesto1 + dblImpuesto2

                            prmPctComision = New SqlClient.SqlParameter
                            prmPctComision.ParameterName = "@conbsp_pct_comision"
                            prmPctComision.Precision = 18
                            prmPctComision.Scale = 2
                            prmPctComision.DbType = DbType.Double
                            prmPctComision.Value = dblPctComision

                            prmComision = New SqlClient.SqlParameter
                            prmComision.ParameterName = "@conbsp_comision"
                            prmComision.Precision = 18
                            prmComision.Scale = 2
                            prmComision.DbType = DbType.Double
                            prmComision.Value = dblComision

                            prmIvaComision = New SqlClient.SqlParameter
                            prmIvaComision.ParameterName = "@conbsp_iva_comision"
                            prmIvaComision.Precision = 18
                            prmIvaComision.Scale = 2
                            prmIvaComision.DbType = DbType.Double
                            ' Derived from the commission rather than read from the PDF: a
                            ' commission of 250 gives 250 × 0.16 = 40.
                            prmIvaComision.Value = dblComision * 0.16

                            prmGtoAnulacion = New SqlClient.SqlParameter
                            prmGtoAnulacion.ParameterName = "@conbsp_gto_anulacion"
                            prmGtoAnulacion.Precision = 18
                            prmGtoAnulacion.Scale = 2
                            prmGtoAnulacion.DbType = DbType.Double
                            prmGtoAnulacion.Value = 0

                            prmOtroUno = New SqlClient.SqlParameter
                            prmOtroUno.ParameterName = "@conbsp_otro_uno"
                            prmOtroUno.Precision = 18
                            prmOtroUno.Scale = 2
                            prmOtroUno.DbType = DbType.Double
                            prmOtroUno.Value = 0

                            prmOtroDos = New SqlClient.SqlParameter
                            prmOtroDos.ParameterName = "@conbsp_otro_dos"
                            prmOtroDos.Precision = 18
                            prmOtroDos.Scale = 2
                            prmOtroDos.DbType = DbType.Double
                            prmOtroDos.Value = 0

                            prmOtroTres = New SqlClient.SqlParameter
                            prmOtroTres.ParameterName = "@conbsp_otro_tres"
                            prmOtroTres.Precision = 18
                            prmOtroTres.Scale = 2
                            prmOtroTres.DbType = DbType.Double
                            prmOtroTres.Value = 0

                            prmNeto = New SqlClient.SqlParameter
                            prmNeto.ParameterName = "@conbsp_neto"
                            prmNeto.Precision = 18
                            prmNeto.Scale = 2
                            prmNeto.DbType = DbType.Double
                            prmNeto.Value = dblNeto

                            prmTarjeta = New SqlClient.SqlParameter
                            prmTarjeta.ParameterName = "@conbsp_tarjeta"
                            prmTarjeta.Size = 100
                            prmTarjeta.SqlDbType = SqlDbType.NVarChar
                            prmTarjeta.Value = strFormaPago

                            prmEstatus = New SqlClient.SqlParameter
                            prmEstatus.ParameterName = "@conbsp_estatus"
                            prmEstatus.Size = 50
                            prmEstatus.SqlDbType = SqlDbType.NVarChar
                            prmEstatus.Value = "ACTIVO"

                            ' Finds whether the ticket is international through
                            ' documento_servicio, matching fv_numero to the ticket number. ISNULL
                            ' turns a NULL column value into 'N'.
                            strSql = "SELECT "
                            strSql &= "ISNULL(docserv_intnal, 'N') "
                            strSql &= "FROM "
                            strSql &= "documento_servicio "
                            strSql &= "WHERE "
                            strSql = strSql & "fv_numero = @fv_numero "
                            cmdTemp2.CommandText = strSql
                            cmdTemp2.Parameters.Clear()
                            cmdTemp2.Parameters.AddWithValue("@fv_numero", CDbl(strNumBoleto))
                            strDomInt = CStr(cmdTemp2.ExecuteScalar())

                            prmDomInt = New SqlClient.SqlParameter
                            prmDomInt.ParameterName = "@conbsp_domint"
                            prmDomInt.Size = 100
                            prmDomInt.SqlDbType = SqlDbType.NVarChar
                            ' Only an exact "I" yields INTERNACIONAL. No matching row, "N" or any
                            ' other value is stored as DOMESTICO.
                            If strDomInt Is Nothing Then
                                prmDomInt.Value = "DOMESTICO"
                            ElseIf strDomInt = "N" Then
                                prmDomInt.Value = "DOMESTICO"
                            ElseIf strDomInt = "I" Then
                                prmDomInt.Value = "INTERNACIONAL"
                            Else
                                prmDomInt.Value = "DOMESTICO"
                            End If

                            prmPagina = New SqlClient.SqlParameter
                            prmPagina.ParameterName = "@conbsp_pagina"
                            prmPagina.DbType = DbType.Int16
                            prmPagina.Value = 0

                            prmMarcar = New SqlClient.SqlParameter
                            prmMarcar.ParameterName = "@conbsp_marcar"
                            prmMarcar.DbType = DbType.Int16
                            prmMarcar.Value = 0

                            prmObservaciones = New SqlClient.SqlParameter
                            prmObservaciones.ParameterName = "@conbsp_observaciones"
                            prmObservaciones.Size = 255
                            prmObservaciones.SqlDbType = SqlDbType.NVarChar
                            ' Route, passenger and PNR are combined into one text and cut to the
                            ' 255 characters the parameter is sized for.
                            If Len("RUTA:" & strRutas & " PASAJERO:" & sPasajero & " PNR:" & strPNR) > 255 Then
                                prmObservaciones.Value = Mid("RUTA:" & strRutas & " PASAJERO:" & sPasajero & " PNR:" & strPNR, 1, 255)
                            Else
                                prmObservaciones.Value = "RUTA:" & strRutas & " PASAJERO:" & sPasajero & " PNR:" & strPNR
                            End If

                            prmConcilNum = New SqlClient.SqlParameter
                            prmConcilNum.ParameterName = "@conbsp_concil_num"
                            prmConcilNum.DbType = DbType.Int16
                            prmConcilNum.Value = 2

                            prmConcilCant = New SqlClient.SqlParameter
                            prmConcilCant.ParameterName = "@conbsp_concil_cant"
                            prmConcilCant.DbType = DbType.Int16
                            prmConcilCant.Value = 2

                            prmSerieFac = New SqlClient.SqlParameter
                            prmSerieFac.ParameterName = "@conbsp_seriefac"
                            prmSerieFac.Size = 50
                            prmSerieFac.SqlDbType = SqlDbType.NVarChar
                            prmSerieFac.Value = "STE"

                            prmNumFac = New SqlClient.SqlParameter
                            prmNumFac.ParameterName = "@conbsp_numfac"
                            prmNumFac.Precision = 18
                            prmNumFac.Scale = 2
                            prmNumFac.DbType = DbType.Double
                            ' The folio comes from the last "Documento:" line seen. If none was
                            ' seen since the previous insert, it is empty and 0 is sent.
                            If IsNumeric(strNumFolio) Then
                                prmNumFac.Value = CDbl(strNumFolio)
                            Else
                                prmNumFac.Value = 0
                            End If

                            prmImpuestoCredito = New SqlClient.SqlParameter
                            prmImpuestoCredito.ParameterName = "@conbsp_impuesto_credito"
                            prmImpuestoCredito.DbType = DbType.Int16
                            prmImpuestoCredito.Value = 0

                            prmRecord = New SqlClient.SqlParameter
                            prmRecord.ParameterName = "@conbsp_record"
                            prmRecord.Size = 20
                            prmRecord.SqlDbType = SqlDbType.NVarChar
                            prmRecord.Value = strPNR

                            ' SqlClient matches stored-procedure parameters by name, so the order
                            ' of these Add calls does not decide which argument each value fills.
                            cmdTemp.Parameters.Add(prmConcilId)
                            cmdTemp.Parameters.Add(prmConBSPId)
                            cmdTemp.Parameters.Add(prmTipoBoleto)
                            cmdTemp.Parameters.Add(prmCodigo)
                            cmdTemp.Parameters.Add(prmBoleto)
                            cmdTemp.Parameters.Add(prmDigito)
                            cmdTemp.Parameters.Add(prmCupon)
                            cmdTemp.Parameters.Add(prmFechaEmision)
                            cmdTemp.Parameters.Add(prmContado)
                            cmdTemp.Parameters.Add(prmCredito)
                            cmdTemp.Parameters.Add(prmImpuestos)
                            cmdTemp.Parameters.Add(prmPctComision)
                            cmdTemp.Parameters.Add(prmComision)
                            cmdTemp.Parameters.Add(prmIvaComision)
                            cmdTemp.Parameters.Add(prmGtoAnulacion)
                            cmdTemp.Parameters.Add(prmOtroUno)
                            cmdTemp.Parameters.Add(prmOtroDos)
                            cmdTemp.Parameters.Add(prmOtroTres)
                            cmdTemp.Parameters.Add(prmNeto)
                            cmdTemp.Parameters.Add(prmTarjeta)
                            cmdTemp.Parameters.Add(prmEstatus)
                            cmdTemp.Parameters.Add(prmDomInt)
                            cmdTemp.Parameters.Add(prmMarcar)
                            cmdTemp.Parameters.Add(prmObservaciones)
                            cmdTemp.Parameters.Add(prmConcilNum)
                            cmdTemp.Parameters.Add(prmConcilCant)
                            cmdTemp.Parameters.Add(prmImpuestoCredito)
                            cmdTemp.Parameters.Add(prmPagina)
                            cmdTemp.Parameters.Add(prmSerieFac)
                            cmdTemp.Parameters.Add(prmNumFac)
                            cmdTemp.Parameters.Add(prmRecord)

                            Try
                                ' The insert runs on cnObj inside myTrans, so it stays uncommitted
                                ' until the caller commits.
                                cmdTemp.ExecuteScalar()
                            Catch ex As Exception
                                myTrans.Rollback()
                                cnObj.Close()
                                cnObj2.Close()
                                Select Case modTalviVo.intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                InfoPDF2_CONSOLID = False
                                Exit Function
                            End Try

                            ' Clears every row field after a successful insert. dtFechaEmision and
                            ' lConsecutivoConsolid are deliberately left out: the counter must
                            ' keep growing, and the date is simply carried over.
                            strNumFolio = ""
                            strCodigoAero = ""
                            strNumBoleto = ""
                            strRutas = ""
                            sPasajero = ""
                            strPNR = ""
                            dblTktsVta = 0
                            dblImpuesto1 = 0
                            dblImpuesto2 = 0
                            dblImporteFOP = 0
                            strFormaPago = ""
                            dblNeto = 0
                            dblComision = 0
                            dblPctComision = 0
                            strCodigoBSP = ""
                            dblContado = 0
                            dblCredito = 0
                            strDomInt = ""
                        End If
                    End If

                    Try
                        ' Drops the processed line and its line feed from the front of the
                        ' remaining text. Non-ticket lines are discarded the same way.
                        sTextoPDF = Mid(sTextoPDF, InStr(1, sTextoPDF, vbLf) + 1)
                    Catch ex As Exception
                    End Try
                Else
                    ' No line feed is left, so any trailing text is not parsed and the loop ends.
                    bEstaLlena = False
                End If
            Loop

            ' Only the lookup connection is closed on success; cnObj and myTrans remain the
            ' caller's to finish.
            cnObj2.Close()
            InfoPDF2_CONSOLID = True
        Catch ex As Exception
            ' Reached for failures outside the inner handlers, such as an unreadable PDF, a
            ' failing lookup query or a parameter conversion error. Each resource is closed only
            ' if it was created, and the transaction is then rolled back before the error is
            ' reported.
            If PDFFile IsNot Nothing Then PDFFile.Close()
            If cnObj2 IsNot Nothing Then cnObj2.Close()
            myTrans.Rollback()
            cnObj.Close()
            Select Case modTalviVo.intIdioma
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            InfoPDF2_CONSOLID = False
        End Try

    End Function

End Class

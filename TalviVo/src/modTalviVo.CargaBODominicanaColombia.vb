' Loads back-office ticket rows into tsr_conciliacion_backoffice for the reconciliation run
' identified by dblIdConcil, reading from one of two sources. When intBO is 5, InfoBONetDOM reads
' an Excel sheet named BO and computes a net amount for each row. For tickets whose
' tsr_conciliacion_bsp rows carry an ADM or ACM marker, it takes the amounts from the matching BSP
' row instead. It writes through the caller's connection and transaction and never commits. When
' intBO is 7, InfoBONetCOL extracts the text of a PDF and walks it line by line, keeping only
' lines that start with a code listed in tsr_codigo_bsp; it splits each kept line into
' tab-separated fields, adds BSP data from the same run, and inserts it inside its own
' transaction, which it commits at the end or rolls back on the first error. Both functions number
' their inserted rows from 1 in conbo_id.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web.Mail
Imports System.Reflection
Imports System.Math
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports C1.Win.C1FlexGrid

Partial Module modTalviVo

#Region "Conciliar el archivo Excel que descargo del BO"
    ''' <summary>
    ''' Returns True once every sheet row has been inserted, and False when opening the workbook or
    ''' any read, conversion or insert fails. Rows inserted before a failure stay in the caller's
    ''' transaction, so rollback is the caller's decision. For any intBO other than 5 nothing runs,
    ''' and the function returns the Boolean default, False.
    ''' </summary>
    Public Function InfoBONetDOM(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As DateTime, ByVal dtFecFin As DateTime, ByVal dblIdConcil As Double, ByVal dtFecIniVal As DateTime, ByVal dtFecFinVal As DateTime, ByVal cnOtr As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction, ByVal intBO As Integer) As Boolean


        Select Case intBO
            Case 5
                Dim cnexcel As OleDbConnection
                Dim cmdexcel As OleDbCommand
                Dim cmdSql As SqlClient.SqlCommand
                Dim rdrexcel As OleDbDataReader
                Dim rdr As SqlDataReader
                '--------------------------------------
                Dim strSql As String
                ' iCont numbers the sheet rows and becomes conbo_id, so the first row gets 1.
                Dim iCont As Integer
                Dim dblNetoCalculado As Double
                Dim bTieneNC As Boolean
                ' These five hold the amounts copied from the BSP row whose net equals the
                ' computed net. They are assigned only inside that match, so when no row matches
                ' they keep whatever they held before.
                Dim dblContadoOriginal As Double
                Dim dblCreditoOriginal As Double
                Dim dblImpuestosOriginal As Double
                Dim dblComisionOriginal As Double
                Dim dblIvaComOriginal As Double

                cnexcel = New OleDb.OleDbConnection

                ' With HDR=YES, the first sheet row supplies the column names used in the SELECT.
                ' With IMEX=1, Jet reads mixed-type columns as text, which is why every amount
                ' below goes through CDbl.
                cnexcel.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=" & Chr(34) & "Excel 8.0;HDR=YES;IMEX=1" & Chr(34) & ""

                Try
                    cnexcel.Open()

                    If cnexcel Is Nothing = False Then
                        cmdexcel = New OleDbCommand
                        cmdexcel.Connection = cnexcel

                        ' A single SqlCommand, bound to the caller's transaction, serves every
                        ' lookup and insert; its parameters are cleared whenever a statement needs
                        ' a new set.
                        cmdSql = New SqlClient.SqlCommand
                        cmdSql.Connection = cnOtr
                        cmdSql.Transaction = myTrans

                        iCont = 0
                        dblNetoCalculado = 0
                        bTieneNC = False
                        dblContadoOriginal = 0
                        dblCreditoOriginal = 0
                        dblImpuestosOriginal = 0
                        dblComisionOriginal = 0
                        dblIvaComOriginal = 0

                        ' Maps sheet columns to fixed aliases. The sheet's comision column feeds
                        ' por_comis_agen, which is stored as the percentage. The porccom column
                        ' feeds comis_agen, which is used as the commission amount. ivas_comis,
                        ' id_alcance_serv, the route and id_stat are constants, so every row has
                        ' zero IVA on commission, scope I, an empty route and status 0. DISTINCT
                        ' drops rows that are identical in every selected column.
                        strSql = "SELECT DISTINCT "
                        strSql = strSql & "boleto AS boleto, "
                        strSql = strSql & "fecha AS fecha, "
                        strSql = strSql & "montoco AS contado, "
                        strSql = strSql & "montocr AS credito, "
                        strSql = strSql & "impuesto AS impuestos, "
                        strSql = strSql & "comision AS por_comis_agen, "
                        strSql = strSql & "porccom AS comis_agen, "
                        strSql = strSql & "0 AS ivas_comis, "
                        strSql = strSql & "'I' AS id_alcance_serv, "
                        strSql = strSql & "doc AS seriefac, "
                        strSql = strSql & "'' AS detalle_reporte_la_ruta, "
                        strSql = strSql & "0 AS id_stat "
                        strSql = strSql & "FROM [BO$] "
                        cmdexcel.CommandText = strSql
                        rdrexcel = cmdexcel.ExecuteReader()
                        Do While rdrexcel.Read

                            iCont = iCont + 1
                            dblNetoCalculado = 0

                            ' For a credit row, the net is the negated commission. The commission
                            ' is rounded to one decimal and then to a whole number, both with
                            ' banker's rounding. Example: comis_agen 12.5 stays 12.5 and then
                            ' rounds to 12, so the net is -12. A row with neither cash nor credit
                            ' above zero keeps a net of 0.
                            If CDbl(rdrexcel("credito")) > 0 Then
                                dblNetoCalculado = Round(Round(CDbl(rdrexcel("comis_agen")), 1, MidpointRounding.ToEven), 0, MidpointRounding.ToEven) + CDbl(rdrexcel("ivas_comis"))
                                dblNetoCalculado = dblNetoCalculado * -1
                            End If

                            ' A cash amount overwrites any credit result, so a row with both uses
                            ' this formula. Example: contado 1000, impuestos 150, comis_agen 13.46
                            ' → 13.5 → 14, giving a net of 1000 + 150 - 14 - 0 = 1136.
                            If CDbl(rdrexcel("contado")) > 0 Then
                                dblNetoCalculado = CDbl(rdrexcel("contado")) + CDbl(rdrexcel("impuestos")) - Round(Round(CDbl(rdrexcel("comis_agen")), 1, MidpointRounding.ToEven), 0, MidpointRounding.ToEven) - CDbl(rdrexcel("ivas_comis"))
                            End If
                            ' The net is rounded to a whole number half-to-even, so 1136.5 becomes
                            ' 1136 and 1137.5 becomes 1138; the equality test against conbsp_neto
                            ' below compares these whole values.
                            dblNetoCalculado = Round(dblNetoCalculado, 0, MidpointRounding.ToEven)

                            ' Counts the BSP rows for this ticket, in any reconciliation run,
                            ' whose type contains one of the ADM or ACM spellings. A count above
                            ' zero switches the amounts to the BSP values.
                            strSql = "SELECT COUNT(*) "
                            strSql = strSql & "FROM "
                            strSql = strSql & "tsr_conciliacion_bsp "
                            strSql = strSql & "WHERE "
                            strSql = strSql & "conbsp_boleto = @boleto AND "
                            strSql = strSql & "(conbsp_tipo_boleto LIKE '%A.D.M.%' OR "
                            strSql = strSql & "conbsp_tipo_boleto LIKE '%A.D.M%' OR "
                            strSql = strSql & "conbsp_tipo_boleto LIKE '%ADM%' OR "
                            strSql = strSql & "conbsp_tipo_boleto LIKE '%A.C.M.%' OR "
                            strSql = strSql & "conbsp_tipo_boleto LIKE '%A.C.M%' OR "
                            strSql = strSql & "conbsp_tipo_boleto LIKE '%ACM%')"
                            cmdSql.CommandText = strSql
                            cmdSql.Parameters.Clear()
                            cmdSql.Parameters.AddWithValue("@boleto", Mid(rdrexcel("boleto"), 6, 10))
                            If CInt(cmdSql.ExecuteScalar) > 0 Then
                                bTieneNC = True

                                ' The @boleto parameter added for the count is still on the
                                ' command, so this query reuses it without adding it again.
                                strSql = "SELECT "
                                strSql = strSql & "conbsp_tipo_boleto, "
                                strSql = strSql & "conbsp_contado, "
                                strSql = strSql & "conbsp_credito, "
                                strSql = strSql & "conbsp_impuestos, "
                                strSql = strSql & "conbsp_comision, "
                                strSql = strSql & "conbsp_iva_comision, "
                                strSql = strSql & "conbsp_neto "
                                strSql = strSql & "FROM "
                                strSql = strSql & "tsr_conciliacion_bsp "
                                strSql = strSql & "WHERE "
                                strSql = strSql & "conbsp_boleto = @boleto"
                                cmdSql.CommandText = strSql
                                rdr = cmdSql.ExecuteReader
                                Do While rdr.Read
                                    ' Each ACM-type row flips the sign of the computed net before
                                    ' the comparison, and the flip carries over to later rows and
                                    ' to the insert. For example, a credit net of -12 with one ACM
                                    ' row is compared, and stored, as 12. Two ACM rows flip it
                                    ' back to -12.
                                    If InStr(1, rdr("conbsp_tipo_boleto"), "ACM") > 0 Or InStr(1, rdr("conbsp_tipo_boleto"), "A.C.M.") > 0 Or InStr(1, rdr("conbsp_tipo_boleto"), "A.C.M") > 0 Then
                                        dblNetoCalculado = dblNetoCalculado * -1
                                    End If

                                    ' An exact Double comparison. When several rows match, the
                                    ' last one read supplies the amounts.
                                    If CDbl(rdr("conbsp_neto")) = dblNetoCalculado Then
                                        dblContadoOriginal = CDbl(rdr("conbsp_contado"))
                                        dblCreditoOriginal = CDbl(rdr("conbsp_credito"))
                                        dblImpuestosOriginal = CDbl(rdr("conbsp_impuestos"))
                                        dblComisionOriginal = CDbl(rdr("conbsp_comision"))
                                        dblIvaComOriginal = CDbl(rdr("conbsp_iva_comision"))
                                    End If
                                Loop
                                ' The reader must be closed before the INSERT runs on the same
                                ' SqlConnection, because the connection allows only one open data
                                ' reader at a time.
                                rdr.Close()
                            Else
                                bTieneNC = False
                            End If

                            ' concil_id, conbo_id, the date and the amounts are concatenated into
                            ' the statement text; code, ticket, invoice series and route go in as
                            ' parameters.
                            strSql = "INSERT INTO tsr_conciliacion_backoffice("
                            strSql = strSql & "concil_id, "
                            strSql = strSql & "conbo_id, "
                            strSql = strSql & "conbo_codigo, "
                            strSql = strSql & "conbo_boleto, "
                            strSql = strSql & "conbo_fecha_emision, "
                            strSql = strSql & "conbo_contado, "
                            strSql = strSql & "conbo_credito, "
                            strSql = strSql & "conbo_impuestos, "
                            strSql = strSql & "conbo_pct_comision, "
                            strSql = strSql & "conbo_comision, "
                            strSql = strSql & "conbo_iva_comision, "
                            strSql = strSql & "conbo_neto, "
                            strSql = strSql & "conbo_tarjeta, "
                            strSql = strSql & "conbo_estatus, "
                            strSql = strSql & "conbo_seriefac, "
                            strSql = strSql & "conbo_numfac, "
                            strSql = strSql & "conbo_domint, "
                            strSql = strSql & "conbo_observaciones, "
                            strSql = strSql & "conbo_boleto_iwpro, "
                            strSql = strSql & "conbo_ruta) "
                            strSql = strSql & "VALUES("
                            strSql = strSql & dblIdConcil & ", "
                            strSql = strSql & iCont & ", "
                            strSql = strSql & "@codigo, "
                            strSql = strSql & "@boleto, "
                            ' The sheet date is written as a yyyyMMdd string literal, a form SQL
                            ' Server reads the same way under any language setting.
                            strSql = strSql & "'" & Format(CDate(rdrexcel("fecha")), "yyyyMMdd") & "', "
                            ' For tickets with an ADM or ACM marker, the amounts come from the
                            ' matched BSP row; only the commission percentage still comes from the
                            ' sheet.
                            If bTieneNC Then
                                strSql = strSql & dblContadoOriginal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblCreditoOriginal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblImpuestosOriginal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & CDbl(rdrexcel("por_comis_agen")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblComisionOriginal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblIvaComOriginal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            Else
                                strSql = strSql & CDbl(rdrexcel("contado")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & CDbl(rdrexcel("credito")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & CDbl(rdrexcel("impuestos")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & CDbl(rdrexcel("por_comis_agen")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                ' Uses the same double rounding as the net formula, so the stored
                                ' commission equals the amount subtracted when the net was
                                ' computed.
                                strSql = strSql & Round(Round(CDbl(rdrexcel("comis_agen")), 1, MidpointRounding.ToEven), 0, MidpointRounding.ToEven) & ", "
                                strSql = strSql & CDbl(rdrexcel("ivas_comis")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            End If
                            ' The net is the value computed above, including any ACM sign flips,
                            ' whichever branch supplied the other amounts.
                            strSql = strSql & dblNetoCalculado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' conbo_tarjeta is always empty for this source.
                            strSql = strSql & "'', "
                            '####### mod 2014/05/13
                            If CInt(rdrexcel("id_stat")) = 0 Then
                                strSql = strSql & "'ACTIVO', "

                            Else
                                strSql = strSql & "'CANCELADO', "
                            End If

                            '####### mod 2013/03/05
                            strSql = strSql & "@seriefac, "
                            ' conbo_numfac is characters 6 through 11 of the doc column as a
                            ' number. For example, "ABCD-123456" yields 123456. A null or
                            ' too-short value gives 0, and non-numeric text makes CDbl throw,
                            ' which ends the load through the Catch and returns False.
                            If IsDBNull(rdrexcel("seriefac")) = False Then
                                If Len(Mid(rdrexcel("seriefac"), 6, 6)) > 0 Then
                                    strSql = strSql & CDbl(Mid(rdrexcel("seriefac"), 6, 6)) & ", "
                                Else
                                    strSql = strSql & "0, "
                                End If
                            Else
                                strSql = strSql & "0, "
                            End If

                            '####### mod 2015/01/08
                            If Trim(rdrexcel.Item("id_alcance_serv") & "") = "C" Then
                                ' Taken only when the scope is C. The SELECT supplies the constant
                                ' 'I', so rows from this sheet are stored as INTERNACIONAL.
                                strSql = strSql & "'DOMESTICO', "
                            Else
                                strSql = strSql & "'INTERNACIONAL', "
                            End If
                            ' conbo_observaciones and conbo_boleto_iwpro are left empty.
                            strSql = strSql & "'', "
                            strSql = strSql & "'', "
                            strSql = strSql & "@ruta)"
                            cmdSql.CommandText = strSql
                            cmdSql.Parameters.Clear()
                            ' Concatenating "" turns a null doc or route into an empty string
                            ' before Mid and Trim see it. The series is the first four characters
                            ' of doc.
                            cmdSql.Parameters.AddWithValue("@codigo", Mid(rdrexcel("boleto"), 1, 3))
                            cmdSql.Parameters.AddWithValue("@boleto", Mid(rdrexcel("boleto"), 6, 10))
                            cmdSql.Parameters.AddWithValue("@seriefac", Mid(rdrexcel("seriefac") & "", 1, 4))
                            cmdSql.Parameters.AddWithValue("@ruta", Trim(rdrexcel.Item("detalle_reporte_la_ruta") & ""))
                            ' ExecuteScalar runs the INSERT, and its result is ignored.
                            cmdSql.ExecuteScalar()
                        Loop
                        ' Only the Excel objects are released here; the SQL connection and
                        ' transaction stay open for the caller.
                        rdrexcel.Close()
                        cnexcel.Close()

                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    ' Closes any open SQL reader so the caller's connection can still run commands
                    ' or roll back. No message is shown; the False return is the only signal.
                    If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then rdr.Close()
                    cnexcel.Close()
                    Return False
                End Try
            Case Else

        End Select

    End Function

    ''' <summary>
    ''' importa la información del archivo PDF en la BD
    ''' </summary>
    ''' <param name="strArchBO">archivo PDF del Back-Office</param>
    ''' <param name="strIata">entidad generadora</param>
    ''' <param name="dtFecIni">periodo inicial de las transacciones a analizar</param>
    ''' <param name="dtFecFin">periodo final de las transacciones a analizar</param>
    ''' <param name="dblIdConcil">identificador del proceso actual</param>
    ''' <param name="dtFecIniVal">periodo inicial del período de validez</param>
    ''' <param name="dtFecFinVal">periodo final del periodo de validez</param>
    ''' <param name="intBO">Back-Office PDF=7</param>
    Public Function InfoBONetCOL(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As DateTime, ByVal dtFecFin As DateTime, ByVal dblIdConcil As Double, ByVal dtFecIniVal As DateTime, ByVal dtFecFinVal As DateTime, ByVal bIATAFree As Boolean, ByVal intBO As Integer) As Boolean

        ' State for one extracted line. strBoleto, strRuta, the amounts, strNumFac and strCodBsp
        ' are overwritten field by field as each line is parsed, and are not cleared between
        ' lines.
        Dim cnSql As SqlClient.SqlConnection
        Dim myTrans As SqlClient.SqlTransaction
        Dim myCmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim strSql As String
        Dim bTieneNC As Boolean
        ' dblCont4 is the sum of fields 5 and 7 of the line. It is stored as conbo_impuestos and
        ' is also used to adjust the cash or credit amount and the net.
        Dim dblCont4 As Double
        Dim dblCont6 As Double
        Dim dtFecEmi As DateTime
        Dim dblGtoCancel As Double
        Dim strTar As String
        Dim strBoleto As String
        Dim strEstatus As String
        Dim strRuta As String
        Dim strNumFac As String
        Dim strCodBsp As String
        Dim sTxt As String
        Dim iCont2 As Integer
        Dim intRegs As Double
        Dim dblContado As Double
        Dim dblCredito As Double
        Dim dblComision As Double
        Dim dblIVAComision As Double
        Dim dblNeto As Double
        Dim sTipoBoleto As String
        Dim oDoc As org.pdfbox.pdmodel.PDDocument
        Dim sPDFTexto As String
        Dim iBoletoNumero As Double
        Dim oPDF2Text As org.pdfbox.util.PDFTextStripper
        Dim strSeriefac As String
        ' boId numbers the inserted rows and becomes conbo_id, starting at 1.
        Dim boId As Double
        Dim dblComisionPct As Double

        ' The function owns its connection and transaction. Each failure path rolls back, closes
        ' the connection, shows a message and returns False, so a partly loaded file leaves no
        ' rows.
        cnSql = DbConn()
        myTrans = cnSql.BeginTransaction

        myCmd = New SqlClient.SqlCommand
        myCmd.Connection = cnSql
        myCmd.Transaction = myTrans

        ' With an intBO other than 7 or a blank file name, nothing is read, and the empty
        ' transaction is still committed at the end, returning True.
        Select Case intBO
            Case 7
                If Len(Trim(strArchBO)) > 0 Then
                    Try
                        ' PDFBox loads the whole file and PDFTextStripper returns all pages as one
                        ' string, with line breaks between text lines.
                        oDoc = org.pdfbox.pdmodel.PDDocument.load(strArchBO)
                        oPDF2Text = New org.pdfbox.util.PDFTextStripper

                        sPDFTexto = oPDF2Text.getText(oDoc)
                    Catch ex As Exception
                        myTrans.Rollback()
                        cnSql.Close()
                        InfoBONetCOL = False

                        ' intIdioma selects the message language: 1 for Spanish, 2 for English and
                        ' 3 for Portuguese. Any other value rolls back silently.
                        Select Case intIdioma
                            Case 1
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Exit Function
                    Finally
                        ' The Finally block runs even after Exit Function in the Catch, so the
                        ' document is closed on both paths.
                        If oDoc IsNot Nothing Then oDoc.close()
                    End Try
                    ' Removes every hyphen, including any minus sign, and turns each space into a
                    ' tab, so tabs are the only field separator below. For example, "123 45-67
                    ' 890" becomes "123", "4567", "890" separated by tabs.
                    sPDFTexto = Replace(sPDFTexto, "-", "")
                    sPDFTexto = Replace(sPDFTexto, " ", vbTab)

                    ' One scope applies to the whole file: the word Internacionales anywhere in
                    ' the text marks every row INTERNACIONAL, and otherwise every row is
                    ' DOMESTICO.
                    If InStr(1, sPDFTexto, "Internacionales") > 0 Then
                        sTipoBoleto = "INTERNACIONAL"
                    Else
                        sTipoBoleto = "DOMESTICO"
                    End If

                    intRegs = Len(sPDFTexto)
                    boId = 0

                    Dim bSeGuarda As Boolean
                    Dim bEncontroBoleto As Boolean

                    ' Consumes the text one carriage-return-terminated line at a time. The loop
                    ' ends when no vbCr is left, so text after the last one is never examined.
                    bSeGuarda = True
                    bEncontroBoleto = False
                    Do While bSeGuarda = True
                        sTxt = sPDFTexto
                        If InStr(1, sTxt, vbCr) > 0 Then
                            sTxt = Mid(sTxt, 1, InStr(1, sTxt, vbCr) - 1)
                            If InStr(1, sTxt, vbTab) > 0 Then
                                ' Left-pads the first field to three characters so it can match a
                                ' three-character code. For example, "7" followed by a tab becomes
                                ' "007", and "45" becomes "045".
                                Select Case Len(Trim(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1)))
                                    Case 1
                                        sTxt = "00" & sTxt
                                    Case 2
                                        sTxt = "0" & sTxt
                                End Select
                            End If

                            ' A line counts as a ticket only when its first three characters are a
                            ' code in tsr_codigo_bsp other than '000'. Any other line, such as a
                            ' header or total, is skipped without an insert.
                            strSql = "SELECT COUNT(*) AS cuantos "
                            strSql = strSql & "FROM "
                            strSql = strSql & "tsr_codigo_bsp "
                            strSql = strSql & "WHERE "
                            strSql = strSql & "codbsp_codigo = @codigo AND "
                            strSql = strSql & "codbsp_codigo <> '000'"
                            myCmd.CommandText = strSql
                            myCmd.Parameters.Clear()
                            myCmd.Parameters.AddWithValue("@codigo", Trim(Mid(sTxt, 1, 3) & ""))

                            Dim iExiste As Integer
                            iExiste = 0
                            Try
                                iExiste = CInt(myCmd.ExecuteScalar)

                                If iExiste > 0 Then
                                    strCodBsp = Trim(Mid(sTxt, 1, 3))
                                    bEncontroBoleto = True
                                Else
                                    bEncontroBoleto = False
                                End If

                            Catch ex As Exception
                                myTrans.Rollback()
                                cnSql.Close()
                                InfoBONetCOL = False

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

                            strTar = "N/A"
                            If bEncontroBoleto Then
                                iCont2 = 0
                                Try
                                ' Each pass drops everything up to and including the next tab, so
                                ' in pass n the text starts at field n after the code. Fields read
                                ' in cases 3 to 12 end at the next tab, so each must be followed
                                ' by one; otherwise Mid gets a negative length and the Catch rolls
                                ' back the load.
                                Do While InStr(1, sTxt, vbTab) > 0
                                    iCont2 = iCont2 + 1
                                    sTxt = Mid(sTxt, InStr(1, sTxt, vbTab) + 1)

                                    Select Case iCont2
                                        Case 1
                                            ' The ticket is seven characters from field 1,
                                            ' starting at its fourth character, followed by the
                                            ' first three characters of field 2. For example,
                                            ' "XYZ1234567" and "890" give "1234567890".
                                            strBoleto = Mid(sTxt, 4, 7)
                                        Case 2
                                            strBoleto = strBoleto & Mid(sTxt, 1, 3)
                                        Case 3
                                            strRuta = Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1)
                                        Case 4
                                            iBoletoNumero = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 5
                                            ' Fields 5 and 7 add up into dblCont4. Field 6 is read
                                            ' into dblCont6, and field 4 is read as a number.
                                            dblCont4 = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 6
                                            dblCont6 = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 7
                                            dblCont4 = dblCont4 + CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 8
                                            dblCredito = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 9
                                            dblContado = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 10
                                            dblComisionPct = CDbl(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                        Case 11
                                            ' Field 11 loses its first two characters before the
                                            ' numeric test. A non-numeric remainder stores 0,
                                            ' which CDbl accepts when the row is inserted.
                                            sTxt = Mid(sTxt, 3)
                                            If IsNumeric(Trim(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))) Then
                                                strNumFac = Trim(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                            Else
                                                strNumFac = 0
                                            End If
                                        Case 12
                                            strSeriefac = Trim(Mid(sTxt, 1, InStr(1, sTxt, vbTab) - 1))
                                    End Select

                                Loop
                                Catch ex As Exception
                                    myTrans.Rollback()
                                    cnSql.Close()
                                    InfoBONetCOL = False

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

                                ' If several BSP rows exist for the ticket in this reconciliation,
                                ' the last row read supplies the date, cancel fee, status and memo
                                ' flag. A ticket with no BSP row gets no cancel fee, status or memo
                                ' flag; its date stays the one last read, as the line has none.
                                dblGtoCancel = 0
                                strEstatus = ""
                                bTieneNC = False
                                strSql = "SELECT * "
                                strSql = strSql & "FROM "
                                strSql = strSql & "tsr_conciliacion_bsp "
                                strSql = strSql & "WHERE "
                                ' Unlike the Excel path, this lookup is limited to the current
                                ' reconciliation run.
                                strSql = strSql & "concil_id = " & dblIdConcil & " AND "
                                strSql = strSql & "conbsp_boleto = @boleto"
                                myCmd.CommandText = strSql
                                myCmd.Parameters.Clear()
                                myCmd.Parameters.AddWithValue("@boleto", strBoleto & "")
                                Try
                                    rdr = myCmd.ExecuteReader
                                    Do While rdr.Read
                                        dtFecEmi = CDate(rdr("conbsp_fecha_emision"))
                                        dblGtoCancel = CDbl(rdr("conbsp_gto_anulacion"))
                                        strEstatus = CStr(rdr("conbsp_estatus"))
                                        ' A conbsp_impuesto_credito of 1 switches the net formula
                                        ' below to the one that leaves dblCont4 out.
                                        If CInt(rdr("conbsp_impuesto_credito")) = 1 Then
                                            bTieneNC = True
                                        Else
                                            bTieneNC = False
                                        End If
                                    Loop
                                    rdr.Close()

                                Catch ex As Exception
                                    myTrans.Rollback()
                                    cnSql.Close()
                                    InfoBONetCOL = False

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

                                ' boId advances only for lines recognized as tickets, so conbo_id
                                ' values have no gaps.
                                boId = boId + 1

                                ' dblCont4 is taken out of the cash amount when there is one, and
                                ' out of credit otherwise. Example: contado 1200 with dblCont4 200
                                ' leaves contado at 1000.
                                If dblContado <> 0 Then
                                    dblContado = dblContado - dblCont4
                                Else
                                    If dblCredito <> 0 Then
                                        dblCredito = dblCredito - dblCont4
                                    End If
                                End If

                                ' The commission applies the percentage to the adjusted cash plus
                                ' credit. Its IVA is 0.16 times the commission, rounded to a whole
                                ' number away from zero. Example: 1000 at 10 gives 100 and then
                                ' 16, and a commission of 12.5 would give 2, since 12.5 × 0.16 =
                                ' 2.0.
                                dblComision = (dblContado + dblCredito) * (dblComisionPct / 100)
                                dblIVAComision = Round(dblComision * 0.16, 0, MidpointRounding.AwayFromZero)

                                ' Example with contado 1000, dblCont4 200, cancel fee 0,
                                ' commission 100 and IVA 16: with the flag set, the net is 1000 -
                                ' 116 = 884; without it, dblCont4 is added back, giving 1200 - 116
                                ' = 1084.
                                If bTieneNC Then
                                    dblNeto = (dblContado + dblGtoCancel) - (dblComision + dblIVAComision)
                                Else
                                    dblNeto = ((dblContado + dblCont4) + dblGtoCancel) - (dblComision + dblIVAComision)
                                End If

                                ' dblCont4 goes to conbo_impuestos. conbo_seriefac, conbo_tarjeta,
                                ' conbo_observaciones and conbo_boleto_iwpro are stored empty, and
                                ' conbo_domint takes the file-wide scope.
                                strSql = "INSERT INTO tsr_conciliacion_backoffice("
                                strSql = strSql & "concil_id, "
                                strSql = strSql & "conbo_id, "
                                strSql = strSql & "conbo_codigo, "
                                strSql = strSql & "conbo_boleto, "
                                strSql = strSql & "conbo_fecha_emision, "
                                strSql = strSql & "conbo_contado, "
                                strSql = strSql & "conbo_credito, "
                                strSql = strSql & "conbo_impuestos, "
                                strSql = strSql & "conbo_pct_comision, "
                                strSql = strSql & "conbo_comision, "
                                strSql = strSql & "conbo_iva_comision, "
                                strSql = strSql & "conbo_neto, "
                                strSql = strSql & "conbo_tarjeta, "
                                strSql = strSql & "conbo_estatus, "
                                strSql = strSql & "conbo_seriefac, "
                                strSql = strSql & "conbo_numfac, "
                                strSql = strSql & "conbo_domint, "
                                strSql = strSql & "conbo_observaciones, "
                                strSql = strSql & "conbo_boleto_iwpro, "
                                strSql = strSql & "conbo_ruta) "
                                strSql = strSql & "VALUES("
                                strSql = strSql & dblIdConcil & ", "
                                strSql = strSql & boId & ", "
                                strSql = strSql & "@codigo, "
                                strSql = strSql & "@boleto, "
                                strSql = strSql & "'" & Format(dtFecEmi, "yyyyMMdd") & "', "
                                strSql = strSql & dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblCont4.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblComisionPct.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblIVAComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & dblNeto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                strSql = strSql & "'', "
                                strSql = strSql & "@estatus, "
                                strSql = strSql & "'', "
                                strSql = strSql & "@numfac, "
                                strSql = strSql & "'" & sTipoBoleto & "', "
                                strSql = strSql & "'', "
                                strSql = strSql & "'', "
                                strSql = strSql & "@ruta)"
                                myCmd.CommandText = strSql
                                myCmd.Parameters.Clear()
                                myCmd.Parameters.AddWithValue("@codigo", strCodBsp & "")
                                myCmd.Parameters.AddWithValue("@boleto", strBoleto & "")
                                myCmd.Parameters.AddWithValue("@estatus", strEstatus & "")
                                ' strNumFac holds either the digits from field 11 or "0", so CDbl
                                ' sends a number either way.
                                myCmd.Parameters.AddWithValue("@numfac", CDbl(strNumFac))
                                myCmd.Parameters.AddWithValue("@ruta", strRuta & "")
                                Try
                                    myCmd.ExecuteScalar()

                                Catch ex As Exception
                                    myTrans.Rollback()
                                    cnSql.Close()
                                    InfoBONetCOL = False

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

                            ' Skips the carriage return and one more character, which for CRLF
                            ' line endings is the line feed, so the next pass starts at the
                            ' following line.
                            sPDFTexto = Mid(sPDFTexto, InStr(1, sPDFTexto, vbCr) + 2)
                        Else
                            bSeGuarda = False
                        End If

                    Loop
                End If
            Case Else
        End Select

        ' The commit is reached only when no step failed. It covers every row inserted in this
        ' call and returns True.
        myTrans.Commit()
        cnSql.Close()
        InfoBONetCOL = True

    End Function

#End Region
End Module

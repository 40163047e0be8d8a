' Turns BSP and back-office files into a stored reconciliation, and supplies small helpers around
' that work. CargarInfoNet opens one connection and one transaction and creates or resets the
' tsr_conciliacion header. It then hands that same connection and transaction to the loaders for
' the country held in strPais, committing only after every checked loader returns True and rolling
' back otherwise. InfoBONetARG is the Argentine back-office loader on that path. The other
' routines stand alone: an amount normalizer, a Favorites shortcut writer, a low-stock ticket
' alert check built on the two shared SQL fragments, and Spanish month name and number
' conversions.
Option Strict Off
Option Explicit On
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Object
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module modTalviVo

    ''' <summary>
    ''' Strips thousands marks, decimal marks and the minus sign, then puts back one decimal mark,
    ''' the one in strSepDecimales, when the input had a '.' or ',' exactly two or three characters
    ''' from its end. A separator further left counts only as thousands. A minus anywhere in the
    ''' input becomes a trailing '-'. With strSepDecimales = ".", "1,234.56" gives "1234.56",
    ''' "-12.5" gives "12.5-" and "1,234" gives "1234".
    ''' </summary>
    Public Function NormalizarCantidad(ByVal strCantidad As String) As String
        Dim bNeg As Boolean
        Dim strValor As String
        Try
            ' Any '-' marks the value negative, whether it leads or trails.
            If InStr(1, strCantidad, "-") <> 0 Then
                bNeg = True
            Else
                bNeg = False
            End If
            Dim strAux As String = strCantidad
            ' strValor keeps digits only. strCantidad keeps its separators but loses the sign, so
            ' the position checks below count back from the last digit.
            strValor = Replace(Replace(Replace(strCantidad, ",", ""), ".", ""), "-", "")
            strCantidad = Replace(strCantidad, "-", "")
            ' Text that is still not numeric after stripping, such as "12a", is returned stripped
            ' and unsigned, with no decimal mark.
            If IsNumeric(strValor) Then
                ' The decimal mark is placed only for a nonzero value that had a separator. "0,00"
                ' strips to "000", fails this test and comes back as "000" through the Else
                ' branch. Both operands of And are always evaluated.
                If CDbl(strValor) > 0.0# And (InStr(1, strCantidad, ".") > 0 Or InStr(1, strCantidad, ",") > 0) Then
                    If strSepDecimales = "." Then
                        ' Either '.' or ',' counts at these positions, so "1.234,56" and
                        ' "1,234.56" both become "1234.56". For "1.5" the check three from the end
                        ' reads "1", the next check reads ".", and the result is "1.5". A
                        ' two-character input such as ".5" makes Mid start at 0, which raises, so
                        ' it ends in the Catch.
                        If Mid(strCantidad, Len(strCantidad) - 2, 1) = "." Or
                            Mid(strCantidad, Len(strCantidad) - 2, 1) = "," Then
                            'Posición 3 antes del final de la cadena se encuentra el separador de decimales
                            strValor = Mid(strValor, 1, Len(strValor) - 2) & "." & Mid(strValor, Len(strValor) - 1)
                        ElseIf Mid(strCantidad, Len(strCantidad) - 1, 1) = "." Or
                            Mid(strCantidad, Len(strCantidad) - 1, 1) = "," Then
                            'Posición 2 antes del final de la cadena se encuentra el separador de decimales
                            strValor = Mid(strValor, 1, (Len(strValor) - 1)) &
                                "." & Mid(strValor, Len(strValor))
                        End If
                    Else
                        ' Applies the same positional rule when strSepDecimales is anything other
                        ' than ".", writing ',' as the mark: "1.234,5" becomes "1234,5".
                        If Mid(strCantidad, Len(strCantidad) - 2, 1) = "," Or
                            Mid(strCantidad, Len(strCantidad) - 2, 1) = "." Then
                            'Posición 3 antes del final de la cadena se encuentra el separador de decimales
                            strValor = Mid(strValor, 1, Len(strValor) - 2) & "," & Mid(strValor, Len(strValor) - 1)
                        ElseIf Mid(strCantidad, Len(strCantidad) - 1, 1) = "," Or
                            Mid(strCantidad, Len(strCantidad) - 1, 1) = "." Then
                            'Posición 2 antes del final de la cadena se encuentra el separador de decimales
                            strValor = Mid(strValor, 1, (Len(strValor) - 1)) &
                                "," & Mid(strValor, Len(strValor))
                        End If
                    End If
                    ' The trailing minus is added only here and in the zero or no-separator
                    ' branch. The non-numeric branch returns without it.
                    If bNeg Then
                        strValor = strValor & "-"
                    End If
                    Return strValor
                Else
                    ' Reached for zero values and for whole numbers with no separator, so "-300"
                    ' comes back as "300-".
                    If bNeg Then
                        strValor = strValor & "-"
                    End If
                    Return strValor
                End If
            Else
                Return strValor
            End If
        Catch exc As Exception
            ' An empty input takes the non-numeric branch and also returns "", so a failure and an
            ' empty input look the same to a caller.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes an Internet Shortcut file named "Proveedor Sistemas.url" into the current user's
    ''' Favorites folder. File.CreateText replaces an existing file of that name. Any error is
    ''' swallowed and nothing is reported to the caller.
    ''' </summary>
    Sub LinkVELVEROFavoritos()
        Try
            Dim strWriter As StreamWriter
            ' Get the URL of the site shortcuts in the Favorites
            Dim ShortcutPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Favorites)
            ' Now create the actual file on disk using FileStream class
            strWriter = File.CreateText(ShortcutPath & "\Proveedor Sistemas.url")
            ' Write the URL content to the file
            strWriter.WriteLine("[InternetShortcut]")
            strWriter.WriteLine("URL=http://www.proveedor.example")
            ' Close the FileStream given that we are no longer going to use it
            strWriter.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' FROM part of the low-stock queries: each allotment (b) with the tickets of the reports of its IATA that
    ''' start inside it (r.reportados, summed per allotment in a derived table, so each allotment is counted
    ''' once), then the ticket types (c).
    ''' </summary>
    Friend Const strDotacionReportada As String = "tsr_dotacion_boleto b LEFT JOIN (SELECT d.iata, d.dotbol_numero_inicia, d.dotbol_numero_termina, " & _
        "SUM((a.repbol_numero_termina - a.repbol_numero_inicia) + 1) AS reportados FROM tsr_dotacion_boleto d, tsr_reporte_boleto a " & _
        "WHERE a.iata = d.iata AND a.repbol_numero_inicia BETWEEN d.dotbol_numero_inicia AND d.dotbol_numero_termina " & _
        "GROUP BY d.iata, d.dotbol_numero_inicia, d.dotbol_numero_termina) r ON r.iata = b.iata AND r.dotbol_numero_inicia = b.dotbol_numero_inicia " & _
        "AND r.dotbol_numero_termina = b.dotbol_numero_termina, tsr_tipo_boleto c "

    ''' <summary>Remaining stock of the grouped allotments, both ends inclusive: their size less the tickets reported in them.</summary>
    Friend Const strBoletosRestantes As String = "SUM(((b.dotbol_numero_termina - b.dotbol_numero_inicia) + 1) - ISNULL(r.reportados, 0))"

    ''' <summary>
    ''' Returns True when at least one ticket type with tipbol_alerta = 1 has a remaining stock,
    ''' summed over all its allotments, at or below its tipbol_alerta_boletos threshold. The HAVING
    ''' clause keeps only those types, so the query yields one row per type in alert and no rows
    ''' when no type is in alert.
    ''' </summary>
    Function DesplegarAlertaBoletos() As Boolean
        Dim dbConnTA As SqlConnection
        Dim intCont As Integer

        ' A Nothing connection from DbConn is treated as no alert rather than as an error.
        dbConnTA = DbConn()
        intCont = 0
        If Not dbConnTA Is Nothing Then
            Dim CmdDB As New SqlCommand
            CmdDB.Connection = dbConnTA
            Dim strSql As String
            ' COUNT(*) counts allotment rows within each group, not groups. Only whether any row
            ' comes back decides the result.
            strSql = "SELECT COUNT(*) "
            strSql = strSql & "FROM "
            strSql = strSql & strDotacionReportada
            strSql = strSql & "WHERE "
            strSql = strSql & "b.tipbol_tipo = c.tipbol_tipo AND "
            strSql = strSql & "c.tipbol_alerta = 1 "
            ' Grouping by type and its threshold sums all allotments of a type together. With a
            ' threshold of 900, allotments leaving 800 and 50 give 850 and the type alerts;
            ' allotments leaving 800 and 200 give 1000 and it does not.
            strSql = strSql & "GROUP BY "
            strSql = strSql & "b.tipbol_tipo, "
            strSql = strSql & "c.tipbol_alerta_boletos "
            strSql = strSql & "HAVING "
            ' Remaining stock as frmAlertaBoletos counts it: an allocation of 1000–1999 (1000 tickets)
            ' with 1000–1099 and 1100–1199 reported leaves 800.
            strSql = strSql & strBoletosRestantes & " <= c.tipbol_alerta_boletos "
            CmdDB.CommandText = strSql
            Try
                ' ExecuteScalar reads the first column of the first row. With no qualifying group
                ' it returns Nothing, which Option Strict Off converts to 0. A type in alert with
                ' two allotments gives 2, which is still read as True.
                intCont = CmdDB.ExecuteScalar
            Catch ex As Exception
                ' A failed query closes the connection and leaves through Exit Function, so the
                ' result is the default False.
                dbConnTA.Close()
                Exit Function
            End Try
            dbConnTA.Close()
        Else
            intCont = 0
        End If
        If intCont > 0 Then
            DesplegarAlertaBoletos = True
        Else
            DesplegarAlertaBoletos = False
        End If
    End Function

    ''' <summary>
    ''' Argentina's back office for CargarInfoNet, on the caller's connection and transaction: ANT (0)
    ''' reads the ANT back-office tables through frmCaptura.InfoBO; PTA (ARGENTINA) (15) reads the sheet
    ''' BO of an Excel 97-2003 book with the PTA columns also read for Peru (InfoBONetPER, 17), with the
    ''' commission and 21% I.V.A. on it stored negative. Any other back office returns False.
    ''' </summary>
    Public Function InfoBONetARG(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean
        Select Case intBO
            Case 0
                ' The Using block disposes the temporary form once InfoBO has returned, whether
                ' that call succeeds or throws.
                Using frmCap As New frmCaptura
                    Return frmCap.InfoBO(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil, cnOtr, myTrans, intBO)
                End Using
            Case 15
                ' Jet 4.0 with Excel 8.0 reads .xls workbooks. HDR=YES takes the first sheet row
                ' as the column names used in the query below, and IMEX=1 reads mixed-type columns
                ' as text, so every value is converted with Val, CDbl or CDate below.
                Dim cnExcel As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1""")
                Try
                    cnExcel.Open()
                    ' DISTINCT drops sheet rows that are identical in every selected column, so a
                    ' ticket repeated verbatim is inserted once. A blank cell in any term of the
                    ' tax or commission sums makes the whole sum Null, which Val later turns into
                    ' 0.
                    Dim rdExcel As OleDb.OleDbDataReader = New OleDb.OleDbCommand("SELECT DISTINCT ID_transportador AS codigo_bsp, numero_de_boleto AS boleto, fecha_emision AS fecha, " & _
                        "tarifa_cash AS contado, tarifa_uatp AS credito, (dnt + seguro + tax) AS impuestos, porc_comision AS pct_comision, " & _
                        "comision_pesos + ROUND(comision_adic, 2) + over_adic_3 + over_adic_4 AS comision, tipo_de_ruta_i_r_c AS alcance, " & _
                        "[_id_file] AS numfac, ruta, marca_void AS estatus, i_a_pagar_2 AS neto FROM [BO$]", cnExcel).ExecuteReader()
                    ' One command on the caller's connection and transaction is reused for both
                    ' the code lookup and the insert, so every row joins the caller's commit or
                    ' rollback.
                    Dim cmd As New SqlCommand("", cnOtr, myTrans)
                    Dim i As Integer = 0
                    Do While rdExcel.Read()
                        ' Rows with an empty ticket number are skipped and do not advance i, so
                        ' conbo_id runs 1, 2, 3 over the inserted rows only.
                        If Trim(rdExcel("boleto") & "") <> "" Then
                            i += 1
                            ' Both statements share this command, so parameters are cleared first;
                            ' otherwise the previous statement's parameters would still be
                            ' attached.
                            cmd.Parameters.Clear()
                            cmd.CommandText = "SELECT MAX(codbsp_codigo) FROM tsr_codigo_bsp WHERE codbsp_clave_la = @clave"
                            cmd.Parameters.AddWithValue("@clave", rdExcel("codigo_bsp") & "")
                            ' MAX returns one row even with no match, giving DBNull, which & ""
                            ' turns into an empty code. When several rows match, the highest code
                            ' is used. An empty code is still inserted.
                            Dim strCodigo As String = cmd.ExecuteScalar() & ""
                            ' Val reads the leading numeric part and gives 0 for blank or
                            ' non-numeric text, so an empty commission becomes 0 instead of
                            ' failing.
                            Dim dblComision As Double = Val(rdExcel("comision") & "")
                            cmd.Parameters.Clear()
                            ' Card, invoice series, observations and the IWPRO ticket are not read
                            ' from the sheet and are stored as empty strings.
                            cmd.CommandText = "INSERT INTO tsr_conciliacion_backoffice (concil_id, conbo_id, conbo_codigo, conbo_boleto, conbo_fecha_emision, conbo_contado, " & _
                                "conbo_credito, conbo_impuestos, conbo_pct_comision, conbo_comision, conbo_iva_comision, conbo_neto, conbo_tarjeta, conbo_estatus, conbo_seriefac, " & _
                                "conbo_numfac, conbo_domint, conbo_observaciones, conbo_boleto_iwpro, conbo_ruta) VALUES (@concil, @id, @codigo, @boleto, @fecha, @contado, " & _
                                "@credito, @impuestos, @pct, @comision, @ivacom, @neto, '', @estatus, '', @numfac, @domint, '', '', @ruta)"
                            cmd.Parameters.AddWithValue("@concil", dblIdConcil)
                            cmd.Parameters.AddWithValue("@id", i)
                            cmd.Parameters.AddWithValue("@codigo", strCodigo)
                            ' CDbl and CDate throw on text they cannot read, so one bad ticket
                            ' number or issue date sends the whole load to the Catch and returns
                            ' False.
                            cmd.Parameters.AddWithValue("@boleto", CDbl(Trim(rdExcel("boleto") & "")))
                            cmd.Parameters.AddWithValue("@fecha", CDate(rdExcel("fecha")))
                            cmd.Parameters.AddWithValue("@contado", Val(rdExcel("contado") & ""))
                            cmd.Parameters.AddWithValue("@credito", Val(rdExcel("credito") & ""))
                            cmd.Parameters.AddWithValue("@impuestos", Val(rdExcel("impuestos") & ""))
                            cmd.Parameters.AddWithValue("@pct", Val(rdExcel("pct_comision") & ""))
                            cmd.Parameters.AddWithValue("@comision", dblComision * -1)
                            ' The product is negated and then rounded to two decimals away from
                            ' zero. A commission of 1234.56 stores -1234.56, with I.V.A. of
                            ' -259.26 from 259.2576.
                            cmd.Parameters.AddWithValue("@ivacom", Math.Round(dblComision * 0.21 * -1, 2, MidpointRounding.AwayFromZero))
                            cmd.Parameters.AddWithValue("@neto", Val(rdExcel("neto") & ""))
                            ' Val of the void mark decides the status: blank, 0 or non-numeric
                            ' text gives ACTIVO, and any other number gives CANCELADO.
                            cmd.Parameters.AddWithValue("@estatus", If(Val(rdExcel("estatus") & "") = 0, "ACTIVO", "CANCELADO"))
                            cmd.Parameters.AddWithValue("@numfac", Val(rdExcel("numfac") & ""))
                            ' Only route type "C" counts as domestic. The comparison is
                            ' case-sensitive, so "c", "I", "R" and blank all become INTERNACIONAL.
                            cmd.Parameters.AddWithValue("@domint", If(Trim(rdExcel("alcance") & "") = "C", "DOMESTICO", "INTERNACIONAL"))
                            cmd.Parameters.AddWithValue("@ruta", Trim(rdExcel("ruta") & ""))
                            cmd.ExecuteNonQuery()
                        End If
                    Loop
                    rdExcel.Close()
                    cnExcel.Close()
                    ' Returns True only after every row has been inserted; committing stays with
                    ' the caller.
                    Return True
                Catch ex As Exception
                    ' As for the other countries, the caller rolls back the rows already inserted.
                    cnExcel.Close()
                    Return False
                End Try
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Loads one reconciliation and returns its id, or 0 when anything fails. With dblIdConcil = 0
    ''' a new header is created under the next id. Otherwise the existing header is updated, and its
    ''' BSP, adjustment and back-office detail rows are deleted first so the loaders can refill
    ''' them. All statements share one transaction, so a failed loader leaves the previous detail of
    ''' a reloaded reconciliation intact.
    ''' </summary>
    Public Function CargarInfoNet(dblIdConcil As Double, _
                                strArchBSP As String, ByVal strArchBO As String, _
                                dtFecIni As Date, ByVal dtFecFin As Date, _
                                ByVal strNombre As String, _
                                dtFecIniVal As Date, dtFecFinVal As Date, _
                                strIata As String, intBO As Integer, bPrevio As Boolean, _
                                ByVal strUsuario As String, ByVal bIATAFree As Boolean, _
                                ByVal strMoneda As String, ByVal strMonedas As String) As Double
        Dim dbConnTA As SqlConnection
        Dim TATrans As SqlTransaction
        Dim CmdDB As SqlCommand
        Dim strSql As String
        Dim strPeriodo As String

        strPeriodo = ""
        ' The BSP period is computed from the date range before connecting, and both branches
        ' store it on the header.
        strPeriodo = PeriodoBSP(dtFecIni, dtFecFin)
        'Abrimos la conexión a la base de datos
        dbConnTA = DbConn()
        ' When DbConn returns Nothing the function ends without a Return, so the Double result is
        ' 0, the same value every failure path returns.
        If Not dbConnTA Is Nothing Then
            'Comenzamos una transacción
            TATrans = dbConnTA.BeginTransaction
            CmdDB = New SqlCommand
            CmdDB.Connection = dbConnTA
            CmdDB.Transaction = TATrans
            If dblIdConcil = 0.0# Then
                ' The next id is the current maximum plus one, or 1 for an empty table, read
                ' inside the transaction: with ids 1 to 41 stored, the new header gets 42.
                strSql = "SELECT (ISNULL(MAX(concil_id), 0) + 1) AS concilId "
                strSql = strSql & "FROM "
                strSql = strSql & "tsr_conciliacion "
                CmdDB.CommandText = strSql
                Try
                    dblIdConcil = CmdDB.ExecuteScalar
                Catch ex As Exception
                    ' Each failure rolls back first, then closes the connection and shows the
                    ' error in the language chosen by intIdioma (1 Spanish, 2 English, 3
                    ' Portuguese; any other value shows nothing). It then returns 0.
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
                strSql = "INSERT INTO tsr_conciliacion("
                strSql = strSql & "concil_id, "
                strSql = strSql & "iata, "
                strSql = strSql & "concil_archivo_bsp, "
                strSql = strSql & "concil_archivo_bo, "
                strSql = strSql & "concil_fecha_inicia, "
                strSql = strSql & "concil_fecha_termina, "
                strSql = strSql & "concil_nombre, "
                strSql = strSql & "concil_bo, "
                strSql = strSql & "concil_fecha_captura, "
                strSql = strSql & "usr_id, "
                strSql = strSql & "concil_periodo_bsp)"
                strSql = strSql & "VALUES("
                ' The id is concatenated into the text; a whole Double such as 42 renders as plain
                ' digits.
                strSql = strSql & dblIdConcil & ", "
                strSql = strSql & "@iata, "
                strSql = strSql & "@archBsp, "
                strSql = strSql & "@archBo, "
                ' Dates go in as yyyyMMdd literals, a form SQL Server reads the same under any
                ' language or date-format setting. Only the date part is kept.
                strSql = strSql & "'" & Format(dtFecIni, "yyyyMMdd") & "', "
                strSql = strSql & "'" & Format(dtFecFin, "yyyyMMdd") & "', "
                strSql = strSql & "@nombre, "
                ' concil_bo records whether a back-office file came with this reconciliation. A
                ' path made only of spaces counts as none here.
                If Len(Trim(strArchBO)) > 0 Then
                    strSql = strSql & "1, "
                Else
                    strSql = strSql & "0, "
                End If
                strSql = strSql & "'" & Format(Now, "yyyyMMdd") & "', "
                strSql = strSql & "@usuario, "
                strSql = strSql & "@periodo)"
                ' If(x, "") sends an empty string where an argument is Nothing, since SqlClient
                ' treats a parameter value of Nothing as not supplied.
                CmdDB.Parameters.AddWithValue("@iata", If(strIata, ""))
                CmdDB.Parameters.AddWithValue("@archBsp", If(strArchBSP, ""))
                CmdDB.Parameters.AddWithValue("@archBo", If(strArchBO, ""))
                CmdDB.Parameters.AddWithValue("@nombre", If(strNombre, ""))
                CmdDB.Parameters.AddWithValue("@usuario", If(strUsuario, ""))
                CmdDB.Parameters.AddWithValue("@periodo", If(strPeriodo, ""))
                CmdDB.CommandText = strSql
                Try
                    ' ExecuteScalar also runs the INSERT; its return value is ignored.
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
            Else
                ' Detail rows are deleted before the header update and before any loader runs, so
                ' each reload replaces the earlier rows instead of adding to them.
                strSql = "DELETE FROM tsr_conciliacion_bsp WHERE concil_id = " & dblIdConcil
                CmdDB.CommandText = strSql
                Try
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
                strSql = "DELETE FROM tsr_ajuste_backoffice WHERE concil_id = " & dblIdConcil
                CmdDB.CommandText = strSql
                Try
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
                strSql = "DELETE FROM tsr_conciliacion_backoffice_na WHERE concil_id = " & dblIdConcil
                CmdDB.CommandText = strSql
                Try
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
                strSql = "DELETE FROM tsr_conciliacion_backoffice WHERE concil_id = " & dblIdConcil
                CmdDB.CommandText = strSql
                Try
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
                ' The update rewrites every field written at creation, including capture date,
                ' user and period, so the header reflects the latest load.
                strSql = "UPDATE tsr_conciliacion "
                strSql = strSql & "SET "
                strSql = strSql & "iata = @iata, "
                strSql = strSql & "concil_archivo_bsp = @archBsp, "
                strSql = strSql & "concil_archivo_bo = @archBo, "
                strSql = strSql & "concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "', "
                strSql = strSql & "concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "', "
                strSql = strSql & "concil_nombre = @nombre, "
                If Len(strArchBO) > 0 Then
                    strSql = strSql & "concil_bo = 1, "
                Else
                    strSql = strSql & "concil_bo = 0, "
                End If
                strSql = strSql & "concil_fecha_captura = '" & Format(Now, "yyyyMMdd") & "', "
                strSql = strSql & "usr_id = @usuario, "
                strSql = strSql & "concil_periodo_bsp = @periodo "
                strSql = strSql & "WHERE "
                strSql = strSql & "concil_id = " & dblIdConcil
                ' These parameters are added only in this branch, and the four DELETEs above take
                ' none, so the command never holds two parameters of the same name.
                CmdDB.Parameters.AddWithValue("@iata", If(strIata, ""))
                CmdDB.Parameters.AddWithValue("@archBsp", If(strArchBSP, ""))
                CmdDB.Parameters.AddWithValue("@archBo", If(strArchBO, ""))
                CmdDB.Parameters.AddWithValue("@nombre", If(strNombre, ""))
                CmdDB.Parameters.AddWithValue("@usuario", If(strUsuario, ""))
                CmdDB.Parameters.AddWithValue("@periodo", If(strPeriodo, ""))
                CmdDB.CommandText = strSql
                Try
                    CmdDB.ExecuteScalar()
                Catch ex As Exception
                    TATrans.Rollback()
                    dbConnTA.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0.0#
                End Try
            End If

            ' The global strPais selects the loaders. Each loader works inside the same
            ' transaction, so its rows are committed or rolled back together with the header.
            Select Case strPais
                Case "ARGENTINA"
                    ' The BSP loader runs first, and a False from it rolls back everything, header
                    ' included. The back-office loader runs only when a back-office path was
                    ' given.
                    If Not InfoPDFNetARG(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil, dtFecIniVal, dtFecFinVal, _
                                bIATAFree, dbConnTA, TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If
                    ' intBO picks the back-office format inside InfoBONetARG. Only 0 and 15 are
                    ' handled there, so any other value rolls back the whole load.
                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetARG(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil, dtFecIniVal, dtFecFinVal, _
                                    dbConnTA, TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "BOLIVIA"
                    ' Bolivia passes the currency arguments: strMoneda and strMonedas to the BSP
                    ' loader, and strMoneda to the back-office loader.
                    If Not InfoPDFNetBOL(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil, dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA, TATrans, strMoneda, strMonedas) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If
                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetBOL(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO, strMoneda) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "URUGUAY"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetURG(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    'Cargamos la información del BO
                    InfoBONetURG(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                 , dtFecIniVal, dtFecFinVal, dbConnTA _
                                 , TATrans, intBO)
                Case "PERU"
                    'Cargamos la información del BSP
                    If bPrevio Then
                        If Not InfoPrevioNetPER(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    Else
                        If Not InfoPDFNetPER(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                                  , TATrans) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If


                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetPER(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                ' REP. DOMINICANA, COSTA RICA, SALVADOR, PANAMA, HONDURAS and JAMAICA follow the
                ' Argentine pattern: a checked BSP load, then a checked back-office load only when
                ' a path is present.
                Case "REP. DOMINICANA"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetDOM(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetDOM(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "COSTA RICA"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetCOS(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetCOS(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "SALVADOR"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetSAL(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetSAL(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "PANAMA"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetPAN(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetPAN(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "HONDURAS"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetHON(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetHON(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
                Case "JAMAICA"
                    'Cargamos la información del BSP
                    If Not InfoPDFNetJAM(strArchBSP, strIata, dtFecIni, dtFecFin, dblIdConcil _
                              , dtFecIniVal, dtFecFinVal, bIATAFree, dbConnTA _
                              , TATrans) Then
                        TATrans.Rollback()
                        dbConnTA.Close()
                        Return 0.0#
                    End If

                    If Len(strArchBO) > 0 Then
                        'Cargamos la información del BO
                        If Not InfoBONetJAM(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil _
                                  , dtFecIniVal, dtFecFinVal, dbConnTA _
                                  , TATrans, intBO) Then
                            TATrans.Rollback()
                            dbConnTA.Close()
                            Return 0.0#
                        End If
                    End If
            End Select

            'Terminamos la transacción
            TATrans.Commit()
            'Cerramos la conexión
            dbConnTA.Close()
            ' A country matching no case runs no loader, so only the header is committed and its
            ' id returned. On a reload this leaves the header with no detail rows.
            Return dblIdConcil
        End If

    End Function
    ''' <summary>
    ''' Maps 1 to 12 to the Spanish month name with an initial capital. Any other number, such as 0
    ''' or 13, gives an empty string.
    ''' </summary>
    Public Function NombreMes(ByVal intMes As Integer) As String
        Dim strMes As String
        strMes = ""
        Select Case intMes
            Case 1
                strMes = "Enero"
            Case 2
                strMes = "Febrero"
            Case 3
                strMes = "Marzo"
            Case 4
                strMes = "Abril"
            Case 5
                strMes = "Mayo"
            Case 6
                strMes = "Junio"
            Case 7
                strMes = "Julio"
            Case 8
                strMes = "Agosto"
            Case 9
                strMes = "Septiembre"
            Case 10
                strMes = "Octubre"
            Case 11
                strMes = "Noviembre"
            Case 12
                strMes = "Diciembre"
        End Select
        NombreMes = strMes
    End Function
    ''' <summary>
    ''' Reverses NombreMes without regard to case, through LCase, so "MARZO" and "Marzo" both give
    ''' 3. Unrecognized text, including the spelling "setiembre" or a name with surrounding spaces,
    ''' leaves the Integer at its default 0.
    ''' </summary>
    Public Function NumeroMes(ByVal strMes As String) As Integer
        Dim intNumMes As Integer
        Select Case LCase(strMes)
            Case "enero"
                intNumMes = 1
            Case "febrero"
                intNumMes = 2
            Case "marzo"
                intNumMes = 3
            Case "abril"
                intNumMes = 4
            Case "mayo"
                intNumMes = 5
            Case "junio"
                intNumMes = 6
            Case "julio"
                intNumMes = 7
            Case "agosto"
                intNumMes = 8
            Case "septiembre"
                intNumMes = 9
            Case "octubre"
                intNumMes = 10
            Case "noviembre"
                intNumMes = 11
            Case "diciembre"
                intNumMes = 12
        End Select
        NumeroMes = intNumMes
    End Function

End Module

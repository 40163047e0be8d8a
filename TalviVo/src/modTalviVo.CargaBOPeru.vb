' Imports a back-office spreadsheet into tsr_conciliacion_backoffice under the reconciliation id
' dblIdConcil. The workbook is read through the Jet OLE DB Excel driver from its sheet named BO,
' and intBO picks one of three sheet layouts: 17, 19 or 30. For each ticket, the code queries
' tsr_conciliacion_bsp for the same reconciliation and ticket number, and where a match exists it
' takes the BSP amounts, emission date, domestic/international flag or status. Every SQL command
' runs on the caller's connection cnOtr inside myTrans, so the caller opens both beforehand and
' owns the commit or rollback, which nothing here performs. The function returns True once a whole
' sheet has been read, and False for an unknown layout or a caught error; rows inserted before a
' failure stay in the open transaction.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data

Partial Module modTalviVo
    ''' <summary>
    ''' Reads the workbook at strArchBO and writes one backoffice row per ticket that the chosen
    ''' layout recognizes. Rows are numbered 1, 2, 3… in conbo_id, counting from 1 again on every
    ''' call. dtFecFin matters only to layout 19, which uses it as the fallback emission date.
    ''' </summary>
    Public Function InfoBONetPER(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean
        ' Each layout opens and closes its own Excel connection. An intBO other than 17, 19 or 30
        ' falls to Case Else and returns False without touching the database.
        Select Case intBO
            Case 17
                Dim cnExcelBONetPER As OleDbConnection = New System.Data.OleDb.OleDbConnection()
                ' Jet 4.0 with Excel 8.0 reads .xls workbooks. HDR=YES turns the first sheet row
                ' into column names, which layout 17 selects by. IMEX=1 returns columns with mixed
                ' content as text, so the later code converts values itself with CDbl, CDate, Val
                ' and Trim.
                cnExcelBONetPER.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                Try
                    cnExcelBONetPER.Open()
                    If cnExcelBONetPER Is Nothing Then
                        'Error
                        Return False
                    Else
                        ' The OLE DB command only reads the sheet. Its reader stays open on the
                        ' Excel connection for the whole loop while the SQL Server work goes
                        ' through the separate command below.
                        Dim cmdExcelBONetPER As New OleDbCommand
                        cmdExcelBONetPER.Connection = cnExcelBONetPER

                        ' The command must carry myTrans: SqlClient refuses to execute a command
                        ' on a connection with a pending transaction unless the command is
                        ' enlisted in it. Enlisting also keeps every insert inside the caller's
                        ' unit of work.
                        Dim cmdTSRBONetPER As SqlCommand = New SqlCommand
                        cmdTSRBONetPER.Connection = cnOtr
                        cmdTSRBONetPER.Transaction = myTrans

                        ' i becomes conbo_id. It is increased once per sheet row read, so the
                        ' first row gets 1 and the ids stay consecutive within this call.
                        Dim i As Integer = 0
                        'Para Totales
                        Dim totComisPagada As Decimal

                        'Contabiliza el número de registros procesados.
                        i = 0
                        totComisPagada = 0

                        'Almacena el identificador de la agencia
                        Dim intCodAgencia As String = ""

                        Dim drExcelBONetPER As OleDbDataReader
                        Dim drTSRBONetPER As SqlDataReader
                        Dim strSQL As String
                        Dim strSQLObs As String

                        'Recupera los datos del archivo de excel abierto
                        strSQL = "SELECT DISTINCT "
                        strSQL = strSQL & "ID_transportador AS proveedores_codigo_bsp, "
                        strSQL = strSQL & "numero_de_boleto AS boleto, "
                        strSQL = strSQL & "fecha_emision AS fecha, "
                        strSQL = strSQL & "tarifa_cash AS contado, "
                        strSQL = strSQL & "tarifa_uatp AS credito, "
                        ' Taxes are the sum of three sheet columns. In SQL arithmetic a blank cell
                        ' makes the whole sum Null, and the CDbl conversions in the loop cannot
                        ' convert Null, so such a row ends in the Catch.
                        strSQL = strSQL & "(dnt + seguro + tax) AS impuestos, "
                        strSQL = strSQL & "porc_comision AS por_comis_agen, "
                        ' Agency commission is the peso commission plus the additional commission
                        ' rounded to two places. For example, 100 + ROUND(12.344, 2) gives 112.34.
                        strSQL = strSQL & "comision_pesos + ROUND(comision_adic, 2) AS comis_agen, "
                        ' The two additional overrides are added together under the alias
                        ' over_adic_3. The loop later adds this to the commission before storing
                        ' it negated.
                        strSQL = strSQL & "(over_adic_3 + over_adic_4) AS over_adic_3, "
                        ' These constant columns fix the reader's shape: IVA is recomputed in the
                        ' loop, the series is empty, and the value in _id_file becomes the invoice
                        ' number.
                        strSQL = strSQL & "0 AS ivas_comis, "
                        strSQL = strSQL & "tipo_de_ruta_i_r_c AS id_alcance_serv, "
                        strSQL = strSQL & "'' AS seriefac, "
                        strSQL = strSQL & "[_id_file] AS numerofac, "
                        strSQL = strSQL & "ruta AS detalle_reporte_la_ruta, "
                        strSQL = strSQL & "marca_void AS id_stat, "
                        strSQL = strSQL & "i_a_pagar_2 AS neto "
                        strSQL = strSQL & "FROM [BO$] "
                        cmdExcelBONetPER.CommandText = strSQL
                        ' The reader is closed before the connection on the success path. On the
                        ' error path only the connection is closed.
                        drExcelBONetPER = cmdExcelBONetPER.ExecuteReader

                        ' Each pass handles one sheet row in four steps: resolve the agency code,
                        ' check for a matching BSP ticket, build the INSERT text with its
                        ' parameters, then execute it.
                        While drExcelBONetPER.Read
                            'Busca el código de la agencia [codbsp_clave_la] que corresponde al del BSP [proveedores_codigo_bsp]
                            strSQL = "SELECT "
                            strSQL = strSQL & "codbsp_codigo "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_codigo_bsp "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "codbsp_clave_la = @codbsp_clave_la"
                            cmdTSRBONetPER.CommandText = strSQL
                            ' The parameter collection is cleared only here, once per row. Every
                            ' parameter added later in this pass therefore stays attached while
                            ' CommandText switches between the COUNT query, the TOP 1 query and
                            ' the INSERT. Each statement references only the names it needs from
                            ' that shared set.
                            cmdTSRBONetPER.Parameters.Clear()
                            cmdTSRBONetPER.Parameters.AddWithValue("@codbsp_clave_la", drExcelBONetPER.Item("proveedores_codigo_bsp") & "")
                            ' Maps the sheet's carrier code (codbsp_clave_la) to codbsp_codigo.
                            ' With no matching row, ExecuteScalar returns Nothing and the agency
                            ' code is stored empty instead of the row failing.
                            intCodAgencia = cmdTSRBONetPER.ExecuteScalar

                            'Lleva la cuenta de registros
                            i = i + 1

                            'Inserta los datos recuperados del BO
                            strSQL = "INSERT INTO tsr_conciliacion_backoffice("
                            ' The column order must match the VALUES appended below term by term.
                            ' Here contado, impuestos and credito come in that order, and both
                            ' branches of the BSP check append them in the same order.
                            strSQL = strSQL & "concil_id, "
                            strSQL = strSQL & "conbo_id, "
                            strSQL = strSQL & "conbo_codigo, "
                            strSQL = strSQL & "conbo_boleto, "
                            strSQL = strSQL & "conbo_fecha_emision, "
                            strSQL = strSQL & "conbo_contado, "
                            strSQL = strSQL & "conbo_impuestos, "
                            strSQL = strSQL & "conbo_credito, "
                            strSQL = strSQL & "conbo_pct_comision, "
                            strSQL = strSQL & "conbo_comision, "
                            strSQL = strSQL & "conbo_iva_comision, "
                            strSQL = strSQL & "conbo_neto, "
                            strSQL = strSQL & "conbo_tarjeta, "
                            strSQL = strSQL & "conbo_estatus, "
                            strSQL = strSQL & "conbo_seriefac, "
                            strSQL = strSQL & "conbo_numfac, "
                            strSQL = strSQL & "conbo_domint, "
                            strSQL = strSQL & "conbo_observaciones, "
                            strSQL = strSQL & "conbo_boleto_iwpro, "
                            strSQL = strSQL & "conbo_ruta) "
                            strSQL = strSQL & "VALUES("
                            ' The reconciliation id and the row counter go in as literals; the
                            ' text values go through parameters.
                            strSQL = strSQL & dblIdConcil & ", "
                            strSQL = strSQL & i & ", "
                            strSQL = strSQL & "@conbo_codigo, "
                            strSQL = strSQL & "@conbo_boleto, "
                            ' The emission date passes through CDate and is written as an
                            ' unseparated yyyyMMdd literal, a form SQL Server reads the same under
                            ' any language setting. An empty or non-date cell throws and lands in
                            ' the Catch.
                            strSQL = strSQL & "'" & Format(CDate(drExcelBONetPER.Item("fecha")), "yyyyMMdd") & "', "
                            ' These parameters are bound now, before CommandText is switched to
                            ' the BSP queries. They remain in place until the INSERT runs, because
                            ' nothing clears the collection in between.
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_codigo", intCodAgencia & "")
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_boleto", Trim(drExcelBONetPER.Item("boleto") & ""))

                            'Verifica si el BSP y el BO coinciden para incluir las tarifas de este en el BO
                            strSQLObs = "SELECT COUNT(*) "
                            strSQLObs = strSQLObs & "FROM "
                            strSQLObs = strSQLObs & "tsr_conciliacion_bsp "
                            strSQLObs = strSQLObs & "WHERE "
                            strSQLObs = strSQLObs & "concil_id = " & dblIdConcil & " AND "
                            strSQLObs = strSQLObs & "conbsp_boleto = @conbsp_boleto AND "
                            ' A BSP row matches only when the ticket and the total of cash, credit
                            ' and taxes agree exactly. For example, cash 300, credit 0 and taxes
                            ' 45 look for a BSP total of 345. The total is concatenated into the
                            ' query as text.
                            strSQLObs = strSQLObs & "(conbsp_contado + conbsp_credito + conbsp_impuestos) = " & CDbl(drExcelBONetPER.Item("contado")) + CDbl(drExcelBONetPER.Item("credito")) + CDbl(drExcelBONetPER.Item("impuestos"))
                            cmdTSRBONetPER.CommandText = strSQLObs
                            ' The same trimmed ticket as @conbo_boleto, under the name the two BSP
                            ' queries use.
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbsp_boleto", Trim(drExcelBONetPER.Item("boleto") & ""))
                            ' The count is checked first so the code knows, before appending any
                            ' amounts, whether the INSERT gets BSP literals or sheet parameters.
                            If CInt(cmdTSRBONetPER.ExecuteScalar) > 0 Then
                                ' Uses the same filter as the count, limited to one row. At most
                                ' one set of three amounts is appended even if the BSP holds the
                                ' ticket twice with the same total.
                                strSQLObs = "SELECT TOP 1 "
                                strSQLObs = strSQLObs & "conbsp_contado, "
                                strSQLObs = strSQLObs & "conbsp_credito, "
                                strSQLObs = strSQLObs & "conbsp_impuestos "
                                strSQLObs = strSQLObs & "FROM "
                                strSQLObs = strSQLObs & "tsr_conciliacion_bsp "
                                strSQLObs = strSQLObs & "WHERE "
                                strSQLObs = strSQLObs & "concil_id = " & dblIdConcil & " AND "
                                strSQLObs = strSQLObs & "conbsp_boleto = @conbsp_boleto AND "
                                strSQLObs = strSQLObs & "(conbsp_contado + conbsp_credito + conbsp_impuestos) = " & CDbl(drExcelBONetPER.Item("contado")) + CDbl(drExcelBONetPER.Item("credito")) + CDbl(drExcelBONetPER.Item("impuestos"))
                                cmdTSRBONetPER.CommandText = strSQLObs
                                drTSRBONetPER = cmdTSRBONetPER.ExecuteReader
                                While drTSRBONetPER.Read
                                    ' On a match, the BSP's own cash, taxes and credit are
                                    ' appended as literals in column-list order. They replace the
                                    ' sheet figures in the stored row.
                                    strSQL = strSQL & drTSRBONetPER.Item("conbsp_contado") & ", "
                                    strSQL = strSQL & drTSRBONetPER.Item("conbsp_impuestos") & ", "
                                    strSQL = strSQL & drTSRBONetPER.Item("conbsp_credito") & ", "
                                End While
                                ' The reader must be closed before the INSERT executes. Without
                                ' Multiple Active Result Sets, SqlClient rejects a new command on
                                ' a connection that still has an open reader.
                                drTSRBONetPER.Close()
                            Else
                                ' Without a BSP match, the sheet's own amounts are bound as
                                ' parameters, typed from whatever the Excel reader returned.
                                strSQL = strSQL & "@conbo_contado, "
                                strSQL = strSQL & "@conbo_impuestos, "
                                strSQL = strSQL & "@conbo_credito, "
                                cmdTSRBONetPER.Parameters.AddWithValue("@conbo_contado", drExcelBONetPER.Item("contado"))
                                cmdTSRBONetPER.Parameters.AddWithValue("@conbo_impuestos", drExcelBONetPER.Item("impuestos"))
                                cmdTSRBONetPER.Parameters.AddWithValue("@conbo_credito", drExcelBONetPER.Item("credito"))
                            End If

                            ' The commission percentage is stored unchanged from the sheet.
                            strSQL = strSQL & "@conbo_pct_comision, "
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_pct_comision", drExcelBONetPER.Item("por_comis_agen"))
                            ' Commission plus overrides is stored negated. For example, comis_agen
                            ' 112.34 with overrides of 20 gives -132.34.
                            strSQL = strSQL & (CDbl(drExcelBONetPER.Item("comis_agen")) + CDbl(drExcelBONetPER.Item("over_adic_3"))) * -1 & ", "
                            ' IVA is 19% of the same total, negated and rounded half away from
                            ' zero to two places: 132.34 × 0.19 = 25.1446, stored as -25.14.
                            strSQL = strSQL & Math.Round(CDbl(drExcelBONetPER.Item("comis_agen") + CDbl(drExcelBONetPER.Item("over_adic_3"))) * 0.19 * -1, 2, MidpointRounding.AwayFromZero) & ", "
                            strSQL = strSQL & "@conbo_neto, "
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_neto", drExcelBONetPER.Item("neto"))
                            ' The card column is stored empty for this layout.
                            strSQL = strSQL & "'', "

                            ' A void mark of 0 means ACTIVO and any other number gives CANCELADO.
                            ' A blank cell fails in CInt and ends in the Catch.
                            If CInt(drExcelBONetPER.Item("id_stat")) = 0 Then
                                strSQL = strSQL & "'ACTIVO', "
                            Else
                                strSQL = strSQL & "'CANCELADO', "
                            End If

                            strSQL = strSQL & "@conbo_seriefac, "
                            ' The sheet query always selects '' as seriefac, so this stores an
                            ' empty series.
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_seriefac", drExcelBONetPER.Item("seriefac") & "")
                            ' A blank _id_file writes a literal 0 instead of a parameter, so
                            ' @conbo_numfac is bound only when the cell has a value.
                            If Not IsDBNull(drExcelBONetPER.Item("numerofac")) Then
                                strSQL = strSQL & "@conbo_numfac, "
                                cmdTSRBONetPER.Parameters.AddWithValue("@conbo_numfac", drExcelBONetPER.Item("numerofac"))
                            Else
                                strSQL = strSQL & "0, "
                            End If

                            'Alcance del Servicio
                            If Trim(drExcelBONetPER.Item("id_alcance_serv") & "") = "C" Then
                                ' Only a trimmed route type of "C" is domestic. Every other value,
                                ' a blank cell included, is stored as INTERNACIONAL.
                                strSQL = strSQL & "'DOMESTICO', " 'IdDomInt
                            Else
                                strSQL = strSQL & "'INTERNACIONAL', " 'IdDomInt
                            End If

                            ' Observations and the IWPRO ticket are stored empty for this layout.
                            strSQL = strSQL & "'', " 'Observaciones
                            strSQL = strSQL & "'', " 'Boleto IWPRO
                            strSQL = strSQL & "@conbo_ruta)" 'Ruta
                            cmdTSRBONetPER.Parameters.AddWithValue("@conbo_ruta", Trim(drExcelBONetPER.Item("detalle_reporte_la_ruta") & ""))
                            ' The INSERT reuses the command that ran the BSP queries, together
                            ' with every parameter accumulated during this pass.
                            cmdTSRBONetPER.CommandText = strSQL
                            ' ExecuteScalar runs the INSERT and its return value is ignored. Any
                            ' SQL error leaves the loop and goes to the Catch.
                            cmdTSRBONetPER.ExecuteScalar()
                        End While
                        ' On success the reader and the workbook connection are closed, and True
                        ' tells the caller the whole sheet was loaded.
                        drExcelBONetPER.Close()
                        cnExcelBONetPER.Close()
                        Return True
                    End If
                Catch ex As Exception
                    ' Any failure inside the loop closes the workbook and returns False without a
                    ' message; this covers conversion, SQL and Excel errors. Rows already inserted
                    ' stay in myTrans for the caller to handle.
                    cnExcelBONetPER.Close()

                    Return False
                End Try

            ' Layout 19 is read by column position. A title line carries the agency key, and the
            ' ticket lines below it use that key.
            Case 19
                Dim cnExcelBOAlredor As OleDbConnection = New System.Data.OleDb.OleDbConnection()
                ' Because of HDR=YES, the first sheet row is taken as column names and never
                ' reaches the loop below.
                cnExcelBOAlredor.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                Try
                    cnExcelBOAlredor.Open()
                    If cnExcelBOAlredor Is Nothing Then
                        'Error
                        Return False
                    Else
                        Dim cmdExcelBOAlredor As New OleDbCommand
                        cmdExcelBOAlredor.Connection = cnExcelBOAlredor

                        ' One command serves the agency lookup, both BSP lookups and the insert.
                        ' Each statement clears the parameters before binding its own.
                        Dim cmdTSRBOAlredor As SqlCommand = New SqlCommand
                        cmdTSRBOAlredor.Connection = cnOtr
                        cmdTSRBOAlredor.Transaction = myTrans

                        ' i is increased only for ticket lines, so title, total and blank lines
                        ' leave no gaps in conbo_id.
                        Dim i As Integer = 0
                        Dim totNeto As Decimal

                        'Contabiliza el número de registros procesados.
                        i = 0
                        totNeto = 0

                        'Almacena el identificador de la agencia
                        Dim intCodAgencia As String = ""

                        Dim drExcelBOAlredor As OleDbDataReader
                        Dim strSQL As String

                        'Recupera los datos del archivo de excel abierto
                        strSQL = "SELECT * "
                        ' SELECT * with Item(n) ordinals: adding or removing a sheet column shifts
                        ' every index used below.
                        strSQL = strSQL & "FROM [BO$] "
                        cmdExcelBOAlredor.CommandText = strSQL
                        drExcelBOAlredor = cmdExcelBOAlredor.ExecuteReader

                        ' Each line is classified by its first cell. Text containing "Reporte
                        ' Consolido" is a title line that sets the agency code. A numeric value
                        ' exactly 10 characters long after trimming is a ticket. Anything else is
                        ' skipped.
                        While drExcelBOAlredor.Read
                            'Obtiene el código de IATA
                            If drExcelBOAlredor.Item(0).ToString.Contains("Reporte Consolido") Then
                                ' IndexOf is zero-based and Mid is one-based, so Mid(text, intPos
                                ' - 3, 3) takes the three characters ending two places before the
                                ' dash. In "Reporte Consolido 123 - Lima" the dash is at index 22,
                                ' and Mid from 19 yields "123". A title without a dash gives a
                                ' start below 1, which Mid rejects, so control goes to the Catch.
                                Dim intPos As Integer = drExcelBOAlredor.Item(0).ToString.IndexOf("-")
                                strSQL = "SELECT "
                                strSQL = strSQL & "codbsp_codigo "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_codigo_bsp "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "codbsp_clave_la = @codbsp_clave_la"
                                cmdTSRBOAlredor.CommandText = strSQL
                                cmdTSRBOAlredor.Parameters.Clear()
                                cmdTSRBOAlredor.Parameters.AddWithValue("@codbsp_clave_la", Trim(Mid(drExcelBOAlredor.Item(0).ToString, intPos - 3, 3)))
                                ' The agency code persists across iterations and applies to every
                                ' ticket line until the next title line. Ticket lines that appear
                                ' before any title line get an empty code.
                                intCodAgencia = cmdTSRBOAlredor.ExecuteScalar
                                'El código del conjunto de datos del BO a insertar inician con un número
                            ElseIf IsNumeric(drExcelBOAlredor.Item(0)) And Len(drExcelBOAlredor.Item(0).ToString.Trim) = 10 Then

                                'Lleva la cuenta de registros
                                i = i + 1

                                ' The BSP is queried twice for this ticket, once for the
                                ' domestic/international flag and once for the emission date. Both
                                ' queries filter by reconciliation and by the ten-character
                                ' ticket.
                                Dim strIdDomIntExist As String
                                Dim dtFecEmisionExist As Date

                                'Busca si el boleto existe en el BSP para poder actualizar la información de existir. De lo contrario, se insertan los datos para el Anexo-Ticket
                                strSQL = "SELECT "
                                strSQL = strSQL & "conbsp_domint "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_conciliacion_bsp "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                strSQL = strSQL & "conbsp_boleto = @conbsp_boleto "
                                cmdTSRBOAlredor.CommandText = strSQL
                                cmdTSRBOAlredor.Parameters.Clear()
                                ' The first ten characters of the trimmed cell are the whole
                                ' value, because the row test already required exactly ten.
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbsp_boleto", Mid(drExcelBOAlredor.Item(0).ToString.Trim, 1, 10))
                                ' Appending "" turns a missing BSP row (Nothing) into an empty
                                ' string, which is then stored as conbo_domint.
                                strIdDomIntExist = cmdTSRBOAlredor.ExecuteScalar & ""

                                ' The date lookup uses the same filter as the flag lookup and runs
                                ' after clearing the parameters again.
                                strSQL = "SELECT "
                                strSQL = strSQL & "conbsp_fecha_emision "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "tsr_conciliacion_bsp "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                strSQL = strSQL & "conbsp_boleto = @conbsp_boleto "
                                cmdTSRBOAlredor.CommandText = strSQL
                                cmdTSRBOAlredor.Parameters.Clear()
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbsp_boleto", Mid(drExcelBOAlredor.Item(0).ToString.Trim, 1, 10))
                                ' A ticket absent from the BSP makes ExecuteScalar return Nothing,
                                ' which converts to the zero date. The check below replaces that
                                ' with dtFecFin.
                                dtFecEmisionExist = CDate(CDate(cmdTSRBOAlredor.ExecuteScalar) & "")
                                ' When this fires, the stored emission date is dtFecFin rather
                                ' than a date from the sheet or the BSP.
                                If dtFecEmisionExist = Date.MinValue Or IsDBNull(dtFecEmisionExist) Then
                                    dtFecEmisionExist = dtFecFin
                                End If

                                'Inserta los datos recuperados del BO
                                strSQL = "INSERT INTO tsr_conciliacion_backoffice("
                                ' The column order differs from layout 17: credito comes before
                                ' impuestos, and three "otro" columns are added. The VALUES below
                                ' follow this order.
                                strSQL = strSQL & "concil_id, "
                                strSQL = strSQL & "conbo_id, "
                                strSQL = strSQL & "conbo_codigo, "
                                strSQL = strSQL & "conbo_boleto, "
                                strSQL = strSQL & "conbo_fecha_emision, "
                                strSQL = strSQL & "conbo_contado, "
                                strSQL = strSQL & "conbo_credito, "
                                strSQL = strSQL & "conbo_impuestos, "
                                strSQL = strSQL & "conbo_pct_comision, "
                                strSQL = strSQL & "conbo_comision, "
                                strSQL = strSQL & "conbo_iva_comision, "
                                strSQL = strSQL & "conbo_otro_uno, "
                                strSQL = strSQL & "conbo_otro_dos, "
                                strSQL = strSQL & "conbo_otro_tres, "
                                strSQL = strSQL & "conbo_neto, "
                                strSQL = strSQL & "conbo_tarjeta, "
                                strSQL = strSQL & "conbo_estatus, "
                                strSQL = strSQL & "conbo_seriefac, "
                                strSQL = strSQL & "conbo_numfac, "
                                strSQL = strSQL & "conbo_domint, "
                                strSQL = strSQL & "conbo_observaciones, "
                                strSQL = strSQL & "conbo_boleto_iwpro, "
                                strSQL = strSQL & "conbo_ruta) "
                                strSQL = strSQL & "VALUES("
                                strSQL = strSQL & dblIdConcil & ", "
                                strSQL = strSQL & i & ", "
                                strSQL = strSQL & "@conbo_codigo, "
                                strSQL = strSQL & "@conbo_boleto, "
                                ' The date is either the BSP date or dtFecFin; it is never read
                                ' from the sheet.
                                strSQL = strSQL & "'" & Format(dtFecEmisionExist, "yyyyMMdd") & "', "
                                ' Commas are stripped before Val because Val stops at the first
                                ' character it cannot read: Val("1,234.50") is 1, while
                                ' Val("1234.50") is 1234.5. The quoted result is left for SQL
                                ' Server to convert to the column type.
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(5).ToString.Replace(",", "")) & "', "
                                ' Credit comes from column 14 and is cleaned the same way.
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(14).ToString.Replace(",", "")) & "', "
                                ' Taxes add columns 6, 9, 11, 15, 16 and 18. A blank cell counts
                                ' as 0 through Val("").
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(6).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(9).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(11).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(15).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(16).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(18).ToString.Replace(",", "")) & "', "
                                ' The commission percentage is taken from column 21 without
                                ' removing commas.
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(21).ToString) & "', " 'Porcentaje por comisión
                                'Donde exista qué cobrar hay negativo
                                Dim totNetoIWPRo As Decimal = 0
                                ' The net depends on which payment column holds a value. For a
                                ' cash sale it is cash plus columns 6, 9 and 11, minus commission
                                ' (column 20), extra (column 22) and 19% of both. For example,
                                ' cash 1000 with taxes 100 + 20 + 30, commission 50 and extra 10
                                ' gives 1150 − (60 + 11.4) = 1078.6.
                                If Val(drExcelBOAlredor.Item(5)) > 0 Then 'Contado
                                    totNetoIWPRo = Val(drExcelBOAlredor.Item(5).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(6).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(9).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(11).ToString.Replace(",", "")) - (Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(22).ToString.Replace(",", "")) + (Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(22).ToString.Replace(",", ""))) * 0.19)
                                ElseIf Val(drExcelBOAlredor.Item(14)) > 0 And Val(drExcelBOAlredor.Item(5)) = 0 Then
                                    ' For a credit-only sale, only the commission charge is
                                    ' recorded, negated. With commission 50 and extra 10 the net
                                    ' is (60 + 11.4) × −1 = −71.4.
                                    totNetoIWPRo = (Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(22).ToString.Replace(",", "")) + (Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(22).ToString.Replace(",", ""))) * 0.19) * -1
                                ElseIf Val(drExcelBOAlredor.Item(14)) = 0 And Val(drExcelBOAlredor.Item(5)) = 0 Then
                                    ' With neither cash nor credit, the net is the six-column tax
                                    ' sum, the same figure stored as impuestos. A row matching
                                    ' none of the three cases, such as negative cash, keeps a net
                                    ' of 0.
                                    totNetoIWPRo = Val(drExcelBOAlredor.Item(6).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(9).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(11).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(15).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(16).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(18).ToString.Replace(",", ""))
                                End If
                                ' Commission from column 20 is stored negated, so 50 becomes −50.
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) * -1 & "', " 'Comisión
                                ' IVA is 19% of commission plus extra, negated and rounded half
                                ' away from zero to two places: (50 + 10) × 0.19 gives −11.4.
                                strSQL = strSQL & "'" & Math.Round((Val(drExcelBOAlredor.Item(20).ToString.Replace(",", "")) + Val(drExcelBOAlredor.Item(22).ToString.Replace(",", ""))) * 0.19 * -1, 2, MidpointRounding.AwayFromZero) & "', " 'Iva Comisión
                                ' Column 22 is stored negated as the first "otro" amount.
                                strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(22).ToString.Replace(",", "")) * -1 & "', " 'OTRO 1
                                ' The second and third "otro" amounts are written as plain 0
                                ' literals.
                                strSQL = strSQL & "0, " 'OTRO 2
                                strSQL = strSQL & "0, " 'OTRO 3
                                ' The net computed above is stored here.
                                strSQL = strSQL & "'" & totNetoIWPRo & "', " 'Neto
                                'Tarjeta de TC que se utilizó
                                Dim strTarjetaBO As String
                                ' The card is the 16 characters of column 24 starting at the
                                ' sixth. If that slice is not numeric, the card is stored empty.
                                If IsNumeric(Mid(drExcelBOAlredor.Item(24).ToString, 6, 16)) Then
                                    strTarjetaBO = Trim(Mid(drExcelBOAlredor.Item(24).ToString, 6, 16))
                                Else
                                    strTarjetaBO = "" 'Tarjeta
                                End If
                                strSQL = strSQL & "@conbo_tarjeta, "
                                ' Column 33 containing "Anulado" (a case-sensitive match) marks
                                ' the ticket CANCELADO; everything else is ACTIVO.
                                If drExcelBOAlredor.Item(33).ToString.Contains("Anulado") Then
                                    strSQL = strSQL & "'CANCELADO', "
                                Else
                                    strSQL = strSQL & "'ACTIVO', "
                                End If
                                ' The series is bound below as column 27 concatenated with column
                                ' 28.
                                strSQL = strSQL & "@conbo_seriefac, " 'Serie de Factura
                                ' The invoice number is column 26 passed through Val, which gives
                                ' 0 for text. An empty cell writes a literal 0.
                                If Not IsDBNull(drExcelBOAlredor.Item(26)) Then
                                    strSQL = strSQL & "'" & Val(drExcelBOAlredor.Item(26).ToString) & "', " 'Número de Factura
                                Else
                                    strSQL = strSQL & "0, "
                                End If
                                ' The domestic/international value comes from the BSP lookup and
                                ' is empty when the ticket is not there.
                                strSQL = strSQL & "@conbo_domint, " 'IdDomInt
                                strSQL = strSQL & "'', " 'Observaciones
                                strSQL = strSQL & "'', " 'Boleto IWPRO
                                strSQL = strSQL & "@conbo_ruta)" 'Ruta
                                cmdTSRBOAlredor.CommandText = strSQL
                                ' Clearing drops the lookups' @conbsp_boleto before the six insert
                                ' parameters are bound.
                                cmdTSRBOAlredor.Parameters.Clear()
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_codigo", intCodAgencia & "")
                                ' The stored ticket is the trimmed first cell, which equals the
                                ' value used in both BSP lookups.
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_boleto", Trim(drExcelBOAlredor.Item(0) & ""))
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_tarjeta", strTarjetaBO)
                                ' Concatenating with & "" turns blank cells into empty text, so
                                ' two blank cells give an empty series.
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_seriefac", drExcelBOAlredor.Item(27) & drExcelBOAlredor.Item(28) & "")
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_domint", strIdDomIntExist & "")
                                cmdTSRBOAlredor.Parameters.AddWithValue("@conbo_ruta", Trim(drExcelBOAlredor.Item(31) & ""))
                                ' The result is ignored; an SQL error jumps to the Catch and the
                                ' function returns False.
                                cmdTSRBOAlredor.ExecuteScalar()
                            End If
                        End While
                        ' The reader and the workbook are closed before True is returned.
                        drExcelBOAlredor.Close()
                        cnExcelBOAlredor.Close()
                        Return True
                    End If
                Catch ex As Exception
                    ' Any failure in this layout closes the workbook and returns False silently.
                    ' Examples are a title without a dash, an unconvertible date or an SQL error.
                    cnExcelBOAlredor.Close()
                    Return False
                End Try

            ' Layout 30 spreads each ticket over several lines: a data line with the amounts, then
            ' optional continuation lines with observations or a card. A ticket is complete only
            ' when the next data line or the end of the sheet arrives. Its values are therefore
            ' held in the variables declared here and inserted one step late.
            Case 30
                Dim cnExcelBOAlredor As OleDbConnection = New System.Data.OleDb.OleDbConnection()
                ' strCodBOIataNvo holds the code from the latest group heading, and strCveIataRuta
                ' the code belonging to the pending ticket. They are synced only after an insert,
                ' so a heading read between a ticket and the next data line does not relabel it.
                ' With heading A, ticket 1, heading B, ticket 2: ticket 1 is stored with A and
                ' ticket 2 with B.
                Dim strCodBOIataNvo As String = "" 'Leer código en Excel
                Dim strCveIataRuta As String = ""
                Dim strTexto As String = "" 'Leer datos de Excel
                ' These variables persist across loop iterations and describe the pending ticket.
                ' They are reset after every insert.
                Dim dblBoleto, dblContado, dblImpuestos, dblComis, dblCredito, dblTotImpuestos, dblPctComis, dblIVAComis, dblNeto As Double
                Dim dtFecEmision As Date
                ' blnHoyEs is False until the first heading is seen. That first heading sets both
                ' codes; later headings set only the newest code.
                Dim blnHoyEs As Boolean = False
                Dim strCodBoleto, strRazonSoc, strRuta, strSerieFact As String
                Dim strTarjeta As String = ""
                Dim strObservaciones As String = ""
                Dim strDomInt, strStatus As String
                ' blnEncabezado is set True by a captured data line or a qualifying continuation
                ' line and is not reset in this function. Once True, every data line first inserts
                ' the pending ticket.
                Dim blnDatosActualizados As Boolean
                Dim blnEncabezado As Boolean
                blnDatosActualizados = False
                blnEncabezado = False

                'Conexión a la conciliación que se está realizando (BO)
                cnExcelBOAlredor.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                ' The outer Try covers the whole import. The inner Try blocks around the lookup
                ' and the stored procedure show their own message and return.
                Try
                    cnExcelBOAlredor.Open()   'Conexión Abierta al archivo Excel con la información del BO
                    If cnExcelBOAlredor Is Nothing Then
                        'Error
                        Return False
                    Else
                        Dim cmdExcelBOAlredor As New OleDbCommand
                        cmdExcelBOAlredor.Connection = cnExcelBOAlredor

                        ' One command runs the InsertaBO procedure and the other runs the BSP
                        ' lookups. Both share cnOtr and myTrans, and the lookup reader is closed
                        ' before the procedure executes.
                        Dim cmdTSRBOAlredor As SqlCommand = New SqlCommand 'Comando de Inserción
                        cmdTSRBOAlredor.Connection = cnOtr
                        cmdTSRBOAlredor.Transaction = myTrans

                        Dim comExcelBOSQL As SqlCommand = New SqlCommand 'Comando de búsqueda dato
                        comExcelBOSQL.Connection = cnOtr
                        comExcelBOSQL.Transaction = myTrans

                        ' i counts inserted tickets and is sent as conbo_id, so the first stored
                        ' ticket gets 1.
                        Dim i As Integer = 0

                        'Contabiliza el número de registros procesados.
                        i = 0

                        Dim drExcelBOAlredor As OleDbDataReader
                        Dim drTSRBOAlredor As SqlDataReader
                        Dim strSQL As String

                        'Recupera los datos del archivo de excel Admin. de Documentos
                        strSQL = "SELECT * "
                        ' The column names produced by HDR=YES are ignored here; the loop reads
                        ' every field by position.
                        strSQL = strSQL & "FROM [BO$] "
                        cmdExcelBOAlredor.CommandText = strSQL
                        drExcelBOAlredor = cmdExcelBOAlredor.ExecuteReader

                        ' Each line goes through two separate tests: the heading test, then either
                        ' the data-line test or the continuation test. A heading line with text in
                        ' column 13 can therefore also be treated as a continuation.
                        While drExcelBOAlredor.Read
                            'Conjunto de datos del BO a insertar inician numéricos, siendo los siguientes de encabezado en texto
                            If Not IsDBNull(drExcelBOAlredor.Item(1)) And IsDBNull(drExcelBOAlredor.Item(0)) And IsDBNull(drExcelBOAlredor.Item(2)) Then
                                If blnHoyEs = True Then
                                    strTexto = Left(drExcelBOAlredor.Item(1), 3)
                                    strCodBOIataNvo = strTexto
                                Else
                                    strTexto = Left(drExcelBOAlredor.Item(1), 3)
                                    strCodBOIataNvo = strTexto
                                    strCveIataRuta = strTexto
                                    blnHoyEs = True
                                End If
                            End If

                            ' A data line has columns 0 and 1 filled. Lines whose column 1
                            ' contains "-" or the spaced title "R  u  t  a" are report titles and
                            ' are skipped.
                            If Not IsDBNull(drExcelBOAlredor.Item(0)) And Not IsDBNull(drExcelBOAlredor.Item(1)) Then
                                If InStr(drExcelBOAlredor.Item(1), "-", vbBinaryCompare) = 0 And InStr(drExcelBOAlredor.Item(1), "R  u  t  a", vbBinaryCompare) = 0 Then
                                    'Ingresa a la otra BD (cnOtr)
                                    If blnEncabezado = True Then
                                        ' The pending ticket from earlier lines is completed and
                                        ' inserted first. Only afterwards are this line's values
                                        ' read into the same variables.
                                        i = i + 1
                                        ' Fetches the BSP domestic flag, emission date, status and
                                        ' commission percentage for the pending ticket. Only the
                                        ' first row read is used.
                                        strSQL = "SELECT DISTINCT "
                                        strSQL = strSQL & "conbsp_domint, "
                                        strSQL = strSQL & "conbsp_fecha_emision, "
                                        strSQL = strSQL & "conbsp_estatus,  "
                                        strSQL = strSQL & "conbsp_pct_comision "
                                        strSQL = strSQL & "FROM "
                                        strSQL = strSQL & "tsr_conciliacion_bsp "
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_boleto = @conbsp_boleto"
                                        comExcelBOSQL.CommandText = strSQL
                                        comExcelBOSQL.Parameters.Clear()
                                        comExcelBOSQL.Parameters.AddWithValue("@conbsp_boleto", strCodBoleto & "")
                                        Try
                                            ' The lookup has its own Try so that a failure can
                                            ' report through a message box before returning.
                                            drTSRBOAlredor = comExcelBOSQL.ExecuteReader
                                            ' Found: these four BSP values replace anything
                                            ' captured from the sheet, including the percentage
                                            ' computed from it.
                                            If drTSRBOAlredor.Read Then
                                                dtFecEmision = CDate(drTSRBOAlredor.Item("conbsp_fecha_emision"))
                                                strDomInt = CStr(drTSRBOAlredor.Item("conbsp_domint"))
                                                strStatus = CStr(drTSRBOAlredor.Item("conbsp_estatus"))
                                                dblPctComis = CDbl(drTSRBOAlredor.Item("conbsp_pct_comision"))
                                            Else
                                                ' Not in the BSP: the emission date becomes the
                                                ' current moment, with DOMESTICO, ACTIVO and 0%.
                                                dtFecEmision = Now()
                                                strDomInt = "DOMESTICO"
                                                strStatus = "ACTIVO"
                                                dblPctComis = 0
                                            End If
                                            ' The reader must be closed before the stored
                                            ' procedure runs on the same connection.
                                            drTSRBOAlredor.Close()
                                        Catch ex As Exception
                                            ' A lookup failure closes the workbook and shows the
                                            ' error in the language chosen by intIdioma (1
                                            ' Spanish, 2 English, 3 Portuguese). It then returns
                                            ' False; any other intIdioma value shows no message.
                                            cnExcelBOAlredor.Close()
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
                                        ' InsertaBO receives 26 parameters, each built with an
                                        ' explicit type, precision or size. Declaring
                                        ' StoredProcedure makes SqlClient pass them by name.
                                        cmdTSRBOAlredor.CommandType = CommandType.StoredProcedure
                                        cmdTSRBOAlredor.CommandText = "InsertaBO"
                                        cmdTSRBOAlredor.Parameters.Clear()
                                        'Tabla Conciliación BSP
                                        Dim paramConcilId = New SqlClient.SqlParameter
                                        paramConcilId.ParameterName = "@concil_id"
                                        paramConcilId.Precision = 18
                                        paramConcilId.Scale = 0
                                        paramConcilId.DbType = Data.DbType.Double
                                        paramConcilId.Value = dblIdConcil
                                        Dim paramConbo_id = New SqlClient.SqlParameter
                                        paramConbo_id.ParameterName = "@conbo_id"
                                        paramConbo_id.Precision = 18
                                        paramConbo_id.Scale = 0
                                        paramConbo_id.DbType = Data.DbType.Double
                                        ' i has already been increased for this ticket, so the
                                        ' first ticket is sent as 1.
                                        paramConbo_id.Value = i
                                        Dim paramConbo_codigo = New SqlClient.SqlParameter
                                        paramConbo_codigo.ParameterName = "@conbo_codigo"
                                        paramConbo_codigo.Size = 50
                                        paramConbo_codigo.SqlDbType = SqlDbType.NVarChar
                                        ' The code is the one captured with the pending ticket,
                                        ' not necessarily the newest heading.
                                        paramConbo_codigo.Value = strCveIataRuta
                                        Dim paramConbo_boleto = New SqlClient.SqlParameter
                                        paramConbo_boleto.ParameterName = "@conbo_boleto"
                                        paramConbo_boleto.Precision = 18
                                        paramConbo_boleto.Scale = 0
                                        paramConbo_boleto.DbType = Data.DbType.Double
                                        ' The ticket is sent as a Double. A non-numeric ticket
                                        ' makes CDbl throw outside the inner Try blocks, so the
                                        ' outer Catch reports it.
                                        paramConbo_boleto.Value = CDbl(strCodBoleto)
                                        Dim paramConbo_fecha_emision = New SqlClient.SqlParameter
                                        paramConbo_fecha_emision.ParameterName = "@conbo_fecha_emision"
                                        paramConbo_fecha_emision.SqlDbType = SqlDbType.DateTime
                                        ' The emission date is the BSP date, or the current moment
                                        ' when the ticket is absent.
                                        paramConbo_fecha_emision.Value = dtFecEmision
                                        Dim paramConbo_credito = New SqlClient.SqlParameter
                                        paramConbo_credito.ParameterName = "@conbo_credito"
                                        paramConbo_credito.Precision = 18
                                        paramConbo_credito.Scale = 2
                                        paramConbo_credito.DbType = Data.DbType.Double
                                        If IsNumeric(dblCredito) Then
                                            ' Credit and cash already reflect the payment-type
                                            ' swap made when the line was read.
                                            paramConbo_credito.Value = dblCredito
                                        Else
                                            paramConbo_credito.Value = 0
                                        End If
                                        Dim paramConbo_contado = New SqlClient.SqlParameter
                                        paramConbo_contado.ParameterName = "@conbo_contado"
                                        paramConbo_contado.Precision = 18
                                        paramConbo_contado.Scale = 2
                                        paramConbo_contado.DbType = Data.DbType.Double
                                        If IsNumeric(dblContado) Then
                                            paramConbo_contado.Value = dblContado
                                        Else
                                            paramConbo_contado.Value = 0
                                        End If
                                        Dim paramConbo_impuestos = New SqlClient.SqlParameter
                                        paramConbo_impuestos.ParameterName = "@conbo_impuestos"
                                        paramConbo_impuestos.Precision = 18
                                        paramConbo_impuestos.Scale = 2
                                        paramConbo_impuestos.DbType = Data.DbType.Double
                                        If IsNumeric(dblTotImpuestos) Then
                                            ' Taxes are the column 4/5/6 sum worked out when the
                                            ' line was captured.
                                            paramConbo_impuestos.Value = dblTotImpuestos
                                        Else
                                            paramConbo_impuestos.Value = 0
                                        End If
                                        Dim paramConbo_pct_comision = New SqlClient.SqlParameter
                                        paramConbo_pct_comision.ParameterName = "@conbo_pct_comision"
                                        paramConbo_pct_comision.Precision = 18
                                        paramConbo_pct_comision.Scale = 2
                                        paramConbo_pct_comision.DbType = Data.DbType.Double
                                        If IsNumeric(dblPctComis) Then
                                            ' The percentage is the value from the BSP lookup, or
                                            ' 0.
                                            paramConbo_pct_comision.Value = dblPctComis
                                        Else
                                            paramConbo_pct_comision.Value = 0
                                        End If
                                        Dim paramConbo_comision = New SqlClient.SqlParameter
                                        paramConbo_comision.ParameterName = "@conbo_comision"
                                        paramConbo_comision.Precision = 18
                                        paramConbo_comision.Scale = 2
                                        paramConbo_comision.DbType = Data.DbType.Double
                                        If IsNumeric(dblComis) Then
                                            ' Commission from column 8 is sent negated, so 50
                                            ' becomes −50.
                                            paramConbo_comision.Value = dblComis * -1
                                        Else
                                            paramConbo_comision.Value = 0
                                        End If
                                        Dim paramConbo_iva_comision = New SqlClient.SqlParameter
                                        paramConbo_iva_comision.ParameterName = "@conbo_iva_comision"
                                        paramConbo_iva_comision.Precision = 18
                                        paramConbo_iva_comision.Scale = 2
                                        paramConbo_iva_comision.DbType = Data.DbType.Double
                                        If IsNumeric(dblIVAComis) Then
                                            ' IVA on commission from column 9 is sent negated.
                                            paramConbo_iva_comision.Value = dblIVAComis * -1
                                        Else
                                            paramConbo_iva_comision.Value = 0
                                        End If
                                        Dim paramConbo_otro_uno = New SqlClient.SqlParameter
                                        paramConbo_otro_uno.ParameterName = "@conbo_otro_uno"
                                        paramConbo_otro_uno.Precision = 18
                                        paramConbo_otro_uno.Scale = 2
                                        paramConbo_otro_uno.DbType = Data.DbType.Double
                                        ' The three "otro" amounts are always 0 in this layout.
                                        paramConbo_otro_uno.Value = 0
                                        Dim paramConbo_otro_dos = New SqlClient.SqlParameter
                                        paramConbo_otro_dos.ParameterName = "@conbo_otro_dos"
                                        paramConbo_otro_dos.Precision = 18
                                        paramConbo_otro_dos.Scale = 2
                                        paramConbo_otro_dos.DbType = Data.DbType.Double
                                        paramConbo_otro_dos.Value = 0
                                        Dim paramConbo_otro_tres = New SqlClient.SqlParameter
                                        paramConbo_otro_tres.ParameterName = "@conbo_otro_tres"
                                        paramConbo_otro_tres.Precision = 18
                                        paramConbo_otro_tres.Scale = 2
                                        paramConbo_otro_tres.DbType = Data.DbType.Double
                                        paramConbo_otro_tres.Value = 0
                                        Dim paramConbo_neto = New SqlClient.SqlParameter
                                        paramConbo_neto.ParameterName = "@conbo_neto"
                                        paramConbo_neto.Precision = 18
                                        paramConbo_neto.Scale = 2
                                        paramConbo_neto.DbType = Data.DbType.Double
                                        If IsNumeric(dblNeto) Then
                                            ' The net is the value left by the column 10/12 read,
                                            ' sent as is.
                                            paramConbo_neto.Value = dblNeto
                                        Else
                                            paramConbo_neto.Value = dblNeto
                                        End If
                                        Dim paramConbo_tarjeta = New SqlClient.SqlParameter
                                        paramConbo_tarjeta.ParameterName = "@conbo_tarjeta"
                                        paramConbo_tarjeta.Size = 100
                                        paramConbo_tarjeta.SqlDbType = SqlDbType.NVarChar
                                        ' The card text comes from a "Tarjeta" continuation line
                                        ' and is empty when there was none.
                                        paramConbo_tarjeta.Value = strTarjeta
                                        Dim paramConbo_estatus = New SqlClient.SqlParameter
                                        paramConbo_estatus.ParameterName = "@conbo_estatus"
                                        paramConbo_estatus.Size = 50
                                        paramConbo_estatus.SqlDbType = SqlDbType.NVarChar
                                        ' The status comes only from the BSP lookup or its ACTIVO
                                        ' default, never from the sheet.
                                        paramConbo_estatus.Value = strStatus
                                        Dim paramConbo_domint = New SqlClient.SqlParameter
                                        paramConbo_domint.ParameterName = "@conbo_domint"
                                        paramConbo_domint.Size = 50
                                        paramConbo_domint.SqlDbType = SqlDbType.NVarChar
                                        ' The domestic/international value is trimmed; & "" guards
                                        ' against Nothing.
                                        paramConbo_domint.Value = Trim(strDomInt & "")
                                        Dim paramConbo_serieFac = New SqlClient.SqlParameter
                                        paramConbo_serieFac.ParameterName = "@conbo_seriefac"
                                        paramConbo_serieFac.Size = 50
                                        paramConbo_serieFac.SqlDbType = SqlDbType.NVarChar
                                        ' The series comes from column 15; spaces are stripped
                                        ' only when it was captured by the first-ticket branch.
                                        paramConbo_serieFac.Value = strSerieFact
                                        Dim paramConbo_numfac = New SqlClient.SqlParameter
                                        paramConbo_numfac.ParameterName = "@conbo_numfac"
                                        paramConbo_numfac.Precision = 18
                                        paramConbo_numfac.Scale = 0
                                        paramConbo_numfac.DbType = Data.DbType.Double
                                        ' The invoice number is sent as 0 in this layout.
                                        paramConbo_numfac.Value = 0
                                        Dim paramMarcar = New SqlClient.SqlParameter
                                        paramMarcar.ParameterName = "@conbo_marcar"
                                        paramMarcar.DbType = Data.DbType.Int16
                                        ' marcar, concil_num and concil_cant are fixed values, and
                                        ' the IWPRO ticket is empty.
                                        paramMarcar.Value = 0
                                        Dim paramOBS = New SqlClient.SqlParameter
                                        paramOBS.ParameterName = "@conbo_observaciones"
                                        paramOBS.Size = 255
                                        paramOBS.SqlDbType = SqlDbType.NVarChar
                                        ' Observations are gathered from continuation lines, each
                                        ' piece prefixed with a space.
                                        paramOBS.Value = strObservaciones
                                        Dim paramConcilNum = New SqlClient.SqlParameter
                                        paramConcilNum.ParameterName = "@conbo_concil_num"
                                        paramConcilNum.DbType = Data.DbType.Int16
                                        paramConcilNum.Value = 2
                                        Dim paramConcilCant = New SqlClient.SqlParameter
                                        paramConcilCant.ParameterName = "@conbo_concil_cant"
                                        paramConcilCant.DbType = Data.DbType.Int16
                                        paramConcilCant.Value = 2
                                        Dim paramBoletoIWPro = New SqlClient.SqlParameter
                                        paramBoletoIWPro.ParameterName = "@conbo_boleto_iwpro"
                                        paramBoletoIWPro.Size = 50
                                        paramBoletoIWPro.SqlDbType = SqlDbType.NVarChar
                                        paramBoletoIWPro.Value = ""
                                        Dim paramRuta = New SqlClient.SqlParameter
                                        paramRuta.ParameterName = "@conbo_ruta"
                                        paramRuta.Size = 255
                                        paramRuta.SqlDbType = SqlDbType.NVarChar
                                        paramRuta.Value = strRuta

                                        ' The order of addition does not matter for a stored
                                        ' procedure call, since the parameters are matched by
                                        ' name.
                                        cmdTSRBOAlredor.Parameters.Add(paramConcilId)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_id)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_codigo)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_boleto)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_fecha_emision)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_credito)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_contado)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_impuestos)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_pct_comision)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_comision)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_iva_comision)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_uno)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_dos)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_tres)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_neto)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_tarjeta)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_estatus)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_domint)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_serieFac)
                                        cmdTSRBOAlredor.Parameters.Add(paramConbo_numfac)
                                        cmdTSRBOAlredor.Parameters.Add(paramMarcar)
                                        cmdTSRBOAlredor.Parameters.Add(paramOBS)
                                        cmdTSRBOAlredor.Parameters.Add(paramConcilNum)
                                        cmdTSRBOAlredor.Parameters.Add(paramConcilCant)
                                        cmdTSRBOAlredor.Parameters.Add(paramBoletoIWPro)
                                        cmdTSRBOAlredor.Parameters.Add(paramRuta)
                                        'Tabla Conciliacion BSP

                                        Try
                                            ' An insert failure closes the workbook, reports the
                                            ' error by language and returns False.
                                            cmdTSRBOAlredor.ExecuteScalar()
                                        Catch ex As Exception
                                            cnExcelBOAlredor.Close()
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
                                        ' With the pending ticket stored, the newest heading code
                                        ' becomes the code for the ticket about to be captured.
                                        If strCodBOIataNvo <> strCveIataRuta Then
                                            strCveIataRuta = strCodBOIataNvo
                                        End If
                                        ' Resetting stops values of the stored ticket from leaking
                                        ' into the next one. strStatus and strSerieFact are not
                                        ' reset here, but both are assigned again before the next
                                        ' insert.
                                        strCodBoleto = ""
                                        dblCredito = 0
                                        dblContado = 0
                                        dblTotImpuestos = 0
                                        dblPctComis = 0
                                        dblComis = 0
                                        dblIVAComis = 0
                                        dblNeto = 0
                                        strDomInt = ""
                                        strObservaciones = ""
                                        strTarjeta = ""
                                        strRuta = ""

                                        If Not IsDBNull(drExcelBOAlredor.Item(0)) Then
                                            ' The ticket is up to 11 characters of column 0
                                            ' starting at its fourth character. For example, "AB
                                            ' 1234567890" gives "1234567890".
                                            strCodBoleto = Mid(drExcelBOAlredor.Item(0), 4, 11)
                                        Else
                                            strCodBoleto = ""
                                        End If

                                        If strCodBoleto = "3327417969" Then
                                            blnDatosActualizados = True
                                        End If

                                        If Not IsDBNull(drExcelBOAlredor.Item(1)) Then
                                            strTexto = drExcelBOAlredor.Item(1)
                                            ' Asterisks are removed from the route text before it
                                            ' is stored.
                                            strTexto = Replace(strTexto, "*", "", 1, , vbBinaryCompare)
                                            strRuta = strTexto
                                        Else
                                            strRuta = ""
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(2)) Then
                                            ' Column 2 is read into credit and column 3 into cash
                                            ' before the payment type is decided.
                                            dblCredito = drExcelBOAlredor.Item(2)
                                        Else
                                            dblCredito = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(3)) Then
                                            dblContado = drExcelBOAlredor.Item(3)
                                        Else
                                            dblContado = 0
                                        End If
                                        ' An empty column 13 means a cash sale, so any nonzero
                                        ' amount moves to contado. Credit wins when both columns
                                        ' are nonzero: column 2 = 500 and column 3 = 0 give
                                        ' contado 500, credito 0.
                                        If IsDBNull(drExcelBOAlredor.Item(13)) Then
                                            If dblCredito <> 0 Then
                                                dblContado = dblCredito
                                                dblCredito = 0
                                            ElseIf dblContado <> 0 Then
                                                dblContado = dblContado
                                                dblCredito = 0
                                            Else
                                                dblContado = 0
                                                dblCredito = 0
                                            End If
                                        Else
                                            ' A filled column 13 means credit, so a cash-only
                                            ' amount moves across: column 3 = 200 gives credito
                                            ' 200, contado 0.
                                            If dblCredito <> 0 Then
                                                dblCredito = dblCredito
                                                dblContado = 0
                                            ElseIf dblContado <> 0 Then
                                                dblCredito = dblContado
                                                dblContado = 0
                                            Else
                                                dblCredito = 0
                                                dblContado = 0
                                            End If
                                        End If
                                        ' Column 4 is read into dblComis only to be added to
                                        ' taxes; dblComis is then reloaded from column 8. That
                                        ' order must be kept.
                                        If Not IsDBNull(drExcelBOAlredor.Item(4)) Then
                                            dblComis = drExcelBOAlredor.Item(4)
                                        Else
                                            dblComis = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(5)) Then
                                            dblImpuestos = drExcelBOAlredor.Item(5)
                                        Else
                                            dblImpuestos = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(6)) Then
                                            dblBoleto = drExcelBOAlredor.Item(6)
                                        Else
                                            dblBoleto = 0
                                        End If
                                        ' Taxes are column 6 + column 5 + column 4; for example 5
                                        ' + 30 + 10 = 45.
                                        dblTotImpuestos = dblBoleto + dblImpuestos + dblComis
                                        ' From here on dblComis is the commission from column 8.
                                        If Not IsDBNull(drExcelBOAlredor.Item(8)) Then
                                            dblComis = drExcelBOAlredor.Item(8)
                                        Else
                                            dblComis = 0
                                        End If
                                        ' The percentage uses whichever amount is set, with a zero
                                        ' guard: commission 50 over cash 500 gives 10. The lookup
                                        ' at insert time replaces this value with the BSP
                                        ' percentage or 0.
                                        If IsDBNull(drExcelBOAlredor.Item(13)) Then
                                            If dblContado <> 0 Then
                                                dblPctComis = (dblComis * 100) / dblContado
                                            Else
                                                dblPctComis = 0
                                            End If
                                        Else
                                            If dblCredito <> 0 Then
                                                dblPctComis = (dblComis * 100) / dblCredito
                                            Else
                                                dblPctComis = 0
                                            End If
                                        End If
                                        ' IVA on commission is read from column 9, with 0 for a
                                        ' blank cell.
                                        If Not IsDBNull(drExcelBOAlredor.Item(9)) Then
                                            dblIVAComis = drExcelBOAlredor.Item(9)
                                        Else
                                            dblIVAComis = 0
                                        End If
                                        ' Column 10 is read first, then column 12 replaces it. A
                                        ' blank column 12 leaves the net at 0 whatever column 10
                                        ' held.
                                        If Not IsDBNull(drExcelBOAlredor.Item(10)) Then
                                            dblNeto = drExcelBOAlredor.Item(10)
                                        Else
                                            dblNeto = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(12)) Then
                                            dblNeto = drExcelBOAlredor.Item(12)
                                        Else
                                            dblNeto = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(14)) Then
                                            strRazonSoc = drExcelBOAlredor.Item(14)
                                        Else
                                            strRazonSoc = ""
                                        End If
                                        ' The series is kept exactly as read in this branch.
                                        If Not IsDBNull(drExcelBOAlredor.Item(15)) Then
                                            strSerieFact = drExcelBOAlredor.Item(15)
                                        Else
                                            strSerieFact = ""
                                        End If
                                        ' Marks the ticket as pending, so the next data line or
                                        ' the end of the sheet inserts it.
                                        blnEncabezado = True
                                    Else
                                        ' This branch captures the first data line only; no insert
                                        ' happens because nothing is pending yet.
                                        If Not IsDBNull(drExcelBOAlredor.Item(0)) Then
                                            strTexto = Mid(drExcelBOAlredor.Item(0), 4, 11)
                                            strCodBoleto = strTexto
                                        Else
                                            strCodBoleto = ""
                                        End If
                                        If strTexto = "1808807108" Then
                                            blnDatosActualizados = True
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(1)) Then
                                            strTexto = drExcelBOAlredor.Item(1)
                                            strTexto = Replace(strTexto, "*", "", 1, , vbBinaryCompare)
                                            strRuta = strTexto
                                        Else
                                            strRuta = ""
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(2)) Then
                                            dblCredito = drExcelBOAlredor.Item(2)
                                        Else
                                            dblCredito = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(3)) Then
                                            dblContado = drExcelBOAlredor.Item(3)
                                        Else
                                            dblContado = 0
                                        End If
                                        ' The same payment-type decision on column 13 as in the
                                        ' branch above.
                                        If IsDBNull(drExcelBOAlredor.Item(13)) Then
                                            If dblCredito <> 0 Then
                                                dblContado = dblCredito
                                                dblCredito = 0
                                            ElseIf dblContado <> 0 Then
                                                dblContado = dblContado
                                                dblCredito = 0
                                            Else
                                                dblContado = 0
                                                dblCredito = 0
                                            End If
                                        Else
                                            If dblCredito <> 0 Then
                                                dblCredito = dblCredito
                                                dblContado = 0
                                            ElseIf dblContado <> 0 Then
                                                dblCredito = dblContado
                                                dblContado = 0
                                            Else
                                                dblCredito = 0
                                                dblContado = 0
                                            End If
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(4)) Then
                                            dblComis = drExcelBOAlredor.Item(4)
                                        Else
                                            dblComis = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(5)) Then
                                            dblImpuestos = drExcelBOAlredor.Item(5)
                                        Else
                                            dblImpuestos = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(6)) Then
                                            dblBoleto = drExcelBOAlredor.Item(6)
                                        Else
                                            dblBoleto = 0
                                        End If
                                        ' Taxes are summed before dblComis is overwritten by
                                        ' column 8, exactly as above.
                                        dblTotImpuestos = dblBoleto + dblImpuestos + dblComis
                                        If Not IsDBNull(drExcelBOAlredor.Item(8)) Then
                                            dblComis = drExcelBOAlredor.Item(8)
                                        Else
                                            dblComis = 0
                                        End If
                                        If IsDBNull(drExcelBOAlredor.Item(13)) Then
                                            If dblContado <> 0 Then
                                                dblPctComis = (dblComis * 100) / dblContado
                                            Else
                                                dblPctComis = 0
                                            End If
                                        Else
                                            If dblCredito <> 0 Then
                                                dblPctComis = (dblComis * 100) / dblCredito
                                            Else
                                                dblPctComis = 0
                                            End If
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(9)) Then
                                            dblIVAComis = drExcelBOAlredor.Item(9)
                                        Else
                                            dblIVAComis = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(10)) Then
                                            dblNeto = drExcelBOAlredor.Item(10)
                                        Else
                                            dblNeto = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(12)) Then
                                            dblNeto = drExcelBOAlredor.Item(12)
                                        Else
                                            dblNeto = 0
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(14)) Then
                                            strRazonSoc = drExcelBOAlredor.Item(14)
                                        Else
                                            strRazonSoc = ""
                                        End If
                                        If Not IsDBNull(drExcelBOAlredor.Item(15)) Then
                                            ' Spaces are removed from the series in this branch.
                                            strSerieFact = Replace(drExcelBOAlredor.Item(15), " ", "", 1, , vbBinaryCompare)
                                        Else
                                            strSerieFact = ""
                                        End If
                                        blnEncabezado = True
                                    End If
                                End If
                            ElseIf Not IsDBNull(drExcelBOAlredor.Item(13)) Then
                                If Not IsDBNull(drExcelBOAlredor.Item(1)) Then
                                    If InStr(drExcelBOAlredor.Item(1), "CANJEA", vbBinaryCompare) > 0 Then
                                        strObservaciones = strObservaciones & " " & drExcelBOAlredor.Item(13)
                                        blnEncabezado = True
                                    End If
                                ElseIf InStr(drExcelBOAlredor.Item(13), "Conect", vbBinaryCompare) > 0 Then
                                    ' With column 1 empty, column 13 text containing "Conect" is
                                    ' appended to the observations. Two such lines "X" and "Y"
                                    ' give " X Y".
                                    strObservaciones = strObservaciones & " " & drExcelBOAlredor.Item(13)
                                    blnEncabezado = True
                                ElseIf InStr(drExcelBOAlredor.Item(13), "Tarjeta", vbBinaryCompare) > 0 Then
                                    ' "Tarjeta" has seven characters, so Mid from the eighth keeps
                                    ' what follows: "Tarjeta VI1234" gives " VI1234". Only the
                                    ' last card line before the next data line is kept.
                                    strTarjeta = Mid(drExcelBOAlredor.Item(13), 8)
                                    blnEncabezado = True
                                End If
                            End If
                        End While

                        ' After the last line, the pending ticket has no following data line, so
                        ' it is inserted here. The ticket must be non-empty and numeric, which
                        ' also skips this step when the sheet had no data lines and strCodBoleto
                        ' is still Nothing.
                        If Len(strCodBoleto) > 0 And IsNumeric(strCodBoleto) Then
                            i = i + 1

                            strSQL = "SELECT DISTINCT "
                            strSQL = strSQL & "conbsp_domint, "
                            strSQL = strSQL & "conbsp_fecha_emision, "
                            strSQL = strSQL & "conbsp_estatus, "
                            strSQL = strSQL & "conbsp_pct_comision "
                            strSQL = strSQL & "FROM "
                            strSQL = strSQL & "tsr_conciliacion_bsp "
                            strSQL = strSQL & "WHERE "
                            strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                            strSQL = strSQL & "conbsp_boleto = @conbsp_boleto"
                            comExcelBOSQL.CommandText = strSQL
                            comExcelBOSQL.Parameters.Clear()
                            comExcelBOSQL.Parameters.AddWithValue("@conbsp_boleto", strCodBoleto & "")
                            Try
                                ' The same BSP lookup as inside the loop, for the final ticket.
                                drTSRBOAlredor = comExcelBOSQL.ExecuteReader
                                If drTSRBOAlredor.Read Then
                                    dtFecEmision = CDate(drTSRBOAlredor.Item("conbsp_fecha_emision"))
                                    strDomInt = CStr(drTSRBOAlredor.Item("conbsp_domint"))
                                    strStatus = CStr(drTSRBOAlredor.Item("conbsp_estatus"))
                                    dblPctComis = CDbl(drTSRBOAlredor.Item("conbsp_pct_comision"))
                                Else
                                    dtFecEmision = Now()
                                    strDomInt = "DOMESTICO"
                                    strStatus = "ACTIVO"
                                    dblPctComis = 0
                                End If
                                drTSRBOAlredor.Close()
                            Catch ex As Exception
                                cnExcelBOAlredor.Close()
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                ' Exit Function without setting a value returns the Boolean
                                ' default, False.
                                Exit Function
                            End Try

                            ' The same InsertaBO call as in the loop, fed with the final pending
                            ' values.
                            cmdTSRBOAlredor.CommandType = CommandType.StoredProcedure
                            cmdTSRBOAlredor.CommandText = "InsertaBO"
                            cmdTSRBOAlredor.Parameters.Clear()
                            'Tabla Conciliación BSP
                            Dim paramConcilId = New SqlClient.SqlParameter
                            paramConcilId.ParameterName = "@concil_id"
                            paramConcilId.Precision = 18
                            paramConcilId.Scale = 0
                            paramConcilId.DbType = Data.DbType.Double
                            paramConcilId.Value = dblIdConcil
                            Dim paramConbo_id = New SqlClient.SqlParameter
                            paramConbo_id.ParameterName = "@conbo_id"
                            paramConbo_id.Precision = 18
                            paramConbo_id.Scale = 0
                            paramConbo_id.DbType = Data.DbType.Double
                            ' conbo_id continues the count from the loop.
                            paramConbo_id.Value = i
                            Dim paramConbo_codigo = New SqlClient.SqlParameter
                            paramConbo_codigo.ParameterName = "@conbo_codigo"
                            paramConbo_codigo.Size = 50
                            paramConbo_codigo.SqlDbType = SqlDbType.NVarChar
                            ' The code captured with this final ticket.
                            paramConbo_codigo.Value = strCveIataRuta
                            Dim paramConbo_boleto = New SqlClient.SqlParameter
                            paramConbo_boleto.ParameterName = "@conbo_boleto"
                            paramConbo_boleto.Precision = 18
                            paramConbo_boleto.Scale = 0
                            paramConbo_boleto.DbType = Data.DbType.Double
                            ' A non-numeric final ticket cannot reach this point because of the
                            ' IsNumeric check above.
                            paramConbo_boleto.Value = CDbl(strCodBoleto)
                            Dim paramConbo_fecha_emision = New SqlClient.SqlParameter
                            paramConbo_fecha_emision.ParameterName = "@conbo_fecha_emision"
                            paramConbo_fecha_emision.SqlDbType = SqlDbType.DateTime
                            paramConbo_fecha_emision.Value = dtFecEmision
                            Dim paramConbo_credito = New SqlClient.SqlParameter
                            paramConbo_credito.ParameterName = "@conbo_credito"
                            paramConbo_credito.Precision = 18
                            paramConbo_credito.Scale = 2
                            paramConbo_credito.DbType = Data.DbType.Double
                            If IsNumeric(dblCredito) Then
                                paramConbo_credito.Value = dblCredito
                            Else
                                paramConbo_credito.Value = 0
                            End If
                            Dim paramConbo_contado = New SqlClient.SqlParameter
                            paramConbo_contado.ParameterName = "@conbo_contado"
                            paramConbo_contado.Precision = 18
                            paramConbo_contado.Scale = 2
                            paramConbo_contado.DbType = Data.DbType.Double
                            If IsNumeric(dblContado) Then
                                paramConbo_contado.Value = dblContado
                            Else
                                paramConbo_contado.Value = 0
                            End If
                            Dim paramConbo_impuestos = New SqlClient.SqlParameter
                            paramConbo_impuestos.ParameterName = "@conbo_impuestos"
                            paramConbo_impuestos.Precision = 18
                            paramConbo_impuestos.Scale = 2
                            paramConbo_impuestos.DbType = Data.DbType.Double
                            If IsNumeric(dblTotImpuestos) Then
                                paramConbo_impuestos.Value = dblTotImpuestos
                            Else
                                paramConbo_impuestos.Value = 0
                            End If
                            Dim paramConbo_pct_comision = New SqlClient.SqlParameter
                            paramConbo_pct_comision.ParameterName = "@conbo_pct_comision"
                            paramConbo_pct_comision.Precision = 18
                            paramConbo_pct_comision.Scale = 2
                            paramConbo_pct_comision.DbType = Data.DbType.Double
                            If IsNumeric(dblPctComis) Then
                                paramConbo_pct_comision.Value = dblPctComis
                            Else
                                paramConbo_pct_comision.Value = 0
                            End If
                            Dim paramConbo_comision = New SqlClient.SqlParameter
                            paramConbo_comision.ParameterName = "@conbo_comision"
                            paramConbo_comision.Precision = 18
                            paramConbo_comision.Scale = 2
                            paramConbo_comision.DbType = Data.DbType.Double
                            If IsNumeric(dblComis) Then
                                paramConbo_comision.Value = dblComis * -1
                            Else
                                paramConbo_comision.Value = 0
                            End If
                            Dim paramConbo_iva_comision = New SqlClient.SqlParameter
                            paramConbo_iva_comision.ParameterName = "@conbo_iva_comision"
                            paramConbo_iva_comision.Precision = 18
                            paramConbo_iva_comision.Scale = 2
                            paramConbo_iva_comision.DbType = Data.DbType.Double
                            If IsNumeric(dblIVAComis) Then
                                paramConbo_iva_comision.Value = dblIVAComis * -1
                            Else
                                paramConbo_iva_comision.Value = 0
                            End If
                            Dim paramConbo_otro_uno = New SqlClient.SqlParameter
                            paramConbo_otro_uno.ParameterName = "@conbo_otro_uno"
                            paramConbo_otro_uno.Precision = 18
                            paramConbo_otro_uno.Scale = 2
                            paramConbo_otro_uno.DbType = Data.DbType.Double
                            paramConbo_otro_uno.Value = 0
                            Dim paramConbo_otro_dos = New SqlClient.SqlParameter
                            paramConbo_otro_dos.ParameterName = "@conbo_otro_dos"
                            paramConbo_otro_dos.Precision = 18
                            paramConbo_otro_dos.Scale = 2
                            paramConbo_otro_dos.DbType = Data.DbType.Double
                            paramConbo_otro_dos.Value = 0
                            Dim paramConbo_otro_tres = New SqlClient.SqlParameter
                            paramConbo_otro_tres.ParameterName = "@conbo_otro_tres"
                            paramConbo_otro_tres.Precision = 18
                            paramConbo_otro_tres.Scale = 2
                            paramConbo_otro_tres.DbType = Data.DbType.Double
                            paramConbo_otro_tres.Value = 0
                            Dim paramConbo_neto = New SqlClient.SqlParameter
                            paramConbo_neto.ParameterName = "@conbo_neto"
                            paramConbo_neto.Precision = 18
                            paramConbo_neto.Scale = 2
                            paramConbo_neto.DbType = Data.DbType.Double
                            If IsNumeric(dblNeto) Then
                                paramConbo_neto.Value = dblNeto
                            Else
                                paramConbo_neto.Value = dblNeto
                            End If
                            Dim paramConbo_tarjeta = New SqlClient.SqlParameter
                            paramConbo_tarjeta.ParameterName = "@conbo_tarjeta"
                            paramConbo_tarjeta.Size = 100
                            paramConbo_tarjeta.SqlDbType = SqlDbType.NVarChar
                            paramConbo_tarjeta.Value = strTarjeta
                            Dim paramConbo_estatus = New SqlClient.SqlParameter
                            paramConbo_estatus.ParameterName = "@conbo_estatus"
                            paramConbo_estatus.Size = 50
                            paramConbo_estatus.SqlDbType = SqlDbType.NVarChar
                            paramConbo_estatus.Value = strStatus
                            Dim paramConbo_domint = New SqlClient.SqlParameter
                            paramConbo_domint.ParameterName = "@conbo_domint"
                            paramConbo_domint.Size = 50
                            paramConbo_domint.SqlDbType = SqlDbType.NVarChar
                            paramConbo_domint.Value = Trim(strDomInt & "")
                            Dim paramConbo_serieFac = New SqlClient.SqlParameter
                            paramConbo_serieFac.ParameterName = "@conbo_seriefac"
                            paramConbo_serieFac.Size = 50
                            paramConbo_serieFac.SqlDbType = SqlDbType.NVarChar
                            paramConbo_serieFac.Value = strSerieFact
                            Dim paramConbo_numfac = New SqlClient.SqlParameter
                            paramConbo_numfac.ParameterName = "@conbo_numfac"
                            paramConbo_numfac.Precision = 18
                            paramConbo_numfac.Scale = 0
                            paramConbo_numfac.DbType = Data.DbType.Double
                            paramConbo_numfac.Value = 0
                            Dim paramMarcar = New SqlClient.SqlParameter
                            paramMarcar.ParameterName = "@conbo_marcar"
                            paramMarcar.DbType = Data.DbType.Int16
                            paramMarcar.Value = 0
                            Dim paramOBS = New SqlClient.SqlParameter
                            paramOBS.ParameterName = "@conbo_observaciones"
                            paramOBS.Size = 255
                            paramOBS.SqlDbType = SqlDbType.NVarChar
                            paramOBS.Value = strObservaciones
                            Dim paramConcilNum = New SqlClient.SqlParameter
                            paramConcilNum.ParameterName = "@conbo_concil_num"
                            paramConcilNum.DbType = Data.DbType.Int16
                            paramConcilNum.Value = 2
                            Dim paramConcilCant = New SqlClient.SqlParameter
                            paramConcilCant.ParameterName = "@conbo_concil_cant"
                            paramConcilCant.DbType = Data.DbType.Int16
                            paramConcilCant.Value = 2
                            Dim paramBoletoIWPro = New SqlClient.SqlParameter
                            paramBoletoIWPro.ParameterName = "@conbo_boleto_iwpro"
                            paramBoletoIWPro.Size = 50
                            paramBoletoIWPro.SqlDbType = SqlDbType.NVarChar
                            paramBoletoIWPro.Value = ""
                            Dim paramRuta = New SqlClient.SqlParameter
                            paramRuta.ParameterName = "@conbo_ruta"
                            paramRuta.Size = 255
                            paramRuta.SqlDbType = SqlDbType.NVarChar
                            paramRuta.Value = strRuta

                            cmdTSRBOAlredor.Parameters.Add(paramConcilId)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_id)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_codigo)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_boleto)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_fecha_emision)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_credito)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_contado)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_impuestos)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_pct_comision)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_comision)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_iva_comision)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_uno)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_dos)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_otro_tres)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_neto)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_tarjeta)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_estatus)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_domint)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_serieFac)
                            cmdTSRBOAlredor.Parameters.Add(paramConbo_numfac)
                            cmdTSRBOAlredor.Parameters.Add(paramMarcar)
                            cmdTSRBOAlredor.Parameters.Add(paramOBS)
                            cmdTSRBOAlredor.Parameters.Add(paramConcilNum)
                            cmdTSRBOAlredor.Parameters.Add(paramConcilCant)
                            cmdTSRBOAlredor.Parameters.Add(paramBoletoIWPro)
                            cmdTSRBOAlredor.Parameters.Add(paramRuta)
                            'Tabla Conciliación BSP

                            Try
                                ' A failure here also returns False through Exit Function after
                                ' the message.
                                cmdTSRBOAlredor.ExecuteScalar()
                            Catch ex As Exception
                                cnExcelBOAlredor.Close()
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
                            If strCodBOIataNvo <> strCveIataRuta Then
                                strCveIataRuta = strCodBOIataNvo
                            End If
                            strCodBoleto = ""
                            dblCredito = 0
                            dblContado = 0
                            dblTotImpuestos = 0
                            dblPctComis = 0
                            dblComis = 0
                            dblIVAComis = 0
                            dblNeto = 0
                            strDomInt = ""
                            strObservaciones = ""
                            strTarjeta = ""
                            strRuta = ""
                        End If

                        ' Closes the workbook and reports success. Rows were written during the
                        ' loop and in the final step, all under myTrans.
                        cnExcelBOAlredor.Close()
                        Return True
                    End If
                Catch ex As Exception
                    ' Covers errors outside the inner blocks, such as a cell that cannot be
                    ' converted to Double or a non-numeric pending ticket. It closes the workbook,
                    ' shows a message by language and returns False.
                    cnExcelBOAlredor.Close()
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
            Case Else
                ' An unknown layout number inserts nothing and returns False.
                Return False
        End Select
    End Function
End Module

' Loads the rows of the "Formato BSP" sheet of an Excel workbook into tsr_conciliacion_backoffice
' under one reconciliation id. For each qualifying row it looks up three switches for the row's
' three-character code in tsr_codigo_bsp. It also looks up the issue date and stored otro amounts
' for the ticket in tsr_conciliacion_bsp, derives the amounts and inserts one row. All SQL work
' shares one connection and one transaction from DbConn, and three commands are reused row after
' row. An exception once the workbook is being read rolls back every insert and returns False; the
' commit happens only after the last sheet row. A date taken from the sheet itself serves as the
' issue date for tickets not found in tsr_conciliacion_bsp.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Globalization

Partial Module modTalviVo

#Region "Declaraciones Globales"

#End Region

#Region "Normalización de Información"

    ''' <summary>
    ''' Returns True only when intBO is 7, every qualifying row is inserted and the transaction
    ''' commits. dblIdConcil fills concil_id of each inserted row, and bInternacional picks the
    ''' conbo_domint text.
    ''' </summary>
    Function InfoBONetCOL2(ByVal strArchBO As String, ByVal strIata As String, _
                         ByVal dtFecIni As Date, ByVal dtFecFin As Date, _
                         ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, _
                         ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, _
                         ByVal intBO As Integer, ByVal bInternacional As Boolean) As Boolean


        ' An intBO other than 7 matches no case, so the function reaches its end without a Return
        ' and yields False, the Boolean default, and the database is not touched.
        Select Case intBO

            Case 7

                ' DbConn must hand back an open connection, since BeginTransaction is called on it
                ' right away. Every lookup and insert below is bound to this transaction, so a
                ' file is stored completely or not at all.
                Dim DBConnConcilia As SqlConnection = DbConn()
                Dim TransDBConnConcilia As SqlTransaction = DBConnConcilia.BeginTransaction()

                '## Crear y abrir la conexión
                '-----------------------------------------------
                Dim ConnA As New OleDbConnection
                ' Jet reads the .xls file as a database. HDR=YES treats the first sheet row as
                ' column names, so it never comes back as data, and IMEX=1 returns mixed-type
                ' columns as text. Cells are later read by position 0 to 11, so the column order
                ' in the sheet matters, not the header text.
                ConnA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" _
                                    & "Data Source=" & strArchBO _
                                    & ";Extended Properties=""Excel 8.0;" _
                                    & "HDR=YES;IMEX=1"""
                Try
                    ConnA.Open()
                    If ConnA Is Nothing = False Then

                        '## Declaraciones locales
                        '-----------------------------------------------
                        '## Cadena de consulta
                        Dim CmboleBO As String
                        Dim CmbBoleBO As String
                        Dim CmbRutaBO As String
                        ' The date text is in day/month/year layout and is rewritten once to
                        ' month/day/year. It is then used as the issue date of any ticket not
                        ' found in tsr_conciliacion_bsp.
                        Dim CmbFechaEmisionBO As String
                        Dim CmbFechaEmisionBO_aux As String
                        Dim CmbFechaEmisionBO_aux3 As String
                        Dim CmbFechaEmisionBO_aux4 As String
                        Dim dtFechaEmisionBO As Date
                        '******************************
                        '## Declaraciones locales
                        '-----------------------------------------------
                        '******************************
                        Dim CmdA As New OleDbCommand
                        CmdA.Connection = ConnA
                        Dim Cmd As New SqlCommand
                        Cmd.Connection = DBConnConcilia
                        Cmd.Transaction = TransDBConnConcilia

                        '## Campos datos
                        Dim intRegistros As Integer = 0
                        Dim dblImpuestos As Double = 0.0
                        Dim dblCredito As Double = 0.0
                        Dim dblContado As Double = 0.0
                        Dim dblOtroDos_aux As Double = 0.0
                        Dim dblPctComision As Double = 0.0
                        Dim dblIvaComision As Double = 0.0
                        Dim dblOtroUno_aux As Double = 0.0
                        Dim dblNeto As Double = 0.0
                        Dim dblComision As Double = 0.0
                        Dim dblOtroUno As Double = 0.0
                        Dim dblOtroDos As Double = 0.0
                        Dim dblOtroTres As Double = 0.0
                        '******************************
                        Dim dblOtroUnoU As Double = 0.0
                        Dim dblOtroDosU As Double = 0.0
                        Dim dblOtroTresU As Double = 0.0

                        '## Banderas
                        Dim bLecturaRegistro As Boolean = False
                        Dim bBLConjuntoInternacional As Boolean = False
                        Dim bImpuestosConjunto As Boolean = False
                        ' These switches come from tsr_codigo_bsp. They are reset to 0 on each row
                        ' and set with 1, which Visual Basic converts to True, so the later "=
                        ' True" tests hold only when the column was 1.
                        Dim bBanderaRTEIVA As Boolean = 0
                        Dim bBanderaRTE As Boolean = 0
                        '******************************
                        Dim bOTRO4U As Boolean = False
                        Dim bOTRO4 As Boolean = False
                        Dim bOTRO4_aux As Boolean = False
                        '******************************
                        Dim NacionalInternacionaBO As String


                        '## Generar Consulta SQL de datos a importar
                        '-----------------------------------------------
                        Dim CadenaSql As String
                        ' DISTINCT over all columns collapses sheet rows that match in every cell,
                        ' so such a repeat produces one insert, not two.
                        CadenaSql = "SELECT DISTINCT "
                        CadenaSql = CadenaSql & "* "
                        CadenaSql = CadenaSql & "FROM [Formato BSP$] "

                        '## Ejecutar consulta
                        '-----------------------------------------------
                        CmdA.CommandText = CadenaSql
                        ' This reader stays open over the whole loop on the OleDb connection,
                        ' which is separate from the SQL connection, so the SQL commands can run
                        ' while it is open.
                        Dim DatosBO As OleDbDataReader = CmdA.ExecuteReader

                        ' Three commands share the SQL connection and transaction and are reused
                        ' on every row. Each SqlDataReader they open is closed before the next
                        ' command runs, because a SqlConnection by default allows one open reader
                        ' at a time. This command serves both the issue-date lookup and the final
                        ' insert.
                        Dim SqlCommandEncabezadoBUSCA As New SqlCommand
                        SqlCommandEncabezadoBUSCA.Connection = DBConnConcilia
                        SqlCommandEncabezadoBUSCA.Transaction = TransDBConnConcilia

                        Dim SqlCommandEncabezadoBUSCACODIGO As New SqlCommand
                        SqlCommandEncabezadoBUSCACODIGO.Connection = DBConnConcilia
                        SqlCommandEncabezadoBUSCACODIGO.Transaction = TransDBConnConcilia

                        Dim SqlCommandEncabezadoBUSCAOTRO3 As New SqlCommand
                        SqlCommandEncabezadoBUSCAOTRO3.Connection = DBConnConcilia
                        SqlCommandEncabezadoBUSCAOTRO3.Transaction = TransDBConnConcilia

                        While DatosBO.Read

                            CadenaSql = ""
                            '## Obtener fecha de emisión del documento
                            '-----------------------------------------------
                            If bLecturaRegistro = False Then
                                ' Until a date is captured, each row's column 11 is tested. Cells
                                ' containing "F.", "RVE" or "Conj" are passed over, and the first
                                ' other non-null cell is taken as the date. The same column is
                                ' also stored per ticket as observaciones below.
                                If IsDBNull(DatosBO(11)) = False Then
                                    If InStr(1, DatosBO(11), "F.") <= 0 And InStr(1, DatosBO(11), "RVE") <= 0 And InStr(1, DatosBO(11), "Conj") <= 0 Then
                                        CmbFechaEmisionBO = DatosBO(11)
                                        CmbFechaEmisionBO_aux4 = Mid(CmbFechaEmisionBO, 1, 2)
                                        CmbFechaEmisionBO_aux3 = Mid(CmbFechaEmisionBO, 4, 2)
                                        CmbFechaEmisionBO_aux = Mid(CmbFechaEmisionBO, 7, 4)
                                        ' The day and month fields swap places. "25/01/2011" gives
                                        ' aux4 "25", aux3 "01" and aux "2011", so the result is
                                        ' "01/25/2011". The fixed positions assume a two-digit day
                                        ' and month and a four-digit year.
                                        CmbFechaEmisionBO = CmbFechaEmisionBO_aux3 & "/" & CmbFechaEmisionBO_aux4 & "/" & CmbFechaEmisionBO_aux
                                        bLecturaRegistro = True
                                    End If
                                End If
                            End If

                            '## Antes de insertar revisar que no sea Boleto Hijo
                            '-----------------------------------------------
                            If IsDBNull(DatosBO(0)) = False Then
                                ' A row is inserted only when it has a value in column 0 and in
                                ' column 10 and column 10 is not "P A G A R". Other rows can still
                                ' supply the date above but consume no conbo_id.
                                If IsDBNull(DatosBO(10)) = False Then
                                    If CStr(DatosBO(10)) <> "P A G A R" Then

                                        '## Incrementar el registro y reiniciar variables
                                        '-----------------------------------------------
                                        intRegistros += 1
                                        ' intRegistros becomes this row's conbo_id, so ids run 1,
                                        ' 2, 3... over the inserted rows only, in the order the
                                        ' reader returns them.
                                        dblNeto = 0.0

                                        '## Separación del código de agencia y el boleto
                                        '-----------------------------------------------
                                        CmboleBO = Left(DatosBO(0), 3)

                                        '## Obtener cobros de RTE_IVA  **
                                        '-----------------------------------------------
                                        bBanderaRTEIVA = 0
                                        bBanderaRTE = 0
                                        bImpuestosConjunto = 0
                                        ' The first three characters of column 0 are looked up
                                        ' here. GROUP BY on the three switch columns gives one row
                                        ' per distinct combination, and the reader takes the
                                        ' first. A code with no match returns no row, so all three
                                        ' switches stay off.
                                        CadenaSql = "SELECT COUNT(*) AS cuantos, "
                                        CadenaSql = CadenaSql & "ISNULL(codbsp_calcula_rteiva, 0) AS rteiva, "
                                        CadenaSql = CadenaSql & "ISNULL(codbsp_calcula_rteica, 0) AS rteica, "
                                        CadenaSql = CadenaSql & "ISNULL(codbsp_calcula_prescom, 0) AS prescom "
                                        CadenaSql = CadenaSql & "FROM "
                                        CadenaSql = CadenaSql & "tsr_codigo_bsp "
                                        CadenaSql = CadenaSql & "WHERE "
                                        CadenaSql = CadenaSql & "codbsp_codigo = @codigo "
                                        CadenaSql = CadenaSql & "GROUP BY "
                                        CadenaSql = CadenaSql & "codbsp_calcula_rteiva, "
                                        CadenaSql = CadenaSql & "codbsp_calcula_rteica, "
                                        CadenaSql = CadenaSql & "codbsp_calcula_prescom"

                                        SqlCommandEncabezadoBUSCACODIGO.CommandText = CadenaSql
                                        SqlCommandEncabezadoBUSCACODIGO.Parameters.Clear()
                                        SqlCommandEncabezadoBUSCACODIGO.Parameters.AddWithValue("@codigo", CmboleBO)

                                        Dim DatosDBConnConcilia As SqlDataReader = SqlCommandEncabezadoBUSCACODIGO.ExecuteReader
                                        If DatosDBConnConcilia.Read Then
                                            If DatosDBConnConcilia("cuantos") > 0 Then
                                                If Not IsDBNull(DatosDBConnConcilia("rteiva")) Then
                                                    If DatosDBConnConcilia("rteiva") = 1 Then
                                                        bBanderaRTEIVA = 1
                                                    End If
                                                End If
                                                If Not IsDBNull(DatosDBConnConcilia("rteica")) Then
                                                    If DatosDBConnConcilia("rteica") = 1 Then
                                                        bBanderaRTE = 1
                                                    End If
                                                End If
                                                If Not IsDBNull(DatosDBConnConcilia("prescom")) Then
                                                    If DatosDBConnConcilia("prescom") = 1 Then
                                                        bImpuestosConjunto = 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' Closed before the next command on the same connection
                                        ' executes.
                                        DatosDBConnConcilia.Close()


                                        '## Boleto pasarlo a cadena con 13 cifras
                                        '-----------------------------------------------
                                        If Len(CStr(DatosBO(0))) = 15 Then
                                            CmbBoleBO = Replace(Replace(Mid(DatosBO(0), 4), "-", ""), " ", "")
                                        Else
                                            CmbBoleBO = Replace(Replace(DatosBO(0), "-", ""), " ", "")
                                        End If

                                        ' ## Obtener Fecha de Emision del boleto conciliado original
                                        ' -----------------------------------------------
                                        CadenaSql = "Select "
                                        ' The issue date comes from the ticket's first row in
                                        ' tsr_conciliacion_bsp when one exists. Otherwise the
                                        ' month/day/year string from the sheet is converted to
                                        ' Date by Visual Basic's implicit conversion.
                                        CadenaSql = CadenaSql & "conbsp_fecha_emision "
                                        CadenaSql = CadenaSql & "From "
                                        CadenaSql = CadenaSql & "tsr_conciliacion_bsp "
                                        CadenaSql = CadenaSql & "Where "
                                        CadenaSql = CadenaSql & "conbsp_boleto = @boleto "

                                        Try

                                            SqlCommandEncabezadoBUSCA.CommandText = CadenaSql
                                            SqlCommandEncabezadoBUSCA.Parameters.Clear()
                                            SqlCommandEncabezadoBUSCA.Parameters.AddWithValue("@boleto", CmbBoleBO)
                                            Dim Datos50Dbconn As SqlDataReader = SqlCommandEncabezadoBUSCA.ExecuteReader
                                            If Datos50Dbconn.Read Then
                                                dtFechaEmisionBO = Datos50Dbconn("conbsp_fecha_emision")
                                            Else
                                                dtFechaEmisionBO = CmbFechaEmisionBO
                                            End If
                                            Datos50Dbconn.Close()

                                        Catch ex As Exception
                                            ' Any failure here rolls back every insert made so
                                            ' far, closes both connections and returns False
                                            ' without reading further rows.
                                            TransDBConnConcilia.Rollback()
                                            ConnA.Close()
                                            DBConnConcilia.Close()
                                            Return False
                                        End Try

                                        If IsDBNull(DatosBO(1)) = False Then
                                            CmbRutaBO = Trim(DatosBO(1))
                                        Else
                                            CmbRutaBO = ""
                                        End If
                                        ' Column 2 is the commission percentage and column 3 the
                                        ' commission amount; a null cell counts as 0.
                                        If IsDBNull(DatosBO(2)) = False Then
                                            dblPctComision = DatosBO(2)
                                        Else
                                            dblPctComision = 0.0
                                        End If
                                        If IsDBNull(DatosBO(3)) = False Then
                                            dblComision = DatosBO(3)
                                        Else
                                            dblComision = 0.0
                                        End If
                                        If IsDBNull(DatosBO(4)) = False Then
                                            ' Credit takes column 6 when column 4 is nonzero and
                                            ' the commission is 0. It takes column 4 when both are
                                            ' nonzero, and 0 otherwise. A null column 3 or 6 counts
                                            ' as 0.
                                            If CDbl(DatosBO(4)) <> 0 And dblComision = 0 Then
                                                dblCredito = If(IsDBNull(DatosBO(6)), 0.0, CDbl(DatosBO(6)))
                                            ElseIf CDbl(DatosBO(4)) <> 0 And dblComision <> 0 Then
                                                dblCredito = DatosBO(4)
                                            Else
                                                dblCredito = 0.0
                                            End If
                                        Else
                                            dblCredito = 0.0
                                        End If
                                        ' Contado is column 3 plus column 4 minus column 6, with a
                                        ' null column 3 or 4 counting as 0; it is 0 when column 6
                                        ' is null. With commission 100, column 4 = 500 and column
                                        ' 6 = 50, credit is 500 and contado 550. With commission 0
                                        ' instead, credit is 50 and contado 450.
                                        If IsDBNull(DatosBO(6)) = False Then
                                            dblContado = dblComision + If(IsDBNull(DatosBO(4)), 0.0, CDbl(DatosBO(4))) - CDbl(DatosBO(6))  '********************************************************
                                        Else
                                            dblContado = 0.0
                                        End If

                                        If IsDBNull(DatosBO(5)) = False Then
                                            dblIvaComision = DatosBO(5)
                                        Else
                                            dblIvaComision = 0.0
                                        End If


                                        ' Impuestos takes column 6 only when column 3 holds a
                                        ' nonzero value. A zero or null column 3, or a null column
                                        ' 6, gives 0. With commission 100 and column 6 = 50 it is
                                        ' 50; with commission 0 it is 0.
                                        If IsDBNull(DatosBO(6)) = False Then
                                            If IsDBNull(DatosBO(3)) = False Then
                                                If CDbl(DatosBO(3)) = 0 Then
                                                    dblImpuestos = DatosBO(3)
                                                Else
                                                    dblImpuestos = DatosBO(6)
                                                End If
                                            Else
                                                dblImpuestos = 0.0
                                            End If

                                        Else
                                            dblImpuestos = 0.0
                                        End If
                                        ' Column 8 feeds the rteiva amount below.
                                        If IsDBNull(DatosBO(8)) = False Then
                                            dblOtroUno_aux = DatosBO(8)
                                        Else
                                            dblOtroUno_aux = 0.0
                                        End If
                                        If IsDBNull(DatosBO(9)) = False Then
                                            dblOtroDos_aux = DatosBO(9)
                                        Else
                                            dblOtroDos_aux = 0.0
                                        End If
                                        ' Column 10 is the net amount. The filter above already
                                        ' excluded "P A G A R", so the cell must convert to
                                        ' Double; otherwise the conversion throws and the outer
                                        ' handler rolls the load back.
                                        If IsDBNull(DatosBO(10)) = False Then
                                            Dim bPrimerBoleto As Boolean = False
                                            If CStr(DatosBO(10)) = "P A G A R" Then

                                                bPrimerBoleto = True
                                            End If
                                            dblNeto = DatosBO(10)   'Solo en fact . Aerolineas 
                                            ' Rounded to two decimals with banker's rounding, so
                                            ' 2.375 becomes 2.38 and 2.125 becomes 2.12.
                                            dblNeto = Math.Round(dblNeto, 2, MidpointRounding.ToEven)

                                        Else
                                            dblNeto = 0.0
                                            dblNeto = Math.Round(dblNeto, 2, MidpointRounding.ToEven)

                                        End If
                                        ' Column 11 is stored unchanged as conbo_observaciones,
                                        ' through a parameter.
                                        If IsDBNull(DatosBO(11)) = False Then  '*********
                                            NacionalInternacionaBO = DatosBO(11)
                                        Else
                                            NacionalInternacionaBO = ""
                                        End If

                                        ' When the code's rteiva switch is on, conbo_otro_uno is
                                        ' half of column 8, rounded to a whole number with
                                        ' Math.Round's default banker's rounding. 1001 gives
                                        ' 500.5, stored as 500; 1003 gives 501.5, stored as 502.
                                        If dblOtroUno_aux <> 0 And bBanderaRTEIVA = True Then
                                            dblOtroUno = Math.Round(dblOtroUno_aux * 0.5, 0)
                                        Else
                                            dblOtroUno = 0.0
                                        End If

                                        ' When the rteica switch is on, conbo_otro_dos is the IVA
                                        ' on commission times 0.00966, rounded to a whole number.
                                        ' 19000 gives 183.54, stored as 184.
                                        If dblIvaComision <> 0 And bBanderaRTE = True Then
                                            dblOtroDos = Math.Round(dblIvaComision * 0.00966, 0)
                                        Else
                                            dblOtroDos = 0.0
                                        End If

                                        ' When the prescom switch is on and impuestos plus credit
                                        ' is above 0, conbo_otro_tres is that sum times 0.0042
                                        ' times 0.035, rounded to a whole number. 1000000 gives
                                        ' 147, and 550 gives about 0.08, stored as 0.
                                        If dblImpuestos + dblCredito > 0 And bImpuestosConjunto = True Then
                                            dblOtroTres = Math.Round((dblImpuestos + dblCredito) * 0.0042 * 0.035, 0)
                                        Else
                                            dblOtroTres = 0.0
                                        End If


                                        ' 21 de enero de 2011 INC
                                        ' -----------------------------------------------
                                        CadenaSql = "Select "
                                        ' Reads the otro amounts already stored for this ticket in
                                        ' tsr_conciliacion_bsp. They decide only which of the
                                        ' computed amounts are zeroed below.
                                        CadenaSql = CadenaSql & "conbsp_otro_uno, conbsp_otro_dos, conbsp_otro_tres "
                                        CadenaSql = CadenaSql & "From "
                                        CadenaSql = CadenaSql & "tsr_conciliacion_bsp "
                                        CadenaSql = CadenaSql & "Where "
                                        CadenaSql = CadenaSql & "conbsp_boleto = @boleto "


                                        Try

                                            SqlCommandEncabezadoBUSCAOTRO3.CommandText = CadenaSql
                                            SqlCommandEncabezadoBUSCAOTRO3.Parameters.Clear()
                                            SqlCommandEncabezadoBUSCAOTRO3.Parameters.AddWithValue("@boleto", CmbBoleBO)
                                            Dim drOtros3 As SqlDataReader = SqlCommandEncabezadoBUSCAOTRO3.ExecuteReader
                                            ' Only the first matching row is read. A found row
                                            ' sets all three found flags; no row clears both the
                                            ' flags and the values.
                                            If drOtros3.Read Then

                                                dblOtroUnoU = drOtros3("conbsp_otro_uno")
                                                bOTRO4U = True

                                                dblOtroDosU = drOtros3("conbsp_otro_dos")
                                                bOTRO4 = True

                                                dblOtroTresU = drOtros3("conbsp_otro_tres")
                                                bOTRO4_aux = True
                                            Else
                                                dblOtroUnoU = 0.0
                                                bOTRO4U = False

                                                dblOtroDosU = 0.0
                                                bOTRO4 = False

                                                dblOtroTresU = 0.0
                                                bOTRO4_aux = False

                                            End If

                                            drOtros3.Close()

                                        Catch ex As Exception

                                            TransDBConnConcilia.Rollback()
                                            ' '## Cerrar la conexión
                                            ConnA.Close()
                                            DBConnConcilia.Close()
                                            Return False

                                        End Try

                                        ' Comparar con valores en la base de datos
                                        If dblOtroUnoU = 0 And bOTRO4U = True Then
                                            ' When the ticket was found and its stored amount is
                                            ' zero, the matching computed amount is forced to 0. A
                                            ' nonzero stored value, or a ticket not found, leaves
                                            ' the computed amount as it is.
                                            dblOtroUno = 0.0
                                        End If
                                        If dblOtroDosU = 0 And bOTRO4 = True Then
                                            dblOtroDos = 0.0
                                        End If
                                        If dblOtroTresU = 0 And bOTRO4_aux = True Then
                                            dblOtroTres = 0.0
                                        End If


                                        ' 21 de enero de 2011 FIN

                                        '## Construir instrucción SQL para insertar
                                        '-----------------------------------------------
                                        CadenaSql = ""
                                        ' The insert carries the numbers and the date as literal
                                        ' text. The four text fields (code, ticket, observations,
                                        ' route) are passed as parameters, so quotes in sheet
                                        ' cells cannot break the statement.
                                        CadenaSql = "INSERT INTO tsr_conciliacion_backoffice("
                                        CadenaSql = CadenaSql & "concil_id, "
                                        CadenaSql = CadenaSql & "conbo_id, "
                                        CadenaSql = CadenaSql & "conbo_codigo, "
                                        CadenaSql = CadenaSql & "conbo_boleto, "
                                        CadenaSql = CadenaSql & "conbo_fecha_emision, "
                                        CadenaSql = CadenaSql & "conbo_contado, "
                                        CadenaSql = CadenaSql & "conbo_credito, "
                                        CadenaSql = CadenaSql & "conbo_impuestos, "
                                        CadenaSql = CadenaSql & "conbo_pct_comision, "
                                        CadenaSql = CadenaSql & "conbo_comision, "
                                        CadenaSql = CadenaSql & "conbo_iva_comision, "
                                        CadenaSql = CadenaSql & "conbo_otro_uno, "
                                        CadenaSql = CadenaSql & "conbo_otro_dos, "
                                        CadenaSql = CadenaSql & "conbo_otro_tres, "
                                        CadenaSql = CadenaSql & "conbo_neto, "
                                        CadenaSql = CadenaSql & "conbo_tarjeta, "
                                        CadenaSql = CadenaSql & "conbo_estatus, "
                                        CadenaSql = CadenaSql & "conbo_domint, "
                                        CadenaSql = CadenaSql & "conbo_seriefac, "
                                        CadenaSql = CadenaSql & "conbo_numfac, "
                                        CadenaSql = CadenaSql & "conbo_observaciones, "
                                        CadenaSql = CadenaSql & "conbo_boleto_iwpro, "
                                        CadenaSql = CadenaSql & "conbo_ruta, "
                                        CadenaSql = CadenaSql & "conbo_otro_cuatro) "
                                        CadenaSql = CadenaSql & "VALUES("
                                        '###
                                        CadenaSql = CadenaSql & dblIdConcil.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & intRegistros & ", "
                                        CadenaSql = CadenaSql & "@codigo, "
                                        CadenaSql = CadenaSql & "@boleto, "
                                        CadenaSql = CadenaSql & "'" & Format(dtFechaEmisionBO, "yyyyMMdd") & "', "
                                        ' Numbers are written with the invariant culture, so the
                                        ' decimal separator is a point whatever the machine's
                                        ' regional settings. The issue date goes in as a
                                        ' 'yyyyMMdd' literal, a form SQL Server reads the same
                                        ' under any date setting.
                                        CadenaSql = CadenaSql & dblContado.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblCredito.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblImpuestos.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblPctComision.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblComision.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblIvaComision.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblOtroUno.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblOtroDos.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblOtroTres.ToString(CultureInfo.InvariantCulture) & ", "
                                        CadenaSql = CadenaSql & dblNeto.ToString(CultureInfo.InvariantCulture) & ", "
                                        ' conbo_tarjeta and conbo_estatus are written empty.
                                        CadenaSql = CadenaSql & "'', "
                                        CadenaSql = CadenaSql & "'', "

                                        ' conbo_domint depends only on the bInternacional
                                        ' argument, so every row of one load gets the same value,
                                        ' whatever column 11 says.
                                        If bInternacional = False Then
                                            CadenaSql = CadenaSql & "'DOMESTICO', "
                                        Else
                                            CadenaSql = CadenaSql & "'INTERNACIONAL', "
                                        End If
                                        ' conbo_seriefac and conbo_boleto_iwpro are written empty,
                                        ' and conbo_numfac and conbo_otro_cuatro are written as 0.
                                        CadenaSql = CadenaSql & "'', "
                                        CadenaSql = CadenaSql & "0, "
                                        CadenaSql = CadenaSql & "@observaciones, "
                                        CadenaSql = CadenaSql & "'', "
                                        CadenaSql = CadenaSql & "@ruta, "
                                        CadenaSql = CadenaSql & "0) "


                                        '## Insertar los datos 
                                        '-----------------------------------------------
                                        Try
                                            ' The command used for the date lookup is reused here.
                                            ' Clearing its parameters first drops the earlier
                                            ' @boleto, so it can be added again with the other
                                            ' three. ExecuteScalar runs the insert, and its return
                                            ' value is not used.
                                            SqlCommandEncabezadoBUSCA.CommandText = CadenaSql
                                            SqlCommandEncabezadoBUSCA.Parameters.Clear()
                                            SqlCommandEncabezadoBUSCA.Parameters.AddWithValue("@codigo", CmboleBO)
                                            SqlCommandEncabezadoBUSCA.Parameters.AddWithValue("@boleto", CmbBoleBO)
                                            SqlCommandEncabezadoBUSCA.Parameters.AddWithValue("@observaciones", NacionalInternacionaBO)
                                            SqlCommandEncabezadoBUSCA.Parameters.AddWithValue("@ruta", CmbRutaBO)
                                            'Insertar
                                            SqlCommandEncabezadoBUSCA.ExecuteScalar()
                                        Catch ex As Exception
                                            ' A failed insert undoes all earlier rows of this
                                            ' load, closes both connections and ends the loop with
                                            ' False.
                                            TransDBConnConcilia.Rollback()
                                            '## Cerrar la conexión
                                            ConnA.Close()
                                            'Cerrar la conexion
                                            DBConnConcilia.Close()
                                            Return False
                                        End Try
                                        CadenaSql = ""
                                    End If
                                End If
                            End If
                            '******************************
                        End While

                        '## Cerrar la conexión
                        '-----------------------------------------------
                        DatosBO.Close()
                        ' The commit happens only once every sheet row has been read and each
                        ' qualifying one inserted.
                        TransDBConnConcilia.Commit()
                        'Cerrar la conexion
                        ConnA.Close()
                        'Cerrar la conexion
                        DBConnConcilia.Close()
                        Return True
                    Else
                        Return False
                    End If

                Catch ex As Exception
                    ' Catches failures outside the inner handlers, such as opening the workbook,
                    ' the code-switch lookup or a cell that won't convert, and undoes the whole
                    ' load before returning False.
                    TransDBConnConcilia.Rollback()
                    '## Cerrar la conexión
                    ConnA.Close()
                    'Cerrar la conexion
                    DBConnConcilia.Close()
                    Return False
                End Try


        End Select


    End Function

#End Region

End Module

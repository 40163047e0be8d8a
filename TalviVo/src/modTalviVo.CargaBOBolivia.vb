' Reads a Bolivian back-office Excel workbook through the Jet OLEDB provider and inserts selected
' ticket rows into the reconciliation identified by dblIdConcil by calling the InsertaBO stored
' procedure on the caller's SQL Server connection and transaction. The sheet is read once as a
' UNION ALL of two groups: group 1 rows have a nonzero net amount in the chosen currency and are
' inserted directly, while each group 2 row is inserted only after two lookups, against
' tsr_conciliacion_backoffice and tsr_informacion_adicional_bolivia. Amounts from the bolivianos
' and dollar columns are summed, and commission is split by a 1.15 divisor and rounded according
' to the currency. The function returns True once the whole sheet has been processed and False on
' the first failure; committing or rolling back the transaction is left to the caller.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module modTalviVo

#Region "Funcion Carga automática UATP NetBo Bolivia"

    ''' <summary>
    ''' strArchBO is the path of the workbook, intBO selects the loader and strMoneda ("BOB" or
    ''' "USD") selects the net-amount filter and the rounding precision. The caller must pass an
    ''' open connection cnOtr and its active transaction myTrans, because every lookup and insert
    ''' runs on them.
    ''' </summary>
    Public Function InfoBONetBOL(ByVal strArchBO As String, ByVal strIata As String, _
        ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, _
        ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, _
        ByVal cnOtr As Data.SqlClient.SqlConnection, ByVal myTrans As SqlTransaction, _
        ByVal intBO As Integer, ByVal strMoneda As String) As Boolean

        ' Connection and command used only to read the Excel file; the connection is closed on
        ' each return path inside the Try.
        Dim cnConexionFox As OleDbConnection
        Dim cmdFox As OleDbCommand

        ' A single SqlCommand is reused for both the COUNT lookups (text) and the InsertaBO calls
        ' (stored procedure), so its parameters, command type and text are reset before each use.
        Dim cmNetBo As New SqlCommand
        ' Twenty-seven slots, indexed 0 to 26. Each slot is refilled with a new SqlParameter for
        ' every inserted row, so no parameter object is shared between two executions.
        Dim prmNetBo(26) As SqlParameter

        Dim strSql As String
        Dim drFox As OleDbDataReader

        ' Row counter that supplies conbo_id. It starts at 0 on every call, so ids are only unique
        ' within one call.
        Dim intLinea As Integer = 0
        Dim intIdDet As Integer = 0
        Dim strNumBoleto As String = ""

        Dim blnErr As Boolean = False
        Dim blnExisteBoleto As Boolean

        Dim strCodLin As String

        'UTILIZADO PARA LAS BOLIVIAS
        Dim blnIgualCom As Boolean = False
        ' Decides, row by row, whether the current sheet row is sent to InsertaBO.
        Dim blnExisteDetalle As Boolean = False

        blnErr = False
        blnIgualCom = False
        blnExisteDetalle = False

        ' Only loader 16 is handled. For any other intBO no case matches, the function ends
        ' without a Return and yields the Boolean default, False, without touching the database.
        Select Case intBO
            Case 16
                cnConexionFox = New OleDbConnection
                ' HDR=YES makes the first sheet row the column names (boleto, neto, netouss, ...),
                ' and IMEX=1 makes Jet read mixed-type columns as text.
                cnConexionFox.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strArchBO + ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

                Try
                    cnConexionFox.Open()
                    If cnConexionFox IsNot Nothing Then
                        cmdFox = New OleDbCommand
                        cmdFox.Connection = cnConexionFox

                        ' Binding the command to the caller's transaction is required, since
                        ' SqlClient rejects a command on a connection with a pending transaction
                        ' unless it is enlisted. It also means the COUNT lookups see rows written
                        ' earlier in that same transaction.
                        cmNetBo.Connection = cnOtr
                        cmNetBo.Transaction = myTrans
                        cmNetBo.Parameters.Clear()
                        cmNetBo.CommandType = CommandType.Text

                        'SELECCIONAMOS LOS DATOS DEL ARCHIVO EXCEL
                        strSql = "SELECT *, 1 AS gpo "
                        strSql = strSql + "FROM "
                        strSql = strSql + "[BO$] "
                        strSql = strSql + "WHERE "
                        ' Group 1 keeps only rows with a nonzero net in the chosen currency
                        ' column: neto for BOB, netouss for USD. For any other currency code no
                        ' amount filter is added, and group 1 is filtered by ticket only.
                        Select Case strMoneda
                            Case "BOB"
                                strSql = strSql + "neto <> 0 AND "
                            Case "USD"
                                strSql = strSql + "netouss <> 0 AND "
                        End Select
                        ' Skips rows whose ticket cell is empty or whose text starts with '=',
                        ' such as formula text.
                        strSql = strSql + "(boleto <> '' AND boleto NOT LIKE '=%') "
                        ' UNION ALL keeps duplicates, so a row that passes the group 1 filter is
                        ' also returned a second time as group 2. The gpo column tells the loop
                        ' which path to take.
                        strSql = strSql + "UNION ALL "
                        strSql = strSql + "SELECT *, 2 AS gpo "
                        strSql = strSql + "FROM "
                        strSql = strSql + "[BO$] "
                        strSql = strSql + "WHERE "
                        strSql = strSql + "(boleto <> '' AND boleto NOT LIKE '=%')"

                        cmdFox.CommandText = strSql
                        drFox = cmdFox.ExecuteReader
                        ' Each row is either inserted (blnExisteDetalle True) or skipped. Lookup
                        ' rows are never written.
                        Do While drFox.Read

                            'EVITAMOS DUPLICADOS DE VERIFICACION BK#
                            If CInt(drFox("gpo")) = 2 Then
                                ' Group 2 rows with an empty ticket are skipped without any
                                ' database lookup.
                                If Len(CStr(drFox("boleto"))) > 0 Then
                                    'VERIFICAMOS SI EXISTE EL BOLETO EN EL BACK OFFICE
                                    strSql = "SELECT COUNT(*) "
                                    strSql = strSql + "FROM "
                                    strSql = strSql + "tsr_conciliacion_backoffice "
                                    strSql = strSql + "WHERE "
                                    ' The reconciliation id is concatenated as text from the
                                    ' Double, while the ticket number is sent as a parameter.
                                    strSql = strSql + "concil_id = " + CStr(dblIdConcil) + " AND "
                                    strSql = strSql + "conbo_boleto = @boleto"
                                    cmNetBo.Parameters.Clear()
                                    cmNetBo.Parameters.AddWithValue("@boleto", CStr(drFox("boleto")))
                                    cmNetBo.CommandType = CommandType.Text
                                    cmNetBo.CommandText = strSql
                                    ' The flag is set inverted to its name: it becomes True only
                                    ' when the ticket is NOT yet in tsr_conciliacion_backoffice
                                    ' for this reconciliation.
                                    If CInt(cmNetBo.ExecuteScalar) > 0 Then
                                        blnExisteBoleto = False
                                    Else
                                        blnExisteBoleto = True
                                    End If
                                    ' A group 2 row survives only if the ticket is absent from the
                                    ' back office table and present in
                                    ' tsr_informacion_adicional_bolivia for the same
                                    ' reconciliation and currency.
                                    If blnExisteBoleto = True Then
                                        'SI NO EXISTE BOLETO EN BACK OFFICE
                                        'VERIFICAMOS SI EXISTE EL BOLETO EN LA INFORMACION ADICIONAL
                                        strSql = "SELECT COUNT(*) "
                                        strSql = strSql + "FROM "
                                        strSql = strSql + "tsr_informacion_adicional_bolivia "
                                        strSql = strSql + "WHERE "
                                        strSql = strSql + "concil_id = " + CStr(dblIdConcil) + " AND "
                                        strSql = strSql + "iabol_boleto = @boleto AND "
                                        strSql = strSql + "iabol_moneda = @moneda"
                                        cmNetBo.Parameters.Clear()
                                        cmNetBo.Parameters.AddWithValue("@boleto", CStr(drFox("boleto")))
                                        cmNetBo.Parameters.AddWithValue("@moneda", strMoneda + "")
                                        cmNetBo.CommandType = CommandType.Text
                                        cmNetBo.CommandText = strSql
                                        If CInt(cmNetBo.ExecuteScalar) > 0 Then
                                            blnExisteDetalle = True
                                        Else
                                            blnExisteDetalle = False
                                        End If
                                    Else
                                        'YA EXISTE ESE BOLETO
                                        'ENTONCES NO IMPORTAMOS
                                        blnExisteDetalle = False
                                    End If
                                Else
                                    'NO TIENE NUMERO DE BOLETO
                                    blnExisteDetalle = False
                                End If
                            Else
                                ' Group 1 rows skip both lookups and are always inserted.
                                blnExisteDetalle = True
                            End If

                            If blnExisteDetalle = True Then
                                'OBTENEMOS EL CODIGO DE LA LINEA AEREA
                                strCodLin = VB.Mid(drFox("linea"), 1, 3)
                                ' The counter is incremented here and again below, so each
                                ' inserted row advances it by two. The first insert gets conbo_id
                                ' 2, the second 4, the third 6.
                                intLinea = intLinea + 1

                                'LIMPIEZA DE PARAMETROS
                                cmNetBo.Parameters.Clear()
                                cmNetBo.CommandType = CommandType.StoredProcedure
                                cmNetBo.CommandText = "InsertaBO"

                                intLinea = intLinea + 1
                                intIdDet = intLinea
                                'world ID
                                prmNetBo(2) = New SqlParameter
                                prmNetBo(2).ParameterName = "@concil_id"
                                prmNetBo(2).Precision = 18
                                prmNetBo(2).Scale = 0
                                prmNetBo(2).DbType = DbType.Double
                                prmNetBo(2).Value = dblIdConcil

                                'PK_NUMBER
                                prmNetBo(0) = New SqlParameter
                                prmNetBo(0).ParameterName = "@conbo_id"
                                prmNetBo(0).Precision = 18
                                prmNetBo(0).Scale = 0
                                prmNetBo(0).DbType = DbType.Double
                                prmNetBo(0).Value = intIdDet

                                'world CODE
                                prmNetBo(15) = New SqlParameter
                                prmNetBo(15).ParameterName = "@conbo_codigo"
                                prmNetBo(15).Size = 50
                                prmNetBo(15).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(15).Value = Trim(strCodLin + "")

                                'world BOLETO
                                prmNetBo(8) = New SqlParameter
                                prmNetBo(8).ParameterName = "@conbo_boleto"
                                prmNetBo(8).Precision = 18
                                prmNetBo(8).Scale = 0
                                prmNetBo(8).DbType = DbType.Double
                                ' The ticket is sent as a number, so a non-numeric boleto cell
                                ' makes CDbl throw. The outer Catch then returns False for the
                                ' whole file.
                                prmNetBo(8).Value = CDbl(drFox("boleto"))

                                'world FECHA_EMISION
                                prmNetBo(9) = New SqlParameter
                                prmNetBo(9).ParameterName = "@conbo_fecha_emision"
                                prmNetBo(9).SqlDbType = SqlDbType.DateTime
                                ' Only the first ten characters of the fecha cell's text are
                                ' parsed, and CDate interprets them with the current culture
                                ' settings.
                                prmNetBo(9).Value = CDate(Trim(VB.Mid(drFox("fecha"), 1, 10)))
                                'CREDITO-CONTADO PARA EL BOLETO
                                prmNetBo(23) = New SqlParameter
                                prmNetBo(22) = New SqlParameter
                                ' A ticket counts as fully paid by card when the card columns
                                ' equal the total columns, summed across both currencies. Example:
                                ' tarjeta 500, tarje_uss 0, total 500, totaluss 0 and neto 450
                                ' give credito 450 and contado 0. With tarjeta 0 the 450 goes to
                                ' contado instead.
                                If CDbl(drFox("tarjeta")) + CDbl(drFox("tarje_uss")) = CDbl(drFox("total")) + CDbl(drFox("totaluss")) Then
                                    prmNetBo(23).ParameterName = "@conbo_credito"
                                    prmNetBo(23).Precision = 18
                                    prmNetBo(23).Scale = 2
                                    prmNetBo(23).DbType = DbType.Double
                                    prmNetBo(23).Value = CDbl(drFox("neto")) + CDbl(drFox("netouss"))

                                    prmNetBo(22).ParameterName = "@conbo_contado"
                                    prmNetBo(22).Precision = 18
                                    prmNetBo(22).Scale = 2
                                    prmNetBo(22).DbType = DbType.Double
                                    prmNetBo(22).Value = 0
                                Else
                                    prmNetBo(22).ParameterName = "@conbo_contado"
                                    prmNetBo(22).Precision = 18
                                    prmNetBo(22).Scale = 2
                                    prmNetBo(22).DbType = DbType.Double
                                    prmNetBo(22).Value = CDbl(drFox("neto")) + CDbl(drFox("netouss"))

                                    prmNetBo(23).ParameterName = "@conbo_credito"
                                    prmNetBo(23).Precision = 18
                                    prmNetBo(23).Scale = 2
                                    prmNetBo(23).DbType = DbType.Double
                                    prmNetBo(23).Value = 0
                                End If

                                'world IMPUESTO
                                prmNetBo(18) = New SqlParameter
                                prmNetBo(18).ParameterName = "@conbo_impuestos"
                                prmNetBo(18).Precision = 18
                                prmNetBo(18).Scale = 2
                                prmNetBo(18).DbType = DbType.Double
                                ' Taxes, like every amount here, are the bolivianos column plus
                                ' the dollar column.
                                prmNetBo(18).Value = CDbl(drFox("impuesto")) + CDbl(drFox("impuestouss"))

                                'world PCT_COMMISION
                                prmNetBo(3) = New SqlParameter
                                prmNetBo(3).ParameterName = "@conbo_pct_comision"
                                prmNetBo(3).Precision = 18
                                prmNetBo(3).Scale = 2
                                prmNetBo(3).DbType = DbType.Double
                                ' Percentage = (gross commission / 1.15) / net * 100. It is forced
                                ' to 0 when either the commission or the net is zero, which keeps
                                ' the division from running on a zero net. Example: commission 230
                                ' and net 1000 give 200 / 1000 * 100 = 20.
                                If (CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) <> 0 Then
                                    If (CDbl(drFox("neto")) + CDbl(drFox("netouss"))) <> 0 Then
                                        Select Case strMoneda
                                            Case "BOB"
                                                prmNetBo(3).Value = Math.Round(((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15) / (CDbl(drFox("neto")) + CDbl(drFox("netouss"))) * 100, 0, MidpointRounding.ToEven)
                                            Case "USD"
                                                prmNetBo(3).Value = Math.Round(((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15) / (CDbl(drFox("neto")) + CDbl(drFox("netouss"))) * 100, 2, MidpointRounding.ToEven)
                                        End Select
                                    Else
                                        prmNetBo(3).Value = 0
                                    End If
                                Else
                                    prmNetBo(3).Value = 0
                                End If

                                'world COMMISION
                                prmNetBo(16) = New SqlParameter
                                prmNetBo(16).ParameterName = "@conbo_comision"
                                prmNetBo(16).Precision = 18
                                prmNetBo(16).Scale = 2
                                prmNetBo(16).DbType = DbType.Double
                                Select Case strMoneda
                                    Case "BOB"
                                        ' Commission is the gross commission divided by 1.15,
                                        ' rounded with banker's rounding to whole units for BOB
                                        ' and to two decimals for USD. Example: gross 100 gives
                                        ' 86.956..., stored as 87 in BOB or 86.96 in USD.
                                        prmNetBo(16).Value = Math.Round((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15, 0, MidpointRounding.ToEven)
                                    Case "USD"
                                        prmNetBo(16).Value = Math.Round((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15, 2, MidpointRounding.ToEven)
                                End Select

                                'world IVA_COMMISION
                                prmNetBo(4) = New SqlParameter
                                prmNetBo(4).ParameterName = "@conbo_iva_comision"
                                prmNetBo(4).Precision = 18
                                prmNetBo(4).Scale = 2
                                prmNetBo(4).DbType = DbType.Double
                                Select Case strMoneda
                                    Case "BOB"
                                        ' Takes the remainder of the same split, gross minus gross
                                        ' / 1.15, with the same rounding. Example: gross 100 gives
                                        ' 13.04..., stored as 13 in BOB or 13.04 in USD, so the
                                        ' two parts add back to 100.
                                        prmNetBo(4).Value = Math.Round((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) - ((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15), 0, MidpointRounding.ToEven)
                                    Case "USD"
                                        prmNetBo(4).Value = Math.Round((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) - ((CDbl(drFox("comis_bs")) + CDbl(drFox("comis_uss"))) / 1.15), 2, MidpointRounding.ToEven)
                                End Select

                                'world OTRO_UNO_MAS
                                prmNetBo(10) = New SqlParameter
                                prmNetBo(10).ParameterName = "@conbo_otro_uno"
                                prmNetBo(10).Precision = 18
                                prmNetBo(10).Scale = 2
                                prmNetBo(10).DbType = DbType.Double
                                ' The three "otro" adjustment amounts are not read from the sheet
                                ' and are always sent as 0.
                                prmNetBo(10).Value = 0

                                'world OTRO_DOS_MENOS
                                prmNetBo(12) = New SqlParameter
                                prmNetBo(12).ParameterName = "@conbo_otro_dos"
                                prmNetBo(12).Precision = 18
                                prmNetBo(12).Scale = 2
                                prmNetBo(12).DbType = DbType.Double
                                prmNetBo(12).Value = 0

                                'world OTRO_MAS_TRES
                                prmNetBo(13) = New SqlParameter
                                prmNetBo(13).ParameterName = "@conbo_otro_tres"
                                prmNetBo(13).Precision = 18
                                prmNetBo(13).Scale = 2
                                prmNetBo(13).DbType = DbType.Double
                                prmNetBo(13).Value = 0

                                'world NETO
                                prmNetBo(14) = New SqlParameter
                                prmNetBo(14).ParameterName = "@conbo_neto"
                                prmNetBo(14).Precision = 18
                                prmNetBo(14).Scale = 2
                                prmNetBo(14).DbType = DbType.Double
                                ' The stored net is the a_pagar amount, not the neto column used
                                ' for the credit/cash split and the percentage.
                                prmNetBo(14).Value = CDbl(drFox("a_pagarbs")) + CDbl(drFox("a_pagaruss"))

                                'world TARJETA
                                prmNetBo(25) = New SqlParameter
                                prmNetBo(25).ParameterName = "@conbo_tarjeta"
                                prmNetBo(25).Size = 100
                                prmNetBo(25).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(25).Value = ""

                                'world ESTATUS
                                prmNetBo(24) = New SqlParameter
                                prmNetBo(24).ParameterName = "@conbo_estatus"
                                prmNetBo(24).Size = 50
                                prmNetBo(24).SqlDbType = SqlDbType.NVarChar
                                ' A zero or blank nota_debito marks the ticket CANCELADO. Any other
                                ' value marks it ACTIVO.
                                If IsDBNull(drFox("nota_debito")) OrElse CDbl(drFox("nota_debito")) = 0 Then
                                    prmNetBo(24).Value = "CANCELADO"
                                Else
                                    prmNetBo(24).Value = "ACTIVO"
                                End If

                                'world DOMESTICO_INTER
                                prmNetBo(21) = New SqlParameter
                                prmNetBo(21).ParameterName = "@conbo_domint"
                                prmNetBo(21).Size = 50
                                prmNetBo(21).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(21).Value = ""

                                'world SERIE_FACTURA
                                prmNetBo(26) = New SqlParameter
                                prmNetBo(26).ParameterName = "@conbo_seriefac"
                                prmNetBo(26).Size = 50
                                prmNetBo(26).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(26).Value = ""

                                'world NUMERO_FACTURA
                                prmNetBo(20) = New SqlParameter
                                prmNetBo(20).ParameterName = "@conbo_numfac"
                                prmNetBo(20).Precision = 18
                                prmNetBo(20).Scale = 0
                                prmNetBo(20).DbType = DbType.Double
                                ' The invoice number reuses the nota_debito cell, with 0 for a
                                ' blank cell, so it is also the value that sets the status above.
                                If Not IsDBNull(drFox("nota_debito")) Then
                                    prmNetBo(20).Value = CDbl(drFox("nota_debito"))
                                Else
                                    prmNetBo(20).Value = 0
                                End If

                                'world MARCA
                                prmNetBo(19) = New SqlParameter
                                prmNetBo(19).ParameterName = "@conbo_marcar"
                                prmNetBo(19).DbType = DbType.Int16
                                prmNetBo(19).Value = 0

                                'world OBSERVACIONES
                                prmNetBo(17) = New SqlParameter
                                prmNetBo(17).ParameterName = "@conbo_observaciones"
                                prmNetBo(17).Size = 255
                                prmNetBo(17).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(17).Value = drFox("observaciones") & ""

                                'world NUMERO_CONCIL
                                prmNetBo(6) = New SqlParameter
                                prmNetBo(6).ParameterName = "@conbo_concil_num"
                                prmNetBo(6).DbType = DbType.Int16
                                ' Both reconciliation counters are fixed at 2 for rows loaded by
                                ' this routine.
                                prmNetBo(6).Value = 2

                                'world CANTIDAD_CONCIL
                                prmNetBo(5) = New SqlParameter
                                prmNetBo(5).ParameterName = "@conbo_concil_cant"
                                prmNetBo(5).DbType = DbType.Int16
                                prmNetBo(5).Value = 2

                                'world BOLETO_IWPRO
                                prmNetBo(1) = New SqlParameter
                                prmNetBo(1).ParameterName = "@conbo_boleto_iwpro"
                                prmNetBo(1).Size = 50
                                prmNetBo(1).SqlDbType = SqlDbType.NVarChar
                                prmNetBo(1).Value = ""
                                'world RUTAS
                                prmNetBo(7) = New SqlParameter
                                prmNetBo(7).ParameterName = "@conbo_ruta"
                                prmNetBo(7).Size = 255
                                prmNetBo(7).SqlDbType = SqlDbType.NVarChar
                                ' The route is trimmed text, with a blank cell passed as an empty
                                ' string.
                                prmNetBo(7).Value = Trim(CStr(drFox("ruta") & ""))

                                ' SqlClient binds stored procedure parameters by name, so the
                                ' order of these Add calls need not match the array indexes or the
                                ' procedure's declared order.
                                cmNetBo.Parameters.Add(prmNetBo(2))
                                cmNetBo.Parameters.Add(prmNetBo(0))
                                cmNetBo.Parameters.Add(prmNetBo(15))
                                cmNetBo.Parameters.Add(prmNetBo(8))
                                cmNetBo.Parameters.Add(prmNetBo(9))
                                cmNetBo.Parameters.Add(prmNetBo(23))
                                cmNetBo.Parameters.Add(prmNetBo(22))
                                cmNetBo.Parameters.Add(prmNetBo(18))
                                cmNetBo.Parameters.Add(prmNetBo(3))
                                cmNetBo.Parameters.Add(prmNetBo(16))
                                cmNetBo.Parameters.Add(prmNetBo(4))
                                cmNetBo.Parameters.Add(prmNetBo(10))
                                cmNetBo.Parameters.Add(prmNetBo(12))
                                cmNetBo.Parameters.Add(prmNetBo(13))
                                cmNetBo.Parameters.Add(prmNetBo(14))
                                cmNetBo.Parameters.Add(prmNetBo(25))
                                cmNetBo.Parameters.Add(prmNetBo(24))
                                cmNetBo.Parameters.Add(prmNetBo(21))
                                cmNetBo.Parameters.Add(prmNetBo(26))
                                cmNetBo.Parameters.Add(prmNetBo(20))
                                cmNetBo.Parameters.Add(prmNetBo(19))
                                cmNetBo.Parameters.Add(prmNetBo(17))
                                cmNetBo.Parameters.Add(prmNetBo(6))
                                cmNetBo.Parameters.Add(prmNetBo(5))
                                cmNetBo.Parameters.Add(prmNetBo(1))
                                cmNetBo.Parameters.Add(prmNetBo(7))

                                Try
                                    ' A failed insert closes the Excel connection and returns
                                    ' False at once. Rows already inserted stay pending in the
                                    ' caller's transaction.
                                    cmNetBo.ExecuteScalar()
                                Catch ex As Exception
                                    cnConexionFox.Close()
                                    Return False
                                End Try
                            End If
                        Loop
                        ' Reached only after every row has been read. Closing the reader before
                        ' the connection releases the sheet.
                        drFox.Close()
                        cnConexionFox.Close()

                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    ' Any other exception, such as a failed open of the file, a bad query or a
                    ' failed CDbl or CDate conversion, also closes the Excel connection and
                    ' reports failure with False.
                    cnConexionFox.Close()
                    Return False
                End Try

        End Select

    End Function

#End Region


End Module

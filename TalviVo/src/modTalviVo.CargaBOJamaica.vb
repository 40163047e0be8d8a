' Imports a "BO" worksheet from an Excel back-office workbook into the SQL Server table
' tsr_conciliacion_backoffice for one reconciliation. Rows are read in order: rows with a value in
' the first column set state flags and pick up a file-wide issue date, and rows after the "ISSUES"
' marker are treated as tickets. Each ticket is looked up in tsr_conciliacion_bsp to get its issue
' date, cancellation fee and commission percentage before the insert. All SQL commands share the
' caller's connection and transaction, so committing or rolling back is left to the caller.
Imports System.Data.SqlClient
Imports System.Math

Partial Module modTalviVo

    ''' <summary>
    ''' Returns True once the whole sheet has been read, and False after showing a message in the
    ''' language set by intIdioma on any failure. Only intBO = 11 has a branch, so any other value
    ''' returns the Boolean default, False, without touching either data source.
    ''' </summary>
    Public Function InfoBONetJAM(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As DateTime, ByVal dtFecFin As DateTime, ByVal dblIdConcil As Double, ByVal dtFecIniVal As DateTime, ByVal dtFecFinVal As DateTime, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean
        Select Case intBO

            Case 11

                ' The OLE DB connection is opened on the Excel file, and the SqlCommands below run
                ' on cnOtr.
                Dim cnn As New System.Data.OleDb.OleDbConnection

                Dim strSql As String
                Dim cmd As System.Data.OleDb.OleDbCommand
                Dim myRecord As System.Data.OleDb.OleDbDataReader
                Dim cmdInsert As SqlCommand
                Dim cmdSelect As SqlCommand
                Dim cmdCom As SqlCommand
                Dim cmdOtro1 As SqlCommand


                'Variables
                Dim strBoleto As String, strNumBol As String, strBoletoBO As String
                ' Running count of inserted rows, written as conbo_id, so ids within one import go
                ' 1, 2, 3 in sheet order.
                Dim cSeg As Integer
                Dim intAux As Integer
                Dim dblTK As Double
                Dim dblOtro1 As Double
                Dim dblPorcen As Double, dblNeto As Double
                ' boo turns True at the "ISSUES" marker row and never turns back, so every later
                ' row may become a ticket. bNum records that the two-character day test threw an
                ' exception.
                Dim boo As Boolean, bNum As Boolean
                ' blnFecha makes the file date get parsed only once, from the first qualifying
                ' row. blnDirBuscada stops the address test after its first match, and
                ' blnDirEspecial then selects the higher transaction-charge rate.
                Dim blnFecha As Boolean
                Dim blnDirBuscada As Boolean
                Dim blnDirEspecial As Boolean

                Dim dblNumBoleto As Double
                Dim blnProv As Boolean

                Dim rd As SqlDataReader

                Dim dtFecEmiss As DateTime

                ' Holds the file-wide issue date text. It is the fallback emission date for
                ' tickets that have no BSP record.
                Dim strFecha As String
                Dim Dia As String, Mes As String, Ano As String
                Dim strStatusPass As String

                Dim dblSupP As Double
                Dim dblLocaP As Double
                Dim dblLocaS As Double 'Local Sales Incentive
                Dim dblCTx As Double 'Cargo por Transacción

                ' Jet 4.0 reads the workbook as an Excel 97-2003 source. HDR=YES treats the first
                ' row as column names, and IMEX=1 reads mixed-type columns as text, which is why
                ' cells are converted with CStr/CDbl below.
                cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";" & "Extended Properties=" & """Excel 8.0;HDR=YES;IMEX=1"""

                Try
                    cnn.Open()
                    If cnn Is Nothing Then
                        InfoBONetJAM = False
                    Else

                        cmd = New System.Data.OleDb.OleDbCommand
                        cmd.Connection = cnn

                        ' Each SqlCommand is enlisted in myTrans. A command on a connection with
                        ' an open transaction must carry that transaction, or SqlClient raises an
                        ' error.
                        cmdInsert = New SqlCommand
                        cmdInsert.Connection = cnOtr
                        cmdInsert.Transaction = myTrans

                        cmdSelect = New SqlCommand
                        cmdSelect.Connection = cnOtr
                        cmdSelect.Transaction = myTrans

                        cmdOtro1 = New SqlCommand
                        cmdOtro1.Connection = cnOtr
                        cmdOtro1.Transaction = myTrans

                        cmdCom = New SqlCommand
                        cmdCom.Connection = cnOtr
                        cmdCom.Transaction = myTrans

                        cSeg = 0
                        intAux = 0
                        dblSupP = 0
                        dblLocaP = 0
                        dblLocaS = 0
                        dblPorcen = 0
                        dblTK = 0
                        dblCTx = 0
                        dblNeto = 0
                        dblOtro1 = 0

                        boo = False
                        blnProv = False
                        blnDirBuscada = False
                        blnDirEspecial = False
                        blnFecha = False
                        bNum = False

                        ' Reads the sheet named BO. Columns are addressed by position only (0, 1,
                        ' 5, 13, 18, 23, 32, 38, 42, 44, 51, 52), so changing the sheet layout
                        ' changes the meaning of every field.
                        strSql = "SELECT * "
                        strSql &= "FROM [BO$] "
                        cmd.CommandText = strSql
                        myRecord = cmd.ExecuteReader
                        ' Rows are handled strictly in order. The marker, the address and the date
                        ' must appear in first-column rows before the ticket rows that depend on
                        ' them.
                        While myRecord.Read
                            ' A row with a value in column 0 is treated as a header or summary row
                            ' and is never inserted. Only rows whose column 0 is empty can become
                            ' tickets.
                            If Not IsDBNull(myRecord.Item(0)) Then
                                If Trim(CStr(myRecord.Item(0))) = "ISSUES" Then
                                    boo = True
                                End If

                                If Not IsDBNull(myRecord.Item(0)) Then
                                    ' Checks column 0 against a fixed address literal. The first
                                    ' match sets the special-rate flag for the rest of the file.
                                    If Not blnDirBuscada Then
                                        If myRecord.Item(0) = "48 Sample Avenue" Then
                                            blnDirEspecial = True
                                            blnDirBuscada = True
                                        End If
                                    End If
                                End If

                                ' Column 52 of the first header row that has it supplies the issue
                                ' date. Later values are ignored because blnFecha is then True.
                                If Not IsDBNull(myRecord.Item(52)) Then 'Fecha de Emisión
                                    If Not blnFecha Then

                                        ' Skips the first four characters and takes up to 11. The
                                        ' length of the remainder decides how day, month and year
                                        ' are split.
                                        strFecha = Mid(myRecord.Item(52), 5, 11)

                                        ' Length 10 means two-digit parts, for example
                                        ' "15-06-2012" gives 15, 06, 2012. Length 8 means
                                        ' one-digit parts, for example "6-5-2012" gives 6, 5,
                                        ' 2012.
                                        If Len(strFecha) = 10 Then
                                            Dia = Mid(strFecha, 1, 2)
                                            Mes = Mid(strFecha, 4, 2)
                                            Ano = Mid(strFecha, 7, 4)
                                        ElseIf Len(strFecha) = 8 Then
                                            Dia = Mid(strFecha, 1, 1)
                                            Mes = Mid(strFecha, 3, 1)
                                            Ano = Mid(strFecha, 5, 4)
                                        ElseIf Len(strFecha) = 9 Then
                                            'Se aplica el siguiente código para saber el tipo de formato de fecha que tiene el archivo del Backoffice
                                            'Hay archivos que traen 6-15-2012 y otros que traen 06-15-2012 y se tienen que detectar los meses
                                            'que tiene un 0 a la izquierda en formato no americano
                                            Try
                                                ' For length 9, this decides whether the first part
                                                ' has two digits. If converting the first two
                                                ' characters throws, a one-digit first part is
                                                ' assumed.
                                                intAux = CInt(Mid(strFecha, 1, 2))
                                            Catch ex As Exception
                                                bNum = True
                                            End Try

                                            ' Worked case without an exception: "15-6-2012" gives
                                            ' Dia "15", Mes "6", Ano "2012". When the conversion
                                            ' threw, a layout such as "6-15-2012" gives Dia "6",
                                            ' Mes "15", Ano "2012".
                                            If Not bNum Then
                                                Dia = Mid(strFecha, 1, 2)
                                                Mes = Mid(strFecha, 4, 1)
                                                Ano = Mid(strFecha, 6, 4)
                                            Else
                                                Dia = Mid(strFecha, 1, 1)
                                                Mes = Mid(strFecha, 3, 2)
                                                Ano = Mid(strFecha, 6, 4)
                                            End If
                                        End If

                                        ' The text is reformatted only when the first part exceeds
                                        ' 12, as in "15-06-2012" becoming "15/06/2012". When the
                                        ' second part exceeds 12, or both parts are 12 or less,
                                        ' the original text is kept and CDate reads it later using
                                        ' the current culture.
                                        If CInt(Mes) > 12 Then
                                            strFecha = strFecha
                                        ElseIf CInt(Dia) > 12 Then
                                            strFecha = Dia & "/" & Mes & "/" & Ano
                                        Else
                                            strFecha = strFecha
                                        End If

                                        blnFecha = True
                                    End If
                                End If
                            Else
                                ' Ticket rows need an empty column 0, a value in column 1 and the
                                ' ISSUES marker already seen.
                                If Not IsDBNull(myRecord.Item(1)) Then
                                    If boo Then
                                        If Not IsDBNull(myRecord.Item(1)) Then
                                            ' The column 1 text is stored as conbo_codigo through
                                            ' the @codigo parameter.
                                            strNumBol = CStr(myRecord.Item(1))
                                        Else
                                            strNumBol = "0"
                                        End If

                                        If Not IsDBNull(myRecord.Item(1)) Then
                                            ' "VOID" in column 1 marks the ticket CANCEL, and any
                                            ' other value marks it ACTIVE.
                                            If Trim(CStr(myRecord.Item(1)) & "") = "VOID" Then
                                                strStatusPass = "CANCEL"
                                            Else
                                                strStatusPass = "ACTIVE"
                                            End If
                                        Else
                                            strStatusPass = "CANCEL"
                                        End If

                                        ' The ticket key for BSP lookups is at most the first 10
                                        ' characters of column 5, with dashes left in.
                                        If Len(CStr(myRecord.Item(5))) > 10 Then
                                            strBoleto = Left(CStr(myRecord.Item(5)), 10)
                                        Else
                                            strBoleto = CStr(myRecord.Item(5))
                                        End If

                                        blnProv = False
                                        ' If the key does not convert to a number, blnProv is set
                                        ' and the row is skipped with no insert and no cSeg
                                        ' increment.
                                        Try
                                            dblNumBoleto = CDbl(strBoleto)
                                        Catch ex As Exception
                                            blnProv = True
                                        End Try

                                        If Not blnProv Then

                                            ' First lookup: the BSP emission date for this ticket,
                                            ' matched on conbsp_boleto.
                                            strSql = ""
                                            strSql = "Select "
                                            strSql &= "conbsp_fecha_emision "
                                            strSql &= "From "
                                            strSql &= "tsr_conciliacion_bsp "
                                            strSql &= "Where "
                                            strSql &= "conbsp_boleto = '" & strBoleto & "' "

                                            Try
                                                cmdSelect.CommandText = strSql
                                                rd = cmdSelect.ExecuteReader
                                                ' If no BSP row exists, the file-wide date text from
                                                ' column 52 is used. If that text is not a valid
                                                ' date for CDate, the catch below ends the import.
                                                If rd.Read Then
                                                    dtFecEmiss = CDate(rd.Item("conbsp_fecha_emision"))
                                                Else
                                                    dtFecEmiss = CDate(strFecha)
                                                End If
                                                ' Each reader must be closed before the next command
                                                ' runs on the same connection. Without Multiple
                                                ' Active Result Sets, SqlClient does not allow a
                                                ' second open reader.
                                                rd.Close()
                                            Catch ex As Exception
                                                ' Any lookup failure shows the message and exits
                                                ' with False. Rows inserted so far stay inside the
                                                ' caller's transaction.
                                                rd.Close()
                                                InfoBONetJAM = False
                                                Select Case intIdioma
                                                    Case 1 'Español
                                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2 'Inglés
                                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3 'Portugués
                                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Function
                                            End Try

                                            ' Second lookup: the BSP cancellation fee, stored as
                                            ' conbo_otro_uno. It is 0 when the ticket is not in
                                            ' BSP.
                                            strSql = ""
                                            strSql = "Select "
                                            strSql &= "conbsp_gto_anulacion "
                                            strSql &= "From "
                                            strSql &= "tsr_conciliacion_bsp "
                                            strSql &= "Where "
                                            strSql &= "conbsp_boleto = '" & strBoleto & "' "

                                            Try
                                                cmdOtro1.CommandText = strSql
                                                rd = cmdOtro1.ExecuteReader
                                                If rd.Read Then
                                                    dblOtro1 = CDbl(rd.Item("conbsp_gto_anulacion"))
                                                Else
                                                    dblOtro1 = 0
                                                End If
                                                rd.Close()
                                            Catch ex As Exception
                                                rd.Close()
                                                InfoBONetJAM = False
                                                Select Case intIdioma
                                                    Case 1 'Español
                                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2 'Inglés
                                                        MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3 'Portugués
                                                        MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Function
                                            End Try

                                            ' The stored ticket number is column 5 trimmed, with
                                            ' dashes removed and cut to 10 characters. For example
                                            ' "123-4567890123" becomes "1234567890".
                                            strBoletoBO = Trim(CStr(myRecord.Item(5) & "")) & ""
                                            strBoletoBO = Replace(strBoletoBO, "-", "")
                                            strBoletoBO = Mid(strBoletoBO, 1, 10)
                                            ' An empty cleaned value means no insert, so cSeg
                                            ' counts only the rows that are written.
                                            If Len(strBoletoBO) > 0 Then
                                                cSeg = cSeg + 1
                                                dblNeto = 0
                                                ' Empty amount cells count as 0. Column 13 goes to
                                                ' conbo_contado and column 18 to conbo_credito.
                                                If Not IsDBNull(myRecord.Item(13)) Then
                                                    dblSupP = CDbl(myRecord.Item(13))
                                                Else
                                                    dblSupP = 0
                                                End If
                                                If Not IsDBNull(myRecord.Item(18)) Then
                                                    dblLocaP = CDbl(myRecord.Item(18))
                                                Else
                                                    dblLocaP = 0
                                                End If

                                                ' The column 23 amount is preferred. If it is empty,
                                                ' column 32 rounded to 2 decimals is used, and if
                                                ' both are empty the amount is 0.
                                                If Not IsDBNull(myRecord.Item(23)) Then
                                                    dblLocaS = CDbl(myRecord.Item(23))
                                                ElseIf Not IsDBNull(myRecord.Item(32)) Then
                                                    dblLocaS = Math.Round(CDbl(myRecord.Item(32)), 2)
                                                Else
                                                    dblLocaS = 0
                                                End If

                                                ' Column 38 gives the default commission percentage,
                                                ' rounded to 2 decimals. The BSP check below may
                                                ' replace it.
                                                If Not IsDBNull(myRecord.Item(38)) Then
                                                    dblPorcen = Math.Round(CDbl(myRecord.Item(38)), 2)
                                                Else
                                                    dblPorcen = 0
                                                End If

                                                ' Column 42 is the commission amount. It drives both
                                                ' the transaction charge and the net.
                                                If Not IsDBNull(myRecord.Item(42)) Then
                                                    dblTK = CDbl(myRecord.Item(42))
                                                Else
                                                    dblTK = 0
                                                End If

                                                'Se incluyó el campo conbsp_comision como condición para tomar el porcentaje de comisión del BSP
                                                strSql = "Select "
                                                strSql &= "conbsp_boleto, conbsp_comision, conbsp_pct_comision "
                                                strSql &= "From "
                                                strSql &= "tsr_conciliacion_bsp "
                                                strSql &= "Where "
                                                strSql &= "conbsp_boleto = '" & strBoleto & "' "

                                                ' The BSP percentage replaces the sheet percentage
                                                ' only when the BSP commission amount equals dblTK
                                                ' exactly. The comparison is a Double equality, so
                                                ' 100 and 100.004 count as different. Otherwise the
                                                ' sheet value stays.
                                                Try
                                                    cmdCom.CommandText = strSql
                                                    rd = cmdCom.ExecuteReader
                                                    If rd.Read Then
                                                        If CDbl(rd.Item("conbsp_comision")) = dblTK Then
                                                            dblPorcen = CDbl(rd.Item("conbsp_pct_comision"))
                                                        Else
                                                            dblPorcen = dblPorcen
                                                        End If
                                                    Else
                                                        dblPorcen = dblPorcen
                                                    End If
                                                    rd.Close()
                                                Catch ex As Exception
                                                    rd.Close()
                                                    InfoBONetJAM = False
                                                    Select Case intIdioma
                                                        Case 1 'Español
                                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 2 'Inglés
                                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 3 'Portugués
                                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Function
                                                End Try

                                                'DEFINIENDO EL IVA DE LAS COMISIONES
                                                If blnDirEspecial Then
                                                    ' Transaction charge on the commission, rounded to 2
                                                    ' decimals. For dblTK = 100 it is 16.5 with the
                                                    ' special address and 15 without.
                                                    dblCTx = Math.Round((dblTK * 16.5) / 100, 2) 'Cargo por Transacción
                                                Else
                                                    dblCTx = Math.Round((dblTK * 15) / 100, 2) 'Cargo por Transacción
                                                End If

                                                ' Net is computed only when column 44 has a value,
                                                ' otherwise it is 0. Example: SupP 1000, LocaS 50,
                                                ' TK 100, CTx 15 gives 935. With SupP 0 and LocaP
                                                ' 200 the net is -(100 + 15) = -115. When neither
                                                ' amount is positive, the first formula applies.
                                                If Not IsDBNull(myRecord.Item(44)) Then
                                                    If dblSupP > 0 Then 'Nota de Crédito
                                                        dblNeto = dblSupP + dblLocaS - dblTK - dblCTx
                                                    ElseIf dblLocaP > 0 Then 'Nota de Débito
                                                        dblNeto = (dblTK + dblCTx) * (-1)
                                                    Else
                                                        dblNeto = dblSupP + dblLocaS - dblTK - dblCTx
                                                    End If
                                                Else
                                                    dblNeto = 0
                                                End If

                                                strSql = ""
                                                ' Builds one backoffice row per ticket, listing the
                                                ' columns in the same order as the values that
                                                ' follow.
                                                strSql = "INSERT INTO tsr_conciliacion_backoffice("
                                                strSql &= "concil_id, "
                                                strSql &= "conbo_id, "
                                                strSql &= "conbo_codigo, "
                                                strSql &= "conbo_boleto, "
                                                strSql &= "conbo_fecha_emision, "
                                                strSql &= "conbo_contado, "
                                                strSql &= "conbo_credito, "
                                                strSql &= "conbo_impuestos, "
                                                strSql &= "conbo_pct_comision, "
                                                strSql &= "conbo_comision, "
                                                strSql &= "conbo_iva_comision, "
                                                strSql &= "conbo_otro_uno, "
                                                strSql &= "conbo_neto, "
                                                strSql &= "conbo_tarjeta, "
                                                strSql &= "conbo_estatus, "
                                                strSql &= "conbo_seriefac, "
                                                strSql &= "conbo_numfac, "
                                                strSql &= "conbo_domint, "
                                                strSql &= "conbo_observaciones, "
                                                strSql &= "conbo_boleto_iwpro, "
                                                strSql &= "conbo_ruta) "
                                                strSql &= "VALUES("
                                                strSql &= CStr(dblIdConcil) & ", "
                                                strSql &= CStr(cSeg) & ", "
                                                strSql &= "@codigo, "
                                                ' The ticket number is written as a bare numeric
                                                ' literal when IsNumeric accepts it, and otherwise
                                                ' as 0.
                                                If IsNumeric(strBoletoBO) Then
                                                    strSql &= "" & strBoletoBO & ", "
                                                Else
                                                    strSql &= "0, "
                                                End If
                                                ' yyyyMMdd is an unambiguous date literal for SQL
                                                ' Server, whatever the server's language or
                                                ' date-format settings.
                                                strSql &= "'" & Format(dtFecEmiss, "yyyyMMdd") & "', "
                                                ' Invariant culture keeps "." as the decimal
                                                ' separator. A comma from regional settings would
                                                ' split one amount into two values and break the
                                                ' column count.
                                                strSql &= dblSupP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblLocaP.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblLocaS.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblPorcen.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblTK.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblCTx.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblOtro1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                strSql &= dblNeto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                                ' Fixed values: empty card, status from column 1,
                                                ' empty invoice series, invoice number 0, type
                                                ' INTERNATIONAL, and empty iwpro ticket and route.
                                                strSql &= "'', "
                                                strSql &= "'" & strStatusPass & "', "
                                                strSql &= "'', "
                                                strSql &= "0, "
                                                strSql &= "'INTERNATIONAL', "
                                                ' Column 51 is bound as @observaciones only when
                                                ' present. The same test guards adding the parameter
                                                ' below, so the placeholder and the parameter always
                                                ' appear together.
                                                If Not IsDBNull(myRecord.Item(51)) Then
                                                    strSql &= "@observaciones, "
                                                Else
                                                    strSql &= "'', "
                                                End If
                                                strSql &= "'', "
                                                strSql &= "'')"

                                                cmdInsert.CommandText = strSql
                                                ' The command object is reused for every row, so old
                                                ' parameters must be cleared. Otherwise adding
                                                ' @codigo again would duplicate a name.
                                                cmdInsert.Parameters.Clear()
                                                cmdInsert.Parameters.AddWithValue("@codigo", strNumBol)
                                                If Not IsDBNull(myRecord.Item(51)) Then
                                                    cmdInsert.Parameters.AddWithValue("@observaciones", CStr(myRecord.Item(51)))
                                                End If
                                                ' Runs the insert inside the caller's transaction.
                                                ' The returned value is not used.
                                                cmdInsert.ExecuteScalar()
                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        End While

                        ' Reached only after every row has been read. The Excel connection is
                        ' closed here, and the SQL connection stays open for the caller.
                        myRecord.Close()
                        cnn.Close()

                        ' True means every qualifying row was inserted. Nothing has been committed
                        ' yet.
                        InfoBONetJAM = True
                    End If

                Catch ex As Exception
                    ' Failures outside the BSP lookups, such as opening the workbook, a bad
                    ' conversion or a failed insert, land here. The message is shown and False is
                    ' returned.
                    cnn.Close()
                    InfoBONetJAM = False
                    Select Case intIdioma
                        Case 1 'Español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'Inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'Portugués
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Function
                End Try
        End Select
    End Function

End Module

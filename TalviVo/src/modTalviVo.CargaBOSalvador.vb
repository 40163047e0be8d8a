Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Partial Module modTalviVo

    ''' <summary>
    ''' Loads every ticket row of the workbook's BO sheet into the reconciliation dblIdConcil
    ''' through InsertaBO, within the caller's transaction. Only intBO = 18 is handled; any other
    ''' value reads nothing and returns False. Returns True only when every numeric row was
    ''' inserted. On the first failure it returns False, and rows already inserted stay pending in
    ''' myTrans for the caller to commit or roll back.
    ''' </summary>
    Public Function InfoBONetSAL(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean
        'declaracion de variables
        Dim cnBoleto As OleDbConnection
        Dim cmExcel As OleDbCommand
        Dim cmdBO As SqlCommand
        Dim dblBoletoReci As Double
        ' dblComisionReci holds the value read from column 34. Despite its name, it is sent as
        ' @conbo_numfac and not as a commission.
        Dim dblComisionReci As Double
        Dim dblContado As Double
        Dim dblCredito As Double
        Dim dblImpuestos As Double
        Dim dblComision As Double
        Dim dblImpComision As Double
        Dim dblNeto As Double
        ' dtFechaEmision is not reset per row, but every inserted row sets it first from column 0
        ' or from dtFecFin.
        Dim dtFechaEmision As Date
        ' index is the 1-based count of rows the reader has returned so far, and it is sent as
        ' @conbo_id.
        Dim index As Integer
        Dim drExcel As OleDbDataReader
        Dim strCodigo As String
        Dim strEstatus As String
        Dim dblPorComision As Double
        Dim strRuta As String
        Dim strTarjeta As String
        ' strTrack holds the query text that is built for the OLE DB command.
        Dim strTrack As String

        Select Case intBO
            ' This loader handles back-office code 18. InfoBONetURG handles code 25 through
            ' eBO.URG, and both send the same InsertaBO parameter set.
            Case 18
                cnBoleto = New OleDbConnection
                ' HDR=YES takes the first row as column headers, and IMEX=1 makes Jet read
                ' mixed-type columns as text. Cells are read below by position, so the sheet's
                ' column order must stay fixed.
                cnBoleto.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                Try
                    ' Open throws when the file is missing, locked or not an Excel 8.0 workbook,
                    ' or when the Jet provider cannot load in the current process. The outer Catch
                    ' then returns False before any row is inserted.
                    cnBoleto.Open()

                    If Not cnBoleto Is Nothing Then

                        cmExcel = New OleDbCommand
                        cmExcel.Connection = cnBoleto

                        ' Every insert runs on the caller's connection and transaction, so the
                        ' whole load commits or rolls back with the rest of the caller's work.
                        cmdBO = New SqlCommand
                        ' cnOtr must already be open and myTrans must belong to it. SqlCommand
                        ' rejects a transaction from another connection when it executes, so the
                        ' load would end on the first ticket row with False.
                        cmdBO.Connection = cnOtr
                        cmdBO.Transaction = myTrans

                        index = 0
                        dblBoletoReci = 0
                        strRuta = ""
                        strTarjeta = ""
                        dblContado = 0
                        dblCredito = 0
                        strCodigo = ""
                        dblComisionReci = 0
                        dblImpuestos = 0
                        dblComision = 0
                        dblPorComision = 0
                        dblImpComision = 0
                        dblNeto = 0
                        strEstatus = ""


                        ' SELECT * returns every column, so the ordinals used below (0, 1, 4, 12,
                        ' 13, 15, 16, 18, 19, 33, 34, 35, 52) are sheet positions counted from 0.
                        ' Inserting a column in the sheet shifts every one of them.
                        strTrack = "SELECT *"
                        ' Sheet BO must have a header named Ticket. Rows that pass here are
                        ' filtered again by the numeric test on column 4.
                        strTrack = strTrack & "FROM [BO$] WHERE Ticket <> null OR Ticket <> '' Or Ticket IS NOT NULL "


                        cmExcel.CommandText = strTrack
                        ' The reader runs on cnBoleto and the inserts run on cnOtr, so the reader
                        ' can stay open while each row is inserted.
                        drExcel = cmExcel.ExecuteReader
                        Do While drExcel.Read
                            ' Counts every row returned, skipped ones included, so @conbo_id is
                            ' the row's position in the sheet and can have gaps. For example, if
                            ' row 3 is a totals line, the ids go 1, 2, 4.
                            index = index + 1
                            ' Reset per row so an empty cell sends 0 or "" instead of the previous
                            ' ticket's value.
                            dblBoletoReci = 0
                            strRuta = ""
                            strTarjeta = ""
                            dblContado = 0
                            dblCredito = 0
                            strCodigo = ""
                            dblComisionReci = 0
                            dblImpuestos = 0
                            dblComision = 0
                            dblPorComision = 0
                            dblNeto = 0
                            strEstatus = ""
                            dblImpComision = 0
                            ' Column 4 holds the ticket number. Rows where it is blank or not
                            ' numeric send nothing.
                            If IsNumeric(Trim(drExcel(4) & "")) Then
                                'Variables Excel
                                dblBoletoReci = drExcel(4)
                                ' A ticket with no issue date in column 0 is dated at the end of
                                ' the period, dtFecFin.
                                If Not IsDBNull(drExcel(0)) Then
                                    ' The implicit conversion to Date accepts a date cell or text
                                    ' that the current culture can parse. Other text throws and
                                    ' ends the load through the outer Catch. The date is not
                                    ' checked against dtFecIni or dtFecFin, so a ticket dated
                                    ' outside the period is inserted with its own date.
                                    dtFechaEmision = drExcel(0)
                                Else
                                    dtFechaEmision = dtFecFin
                                End If

                                If Not IsDBNull(drExcel(16)) Then
                                    ' Trim removes surrounding spaces, and the value goes to
                                    ' @conbo_codigo as NVarChar(50).
                                    strCodigo = Trim(drExcel(16) & "")
                                End If

                                If Not IsDBNull(drExcel(34)) Then
                                    ' Val keeps only the leading number and gives 0 for text. For
                                    ' example, "123A" becomes 123. This value is sent as
                                    ' @conbo_numfac.
                                    dblComisionReci = Val(drExcel(34) & "")
                                End If
                                ' Column 1 is a cancellation flag: false or empty means ACTIVO,
                                ' true means CANCELADO. A value CBool cannot convert throws and
                                ' ends the load with False.
                                If Not IsDBNull(drExcel(1)) Then
                                    ' CBool also takes numeric text, where 0 gives False (ACTIVO)
                                    ' and any other number gives True (CANCELADO). It also takes
                                    ' the words True and False in any letter case.
                                    If Not CBool(drExcel(1)) Then
                                        strEstatus = "ACTIVO"
                                    Else
                                        strEstatus = "CANCELADO"
                                    End If
                                Else
                                    ' An empty flag cell counts as active, the same as a false
                                    ' one.
                                    strEstatus = "ACTIVO"
                                End If
                                ' Route is taken as text from column 35.
                                If Not IsDBNull(drExcel(35)) Then
                                    ' The route is not trimmed, so leading or trailing spaces in
                                    ' the cell are kept.
                                    strRuta = drExcel(35) & ""
                                End If

                                ' Column 52 holds the card. CASH leaves it empty, and asterisks
                                ' are stripped from masked numbers. For example, "4111****1111"
                                ' becomes "41111111".
                                If Not IsDBNull(drExcel(52)) Then
                                    ' Only a cell that holds exactly CASH leaves strTarjeta empty.
                                    ' The test compares the whole value, so text around the word
                                    ' keeps it as card text.
                                    If drExcel(52) <> "CASH" Then
                                        ' Replace removes every asterisk, wherever it sits in the
                                        ' value.
                                        strTarjeta = Replace(drExcel(52), "*", "")
                                    End If
                                End If

                                ' Cash and credit amounts are stored net of taxes (column 15). For
                                ' example, 1500 paid with 300 tax stores 1200. A zero or empty
                                ' column leaves the amount at 0.
                                If Not IsDBNull(drExcel(18)) AndAlso drExcel(18) <> 0 Then
                                    ' Taxes are subtracted from whichever of cash and credit is
                                    ' non-zero. When both are non-zero, each loses the full tax.
                                    ' For example, cash 500, credit 1000 and tax 150 store 350 and
                                    ' 850.
                                    dblContado = drExcel(18) - IIf(IsDBNull(drExcel(15)), 0, drExcel(15))
                                End If

                                If Not IsDBNull(drExcel(19)) AndAlso drExcel(19) <> 0 Then
                                    dblCredito = drExcel(19) - IIf(IsDBNull(drExcel(15)), 0, drExcel(15))
                                End If

                                If Not IsDBNull(drExcel(15)) Then
                                    ' Taxes go to @conbo_impuestos unchanged, so for a cash-only
                                    ' ticket, cash plus taxes gives back the column 18 amount.
                                    dblImpuestos = drExcel(15)
                                End If

                                ' Column 12 is the commission percentage and column 13 the
                                ' commission amount.
                                If Not IsDBNull(drExcel(12)) Then
                                    ' The percentage is stored as given. Nothing below derives the
                                    ' commission from it.
                                    dblPorComision = drExcel(12)
                                End If

                                If Not IsDBNull(drExcel(13)) Then
                                    dblComision = drExcel(13)
                                Else
                                    dblComision = 0
                                End If

                                ' Net amount is taken as given in column 33, not recomputed from
                                ' the other columns.
                                If Not IsDBNull(drExcel(33)) Then
                                    ' An empty column 33 leaves the net at 0.
                                    dblNeto = drExcel(33)
                                End If

                                ' The commission VAT comes only from the column 13 amount and
                                ' never from the percentage in column 12. A zero or empty
                                ' commission gives 0.
                                If dblComision <> 0 Then
                                    ' 12.9% of the commission, rounded to 2 decimals with
                                    ' Math.Round's default round-half-to-even. For example, 250
                                    ' gives 32.25.
                                    dblImpComision = Round(dblComision * 12.9 / 100, 2)
                                Else
                                    dblImpComision = 0
                                End If

                                'inicializar
                                cmdBO.Parameters.Clear()
                                cmdBO.CommandType = CommandType.StoredProcedure
                                ' CommandType and CommandText are set again on every row. The
                                ' command keeps the connection and transaction it was given before
                                ' the loop.
                                cmdBO.CommandText = "InsertaBO"

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamIdConcil As New SqlParameter

                                ' Every parameter is a new SqlParameter created per row and added
                                ' after Parameters.Clear, so no value from the previous ticket can
                                ' carry over.
                                ParamIdConcil.ParameterName = "@concil_id"
                                ParamIdConcil.Precision = 18
                                ParamIdConcil.Scale = 0
                                ' DbType.Double sends the value as SQL float, and Precision and
                                ' Scale do not apply to that type. The amounts here therefore go
                                ' out unrounded by the client.
                                ParamIdConcil.DbType = DbType.Double
                                ParamIdConcil.Value = dblIdConcil
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamIndex As New SqlParameter

                                ' SaldoBOPolizaCALLANIX joins the extra-info table on concil_id
                                ' and conbo_id, so a ticket's id decides which extra-info row it
                                ' is summed with, if any.
                                ParamIndex.ParameterName = "@conbo_id"
                                ParamIndex.Precision = 18
                                ParamIndex.Scale = 0
                                ParamIndex.DbType = DbType.Double
                                ' index is an Integer and is sent as a float by DbType.Double. For
                                ' example, 7 goes out as 7.
                                ParamIndex.Value = index

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamConbo_codigo As New SqlParameter

                                ParamConbo_codigo.ParameterName = "@conbo_codigo"
                                ParamConbo_codigo.Size = 50
                                ParamConbo_codigo.SqlDbType = SqlDbType.NVarChar
                                ParamConbo_codigo.Value = strCodigo
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamBoletoRecibo As New SqlParameter

                                ParamBoletoRecibo.ParameterName = "@conbo_boleto"
                                ParamBoletoRecibo.Precision = 18
                                ParamBoletoRecibo.Scale = 0
                                ParamBoletoRecibo.DbType = DbType.Double
                                ' Ticket numbers are sent as float, which holds whole numbers
                                ' exactly up to 2^53, about 9.0e15. A 13-digit ticket therefore
                                ' keeps every digit.
                                ParamBoletoRecibo.Value = dblBoletoReci

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamFechaEm As New SqlParameter

                                ParamFechaEm.ParameterName = "@conbo_fecha_emision"
                                ParamFechaEm.SqlDbType = SqlDbType.DateTime
                                ' If the cell carried a time of day, the time is sent with the
                                ' date. dtFecFin is sent exactly as the caller passed it.
                                ParamFechaEm.Value = dtFechaEmision
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamCredito As New SqlParameter

                                ParamCredito.ParameterName = "@conbo_credito"
                                ParamCredito.Precision = 18
                                ParamCredito.Scale = 2
                                ParamCredito.DbType = DbType.Double
                                ParamCredito.Value = dblCredito
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamContado As New SqlParameter

                                ParamContado.ParameterName = "@conbo_contado"
                                ParamContado.Precision = 18
                                ParamContado.Scale = 2
                                ParamContado.DbType = DbType.Double
                                ParamContado.Value = dblContado
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamImpuestos As New SqlParameter

                                ' SaldoBOPolizaCALLANIX sums conbo_impuestos for rows whose net,
                                ' credit and cash are all 0. A ticket with empty or zero columns
                                ' 18, 19 and 33 can therefore add its tax to that sum.
                                ParamImpuestos.ParameterName = "@conbo_impuestos"
                                ParamImpuestos.Precision = 18
                                ParamImpuestos.Scale = 2
                                ParamImpuestos.DbType = DbType.Double
                                ParamImpuestos.Value = dblImpuestos
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamPorcComision As New SqlParameter

                                ParamPorcComision.ParameterName = "@conbo_pct_comision"
                                ParamPorcComision.Precision = 18
                                ParamPorcComision.Scale = 2
                                ParamPorcComision.DbType = DbType.Double
                                ParamPorcComision.Value = dblPorComision
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamComision As New SqlParameter

                                ' The commission is sent positive, as read. InfoBONetURG negates
                                ' its commission before sending it.
                                ParamComision.ParameterName = "@conbo_comision"
                                ParamComision.Precision = 18
                                ParamComision.Scale = 2
                                ParamComision.DbType = DbType.Double
                                ParamComision.Value = dblComision

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamImpComision As New SqlParameter

                                ParamImpComision.ParameterName = "@conbo_iva_comision"
                                ParamImpComision.Precision = 18
                                ParamImpComision.Scale = 2
                                ParamImpComision.DbType = DbType.Double
                                ParamImpComision.Value = dblImpComision
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamOtro1 As New SqlParameter

                                ' The three other amounts are always 0 for this layout, as they
                                ' are in InfoBONetURG.
                                ParamOtro1.ParameterName = "@conbo_otro_uno"
                                ParamOtro1.Precision = 18
                                ParamOtro1.Scale = 2
                                ParamOtro1.DbType = DbType.Double
                                ParamOtro1.Value = 0
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamOtro2 As New SqlParameter

                                ParamOtro2.ParameterName = "@conbo_otro_dos"
                                ParamOtro2.Precision = 18
                                ParamOtro2.Scale = 2
                                ParamOtro2.DbType = DbType.Double
                                ParamOtro2.Value = 0
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamOtro3 As New SqlParameter

                                ParamOtro3.ParameterName = "@conbo_otro_tres"
                                ParamOtro3.Precision = 18
                                ParamOtro3.Scale = 2
                                ParamOtro3.DbType = DbType.Double
                                ParamOtro3.Value = 0
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamTotal As New SqlParameter

                                ' SaldoBOPolizaCALLANIX sums this net for active rows. The value
                                ' is never checked here against cash, credit, taxes or commission.
                                ParamTotal.ParameterName = "@conbo_neto"
                                ParamTotal.Precision = 18
                                ParamTotal.Scale = 2
                                ParamTotal.DbType = DbType.Double
                                ParamTotal.Value = dblNeto
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamTarjeta As New SqlParameter

                                ' strTarjeta is "" when the card cell is CASH, empty or holds
                                ' DBNull.
                                ParamTarjeta.ParameterName = "@conbo_tarjeta"
                                ParamTarjeta.Size = 100
                                ParamTarjeta.SqlDbType = SqlDbType.NVarChar
                                ParamTarjeta.Value = strTarjeta
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                Dim ParamEstatus As New SqlParameter

                                ' SaldoBOPolizaCALLANIX counts only rows whose status is exactly
                                ' ACTIVO, so CANCELADO rows drop out of its sums.
                                ParamEstatus.ParameterName = "@conbo_estatus"
                                ParamEstatus.Size = 50
                                ParamEstatus.SqlDbType = SqlDbType.NVarChar
                                ParamEstatus.Value = strEstatus
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamDomInt As New SqlParameter

                                ' SaldoBOPolizaCALLANIX compares conbo_domint by equality, so rows
                                ' from this loader count only in a balance requested for
                                ' DOMESTICO.
                                ParamDomInt.ParameterName = "@conbo_domint"
                                ParamDomInt.Size = 50
                                ParamDomInt.SqlDbType = SqlDbType.NVarChar
                                ' Every row from this layout is sent as DOMESTICO, whatever its
                                ' route.
                                ParamDomInt.Value = "DOMESTICO" 'Devuelde si es domestico o internacional
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamSerFac As New SqlParameter

                                ' An empty series is neither NC nor ND, so these rows pass the
                                ' series filter in SaldoBOPolizaCALLANIX.
                                ParamSerFac.ParameterName = "@conbo_seriefac"
                                ParamSerFac.Size = 50
                                ParamSerFac.SqlDbType = SqlDbType.NVarChar
                                ParamSerFac.Value = ""
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamNumFac As New SqlParameter

                                ' dblComisionReci comes from Val, so it is 0 when column 34 is
                                ' empty or starts with no number.
                                ParamNumFac.ParameterName = "@conbo_numfac"
                                ParamNumFac.Precision = 18
                                ParamNumFac.Scale = 0
                                ParamNumFac.DbType = DbType.Double
                                ParamNumFac.Value = dblComisionReci
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamMarcar As New SqlParameter

                                ' Every row is inserted with the mark value 0.
                                ParamMarcar.ParameterName = "@conbo_marcar"
                                ParamMarcar.DbType = DbType.Int16
                                ParamMarcar.Value = 0
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamObservaciones As New SqlParameter

                                ParamObservaciones.ParameterName = "@conbo_observaciones"
                                ParamObservaciones.Size = 255
                                ParamObservaciones.SqlDbType = SqlDbType.NVarChar
                                ParamObservaciones.Value = ""
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamConbo_concil_num As New SqlParameter

                                ' Both concil values are the constant 2, the same values that
                                ' InfoBONetURG sends.
                                ParamConbo_concil_num.ParameterName = "@conbo_concil_num"
                                ParamConbo_concil_num.DbType = DbType.Int16
                                ParamConbo_concil_num.Value = 2
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamConbo_concil_cant As New SqlParameter

                                ParamConbo_concil_cant.ParameterName = "@conbo_concil_cant"
                                ParamConbo_concil_cant.DbType = DbType.Int16
                                ParamConbo_concil_cant.Value = 2
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamBoletoIwpro As New SqlParameter

                                ' No value from the sheet goes here. The field is always an empty
                                ' string for this layout.
                                ParamBoletoIwpro.ParameterName = "@conbo_boleto_iwpro"
                                ParamBoletoIwpro.Size = 50
                                ParamBoletoIwpro.SqlDbType = SqlDbType.NVarChar
                                ParamBoletoIwpro.Value = ""
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                Dim ParamRuta As New SqlParameter

                                ' The route is sent with Size 255, and SqlClient cuts a longer
                                ' input string to that size.
                                ParamRuta.ParameterName = "@conbo_ruta"
                                ParamRuta.Size = 255
                                ParamRuta.SqlDbType = SqlDbType.NVarChar
                                ParamRuta.Value = strRuta
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                cmdBO.Parameters.Add(ParamIdConcil)
                                ' For a stored procedure, SqlClient binds parameters by name. The
                                ' order of these Adds does not matter, but every name must match a
                                ' parameter of InsertaBO.
                                cmdBO.Parameters.Add(ParamIndex)
                                cmdBO.Parameters.Add(ParamConbo_codigo)
                                cmdBO.Parameters.Add(ParamBoletoRecibo)
                                cmdBO.Parameters.Add(ParamFechaEm)
                                cmdBO.Parameters.Add(ParamCredito)
                                cmdBO.Parameters.Add(ParamContado)
                                cmdBO.Parameters.Add(ParamImpuestos)
                                cmdBO.Parameters.Add(ParamPorcComision)
                                cmdBO.Parameters.Add(ParamComision)
                                cmdBO.Parameters.Add(ParamImpComision)
                                cmdBO.Parameters.Add(ParamOtro1)
                                cmdBO.Parameters.Add(ParamOtro2)
                                cmdBO.Parameters.Add(ParamOtro3)
                                cmdBO.Parameters.Add(ParamTotal)
                                cmdBO.Parameters.Add(ParamTarjeta)
                                cmdBO.Parameters.Add(ParamEstatus)
                                cmdBO.Parameters.Add(ParamDomInt)
                                cmdBO.Parameters.Add(ParamSerFac)
                                cmdBO.Parameters.Add(ParamNumFac)
                                cmdBO.Parameters.Add(ParamMarcar)
                                cmdBO.Parameters.Add(ParamObservaciones)
                                cmdBO.Parameters.Add(ParamConbo_concil_num)
                                cmdBO.Parameters.Add(ParamConbo_concil_cant)
                                cmdBO.Parameters.Add(ParamBoletoIwpro)
                                cmdBO.Parameters.Add(ParamRuta)
                                Try
                                    ' The result of ExecuteScalar is discarded. Only whether the
                                    ' call throws affects the outcome.
                                    cmdBO.ExecuteScalar()
                                Catch ex As Exception
                                    ' Closes the spreadsheet connection so the file is released.
                                    ' Rows already inserted are left in myTrans.
                                    cnBoleto.Close()
                                    InfoBONetSAL = False
                                    ' Exit Function skips the remaining rows and the closing code
                                    ' after the loop.
                                    Exit Function
                                End Try
                            End If   'End IF
                        Loop
                        ' The reader is closed before the connection, and together they release
                        ' the workbook file once every row has been read.
                        drExcel.Close()
                        cnBoleto.Close()
                        ' True also covers a sheet with no numeric ticket rows, where nothing was
                        ' inserted.
                        InfoBONetSAL = True
                    Else
                        InfoBONetSAL = False
                    End If 'End IF
                Catch ex As Exception
                    ' Reached when the workbook cannot be opened or a cell cannot be converted. No
                    ' rows after the failing one are read.
                    cnBoleto.Close()
                    InfoBONetSAL = False
                End Try
        End Select
    End Function
End Module

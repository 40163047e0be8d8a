' Loads a back-office workbook into tsr_conciliacion_backoffice so it can be matched against BSP
' data for one reconciliation id. InfoBONetPAN picks a loader by back-office code, and only the
' PanAmerican branch has a body. That branch opens the workbook through Jet OLE DB and reads sheet
' BO row by row. Caption rows are skipped, and other text in the ninth column becomes the current
' codLinea. Numeric rows become ticket records: their code, type, date, status and domint are
' looked up in tsr_codigo_bsp and tsr_conciliacion_bsp before each insert. Every SQL command runs
' on the caller's connection and transaction, which the function neither commits nor rolls back.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Net.Mime.MediaTypeNames
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Dundas.Charting.WinControl
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.Shared
Imports System.Drawing.Color
Imports System.Math
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Globalization


Partial Module modTalviVo

    ''' <summary>
    ''' Language of the interface, the values intIdioma takes (1 Spanish, 2 English, 3 Portuguese).
    ''' </summary>
    Public Enum enumIdioma
        ''' <summary>
        ''' These values are compared with intIdioma when InfoBONetPAN reports an error; if
        ''' intIdioma holds a value outside 1 to 3, the error is not shown at all.
        ''' </summary>
        Español = 1
        Inglés = 2
        Portugués = 3
    End Enum

    ''' <summary>
    ''' Back-office systems InfoBONetPAN tells apart. intBO is the intSist code frmCaptura gives the
    ''' chosen cmbBO item; PanAmerican is the ALLEGRO workbook (28), whose captions InfoBONetPAN
    ''' skips. The other three have no loader yet and lie outside the cmbBO codes (0 to 30).
    ''' </summary>
    Public Enum enumBO
        PanAmerican = 28
        Sabre = 31
        Lufthansa = 32
        KLM = 33
    End Enum


    ''' <summary>
    ''' Returns True only when the whole BO sheet of the PanAmerican workbook has been read and
    ''' every detail row inserted. Any other intBO, including the empty Sabre, Lufthansa and KLM
    ''' cases, leaves the Boolean result at its default False. Rows inserted before a failure remain
    ''' pending in myTrans, so the caller must decide whether to roll them back.
    ''' </summary>
    Public Function InfoBONetPAN(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlTransaction, ByVal intBO As Integer) As Boolean

        ' Shared in turn by the code lookup and the ticket-data lookup. Each use closes it before
        ' the next command runs, because a SqlConnection without multiple active result sets
        ' permits only one open reader at a time.
        Dim rdReporte As SqlDataReader
        Dim myCommand As SqlCommand
        Dim OleDbCn As OleDbConnection


        ' Chooses the loader by back-office code; a value matching no case runs nothing, so the
        ' function returns False.
        Select Case intBO
            Case enumBO.Sabre

            Case enumBO.Lufthansa

            ' Four SqlCommand objects are bound to cnOtr and myTrans: myCommand finds the code by
            ' description, myCommandAux finds the fallback code by ticket, myCommand28fecha reads
            ' ticket data and myCommand28fecha2 does the insert. Each must carry myTrans, because
            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' the command is enlisted in it.
            Case enumBO.PanAmerican
                OleDbCn = New OleDbConnection()
                myCommand = New SqlCommand()
                myCommand.Connection = cnOtr
                myCommand.Transaction = myTrans

                Dim myCommandAux As SqlCommand
                myCommandAux = New SqlCommand()
                myCommandAux.Connection = cnOtr
                myCommandAux.Transaction = myTrans

                Dim myCommand28fecha As New SqlCommand
                myCommand28fecha.Connection = cnOtr

                myCommand28fecha.Transaction = myTrans

                Dim myCommand28fecha2 As New SqlCommand

                myCommand28fecha2.Connection = cnOtr
                myCommand28fecha2.Transaction = myTrans

                ' Jet 4.0 with Excel 8.0 reads .xls workbooks. HDR=YES makes the first sheet row
                ' the header, so the indexes below are zero-based data columns. IMEX=1 reads mixed
                ' columns as text, which is why column 8 can hold both captions and numbers and
                ' why values are tested with IsNumeric before conversion.
                OleDbCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";Extended Properties=" & Chr(34) & "Excel 8.0;HDR=YES;IMEX=1" & Chr(34)

                Try
                    OleDbCn.Open()

                    If OleDbCn IsNot Nothing Then

                        Dim myCommand28 As New OleDbCommand
                        myCommand28.Connection = OleDbCn

                        ' Numbers the detail rows of this call from 1 and is written as conbo_id;
                        ' it is not reset when codLinea changes, so ids stay distinct within one
                        ' call.
                        Dim contador As Integer = 0
                        ' codLinea is the only value meant to carry from one row to the next. The
                        ' amounts are reset at the start of each detail row, and the looked-up
                        ' code, type, status, domint and date are assigned on every path through a
                        ' detail row.
                        Dim dblboleto As Double = 0
                        Dim strTipoBoleto As String = ""
                        Dim strTarjeta As String = ""
                        Dim dblFee As Double = 0
                        Dim dblCredito As Double = 0
                        Dim codLinea As String = ""
                        Dim dblNumFac As Double = 0
                        Dim dblMontoafavor As Double = 0
                        Dim dblCreditoF As Double = 0
                        Dim dblneto As Double = 0
                        Dim dblIvaComision As Double = 0
                        Dim dblMaximoconcil As Double = 0
                        Dim strEstatus As String = ""
                        Dim dblDeposito As Double = 0
                        Dim strobservaciones As String = ""
                        Dim strCodigo As String = ""
                        Dim domint As String = ""
                        Dim dtFechaBoleto As Date

                        Dim strSQLa As String
                        strSQLa = "SELECT * "
                        ' The $ suffix is how Jet addresses a whole worksheet, here the one named
                        ' BO.
                        strSQLa &= "FROM [BO$] "

                        myCommand28.CommandText = strSQLa
                        Dim rdReporte1 As OleDbDataReader = myCommand28.ExecuteReader()

                        While rdReporte1.Read()
                            ' Rows with an empty column 8 are ignored entirely, so blank spacer
                            ' rows neither change codLinea nor produce a record.
                            If Not IsDBNull(rdReporte1(8)) Then

                                ' The first five characters of column 8 classify the row; rows
                                ' starting with any of the listed prefixes are captions and are
                                ' skipped without touching codLinea.
                                Select Case Left(CType(rdReporte1(8), String), 5)


                                    Case "ALLEG"
                                    Case "REPOR"
                                    Case "DESDE"
                                    Case "DETAL"
                                    Case "Credi"
                                    Case Else
                                        ' Any other text in column 8 becomes codLinea for the
                                        ' detail rows that follow, until the next such row. For
                                        ' example, one text row followed by three numeric rows
                                        ' gives three records, all looked up with that text.
                                        If Not IsNumeric(rdReporte1(8)) Then
                                            codLinea = CType(rdReporte1(8), String)
                                        Else
                                            ' A numeric column 8 marks a detail row, but the row
                                            ' is recorded only when column 1, the ticket, is
                                            ' present.
                                            If Not IsDBNull(rdReporte1(1)) Then
                                                contador = contador + 1
                                                dblFee = 0
                                                dblCredito = 0
                                                dblDeposito = 0
                                                dblMontoafavor = 0
                                                dblneto = 0
                                                dblCreditoF = 0
                                                dblMaximoconcil = 0
                                                strobservaciones = ""

                                                'boleto
                                                If IsNumeric(rdReporte1(1)) Then
                                                    dblboleto = rdReporte1(1)
                                                Else
                                                    ' Nothing assigned to a Double is 0, so a
                                                    ' non-numeric ticket is looked up and stored as
                                                    ' ticket 0.
                                                    dblboleto = Nothing
                                                End If

                                                ' Column 3 is written to conbo_contado; a
                                                ' non-numeric value leaves the 0 set above.
                                                If Not IsDBNull(rdReporte1(3)) Then
                                                    If IsNumeric(rdReporte1(3)) Then
                                                        dblFee = rdReporte1(3)
                                                    End If
                                                End If
                                                'credito
                                                If Not IsDBNull(4) Then
                                                    ' Column 4 is written to conbo_credito when numeric.
                                                    If IsNumeric(rdReporte1(4)) Then
                                                        dblCredito = CType(rdReporte1(4), Double)
                                                    End If
                                                End If

                                                ' The deposit takes column 5 when it is non-zero,
                                                ' otherwise column 6 when present. For example, 0 in
                                                ' column 5 and 80 in column 6 gives 80, while 45 in
                                                ' column 5 gives 45 whatever column 6 holds.
                                                If Not IsDBNull(5) Then
                                                    If IsNumeric(rdReporte1(5)) Then
                                                        If CType(rdReporte1(5), Double) = 0 Then
                                                            If Not IsDBNull(rdReporte1(6)) Then
                                                                If CType(rdReporte1(6), Double) = 0 Then
                                                                    dblDeposito = 0
                                                                Else
                                                                    dblDeposito = CType(rdReporte1(6), Double)
                                                                End If
                                                            End If
                                                        Else
                                                            dblDeposito = CType(rdReporte1(5), Double)

                                                        End If
                                                    End If

                                                End If

                                                ' Same rule for columns 7 and 8 into dblMontoafavor,
                                                ' which is written to conbo_impuestos. Column 7 is
                                                ' used when non-zero; otherwise column 8 is used,
                                                ' which is the same numeric cell that marked this as
                                                ' a detail row.
                                                If Not IsDBNull(7) Then
                                                    If IsNumeric(rdReporte1(7)) Then
                                                        If CType(rdReporte1(7), Double) = 0 Then
                                                            If Not IsDBNull(8) Then
                                                                If CType(rdReporte1(8), Double) = 0 Then
                                                                    dblMontoafavor = 0
                                                                Else
                                                                    dblMontoafavor = CType(rdReporte1(8), Double)
                                                                End If
                                                            End If
                                                        Else
                                                            dblMontoafavor = CType(rdReporte1(7), Double)
                                                        End If
                                                    End If
                                                End If


                                                ' Column 13 is written to conbo_pct_comision.
                                                If Not IsDBNull(rdReporte1(13)) Then
                                                    If IsNumeric(rdReporte1(13)) Then
                                                        dblneto = rdReporte1(13)
                                                    End If
                                                End If

                                                ' Column 14 changes sign before going to
                                                ' conbo_comision; 12.5 in the sheet is stored as
                                                ' -12.5.
                                                If Not IsDBNull(rdReporte1(14)) Then
                                                    If IsNumeric(rdReporte1(14)) Then
                                                        dblCreditoF = CType(rdReporte1(14), Double) * -1
                                                    End If
                                                End If

                                                If Not IsDBNull(rdReporte1(15)) Then
                                                    If IsNumeric(rdReporte1(15)) Then
                                                        ' Column 15 is not stored alone; it is added to the
                                                        ' deposit to form conbo_neto.
                                                        dblMaximoconcil = CType(rdReporte1(15), Double)
                                                    End If
                                                End If

                                                'observaciones
                                                If Not IsDBNull(rdReporte1(16)) Then
                                                    ' Column 16 becomes the remarks unless it begins
                                                    ' with Observ or is empty; either case leaves the
                                                    ' empty value set above.
                                                    If Not Left(CType(rdReporte1(16), String), 6) = "Observ" Then
                                                        If Not CType(rdReporte1(16), String) = "" Then
                                                            strobservaciones = CType(rdReporte1(16), String)
                                                        End If
                                                    End If
                                                Else
                                                    strobservaciones = ""
                                                End If

                                                ' Looks for a tsr_codigo_bsp description that
                                                ' contains codLinea anywhere. There is no ORDER BY,
                                                ' so if several descriptions match, the code comes
                                                ' from whichever row the server returns first.
                                                strSQLa = "SELECT codbsp_codigo, codbsp_clave_la, codbsp_descripcion "
                                                strSQLa &= "FROM "
                                                strSQLa &= "tsr_codigo_bsp "
                                                strSQLa &= "WHERE "
                                                strSQLa &= "codbsp_descripcion "
                                                strSQLa &= "LIKE "
                                                strSQLa &= "'%' + @codLinea + '%'"
                                                myCommand.CommandText = strSQLa
                                                ' Cleared first because the same command object is
                                                ' reused for every detail row.
                                                myCommand.Parameters.Clear()
                                                myCommand.Parameters.AddWithValue("@codLinea", codLinea)
                                                Try
                                                    rdReporte = myCommand.ExecuteReader
                                                    If rdReporte.Read Then
                                                        strCodigo = rdReporte.Item("codbsp_codigo")
                                                        rdReporte.Close()
                                                    Else
                                                        ' Closed before the fallback query because both
                                                        ' readers use cnOtr.
                                                        rdReporte.Close()

                                                        ' Fallback uses the code already stored for this
                                                        ' ticket under the same reconciliation id in
                                                        ' tsr_conciliacion_bsp, or 000 when the ticket is
                                                        ' not there either. dblIdConcil and dblboleto are
                                                        ' concatenated into the SQL text, so both must
                                                        ' remain numeric for the statement to parse.
                                                        strSQLa = "SELECT conbsp_codigo, conbsp_boleto "
                                                        strSQLa &= "FROM "
                                                        strSQLa &= "tsr_conciliacion_bsp "
                                                        strSQLa &= "WHERE "
                                                        strSQLa &= "concil_id = " & dblIdConcil & " AND "
                                                        strSQLa &= "conbsp_boleto = " & dblboleto 'boleto
                                                        myCommandAux.CommandText = strSQLa
                                                        Dim rdReporte_2 As SqlDataReader
                                                        Try
                                                            rdReporte_2 = myCommandAux.ExecuteReader
                                                            If Not rdReporte_2.Read Then
                                                                strCodigo = "000"
                                                            Else
                                                                strCodigo = rdReporte_2.Item("conbsp_codigo")
                                                            End If

                                                            rdReporte_2.Close()
                                                        Catch ex As Exception
                                                            ' Each handler closes the open reader and the
                                                            ' workbook, reports the message in the language set
                                                            ' by intIdioma and exits with False. Inserts already
                                                            ' made by this call stay in the caller's
                                                            ' transaction.
                                                            If rdReporte_2 IsNot Nothing Then rdReporte_2.Close()
                                                            OleDbCn.Close()
                                                            InfoBONetPAN = False
                                                            Select Case intIdioma
                                                                Case enumIdioma.Español
                                                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                                Case enumIdioma.Inglés
                                                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                                Case enumIdioma.Portugués
                                                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                            End Select
                                                            Exit Function
                                                        End Try

                                                    End If

                                                Catch ex As Exception
                                                    ' Same handling when the description lookup itself
                                                    ' fails.
                                                    If rdReporte IsNot Nothing Then rdReporte.Close()
                                                    OleDbCn.Close()
                                                    InfoBONetPAN = False
                                                    Select Case intIdioma
                                                        Case enumIdioma.Español
                                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Inglés
                                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Portugués
                                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Function
                                                End Try

                                                ' Reads the ticket's fecha_emision, type, status and
                                                ' domint from the BSP rows of the same
                                                ' reconciliation. When the ticket is absent, today's
                                                ' date, type NA and empty status and domint are
                                                ' used, so the record is still inserted.
                                                strSQLa = "SELECT conbsp_tipo_boleto, conbsp_fecha_emision, conbsp_estatus, conbsp_domint "
                                                strSQLa &= "FROM "
                                                strSQLa &= "tsr_conciliacion_bsp "
                                                strSQLa &= "WHERE "
                                                strSQLa &= "concil_id = " & dblIdConcil & " AND "
                                                strSQLa &= "conbsp_boleto = " & dblboleto 'boleto
                                                myCommand28fecha.CommandText = strSQLa
                                                Try
                                                    rdReporte = myCommand28fecha.ExecuteReader
                                                    If Not rdReporte.Read Then
                                                        dtFechaBoleto = Now().Date
                                                        strTipoBoleto = "NA"
                                                        strEstatus = ""
                                                        domint = ""
                                                    Else
                                                        ' These assignments need non-null columns; a DBNull
                                                        ' in any of them throws and ends in the Catch below.
                                                        dtFechaBoleto = rdReporte("conbsp_fecha_emision")
                                                        strTipoBoleto = rdReporte("conbsp_tipo_boleto")
                                                        strEstatus = rdReporte("conbsp_estatus")
                                                        domint = rdReporte("conbsp_domint")
                                                    End If
                                                    rdReporte.Close()
                                                Catch ex As Exception
                                                    rdReporte.Close()
                                                    OleDbCn.Close()
                                                    InfoBONetPAN = False
                                                    Select Case intIdioma
                                                        Case enumIdioma.Español
                                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Inglés
                                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Portugués
                                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Function
                                                End Try

                                                ' Inserts one back-office record per detail row. The
                                                ' mapping is positional, so the column list and the
                                                ' VALUES list must be kept in the same order.
                                                strSQLa = "INSERT INTO tsr_conciliacion_backoffice("
                                                strSQLa &= "concil_id, "
                                                strSQLa &= "conbo_id, "
                                                strSQLa &= "conbo_codigo, "
                                                strSQLa &= "conbo_boleto, "
                                                strSQLa &= "conbo_fecha_emision, "
                                                strSQLa &= "conbo_contado, "
                                                strSQLa &= "conbo_credito, "
                                                strSQLa &= "conbo_impuestos, "
                                                strSQLa &= "conbo_pct_comision, "
                                                strSQLa &= "conbo_comision, "
                                                strSQLa &= "conbo_iva_comision, "
                                                strSQLa &= "conbo_neto, "
                                                strSQLa &= "conbo_tarjeta, "
                                                strSQLa &= "conbo_estatus, "
                                                strSQLa &= "conbo_seriefac, "
                                                strSQLa &= "conbo_numfac, "
                                                strSQLa &= "conbo_domint, "
                                                strSQLa &= "conbo_observaciones, "
                                                strSQLa &= "conbo_boleto_iwpro, "
                                                strSQLa &= "conbo_ruta) "
                                                strSQLa &= "VALUES("
                                                strSQLa &= dblIdConcil & ", "
                                                strSQLa &= contador & ", "
                                                strSQLa &= "@codigo, "
                                                strSQLa &= dblboleto & ", "
                                                ' SQL Server reads an unseparated yyyyMMdd literal
                                                ' as a date regardless of its language and
                                                ' date-format settings.
                                                strSQLa &= "'" & Format(dtFechaBoleto, "yyyyMMdd") & "', "
                                                ' InvariantCulture keeps a period as the decimal
                                                ' separator. Under a comma-decimal locale, 12,5
                                                ' still reaches SQL as 12.5 instead of splitting
                                                ' into two values.
                                                strSQLa &= dblFee.ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= dblCredito.ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= dblMontoafavor.ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= dblneto.ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= dblCreditoF.ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= dblIvaComision.ToString(CultureInfo.InvariantCulture) & ", "
                                                ' conbo_neto is deposit plus column 15; a deposit of
                                                ' 120.5 and 30 in column 15 give 150.5.
                                                strSQLa &= (dblDeposito + dblMaximoconcil).ToString(CultureInfo.InvariantCulture) & ", "
                                                strSQLa &= "@tarjeta, "
                                                strSQLa &= "@estatus, "
                                                strSQLa &= "'', "
                                                strSQLa &= dblNumFac & ", "
                                                strSQLa &= "@domint, "
                                                strSQLa &= "@observaciones, "
                                                strSQLa &= "'', "
                                                strSQLa &= "'')"
                                                myCommand28fecha2.CommandText = strSQLa
                                                myCommand28fecha2.Parameters.Clear()
                                                ' Text fields are sent as parameters, so quotes in
                                                ' remarks, status or code need no escaping.
                                                myCommand28fecha2.Parameters.AddWithValue("@codigo", strCodigo)
                                                myCommand28fecha2.Parameters.AddWithValue("@tarjeta", strTarjeta)
                                                myCommand28fecha2.Parameters.AddWithValue("@estatus", strEstatus)
                                                myCommand28fecha2.Parameters.AddWithValue("@domint", domint)
                                                myCommand28fecha2.Parameters.AddWithValue("@observaciones", strobservaciones)
                                                Try
                                                    ' Runs the INSERT; the scalar result is not used.
                                                    myCommand28fecha2.ExecuteScalar()

                                                Catch ex As Exception
                                                    rdReporte.Close()
                                                    OleDbCn.Close()
                                                    InfoBONetPAN = False
                                                    Select Case intIdioma
                                                        Case enumIdioma.Español
                                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Inglés
                                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                        Case enumIdioma.Portugués
                                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Function
                                                End Try
                                            End If
                                        End If
                                End Select
                            End If

                        End While
                        ' Normal end: the sheet reader and the workbook are closed and True is
                        ' returned, while the inserts stay uncommitted in myTrans.
                        rdReporte1.Close()
                        OleDbCn.Close()


                        InfoBONetPAN = True


                    Else
                        InfoBONetPAN = False

                    End If
                Catch ex As Exception
                    ' Failures outside the inner handlers end here with False and no message
                    ' shown, such as the workbook failing to open or a cell failing a Double
                    ' conversion.
                    OleDbCn.Close()
                    InfoBONetPAN = False

                End Try

            Case enumBO.KLM

        End Select

    End Function

End Module

' Reads a back-office ticket sheet from an Excel workbook and writes one reconciliation row per
' numeric ticket into a SQL Server table, inside a transaction supplied by the caller. The
' workbook is read through an OLE DB Jet connection. Each qualifying sheet row triggers a
' provider-code lookup and then an INSERT, both through a single SqlCommand bound to the caller's
' connection and transaction. Only selector value 11 is handled, and the function reports success
' as True and any caught exception as False, leaving commit or rollback to the caller.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Data.OleDb

Partial Module modTalviVo


    ''' <summary>
    ''' cnOtr must already be open and myTrans must belong to it, because every SQL statement below
    ''' is bound to both; nothing is committed or rolled back here. dblIdConcil becomes concil_id on
    ''' every inserted row, and dtFecFin becomes the emission date of every row.
    ''' </summary>
    Public Function InfoBONetBAR(ByVal strArchBO As String, ByVal strIata As String, _
                                    ByVal dtFecIni As Date, ByVal dtFecFin As Date, _
                                    ByVal dblIdConcil As Double, _
                                    ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, _
                                    ByVal cnOtr As SqlClient.SqlConnection, _
                                    ByVal myTrans As SqlClient.SqlTransaction, _
                                    ByVal intBO As Integer) As Boolean

        Dim rstCodigo As SqlClient.SqlDataReader
        Dim db As OleDbConnection
        Dim cmd As OleDbCommand
        Dim cmdOtr As SqlClient.SqlCommand
        Dim strSQL As String
        Dim intNumReng As Integer
        Dim strNumBole As String
        Dim dblNumBole As Double
        Dim dblTarCred As Double
        Dim strCodProve As String
        Dim dblImpBase As Double
        Dim dblTarContado As Double
        Dim dblCom As Double
        Dim dblIva As Double
        Dim dblTot As Double
        Dim rstBO As OleDbDataReader
        Dim dblPct As Double
        Dim strEst As String


        ' Only the value 11 has a branch, so for any other intBO nothing is read and the function
        ' returns its default value, False.
        Select Case intBO

            Case 11 'NetBar
                'Conexion con Excel
                db = New OleDbConnection
                ' Jet 4.0 with "Excel 8.0" opens .xls workbooks. HDR=YES takes the first sheet row
                ' as column names, so it is not returned as data. IMEX=1 makes mixed-type columns
                ' come back as text, which is why the numeric cells below go through CType instead
                ' of being read as typed values.
                db.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                      "Data Source=" & strArchBO & ";" + _
                                      "Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
                ' Any exception, from opening the file through a failed INSERT, lands in the Catch
                ' below and yields False. Rows inserted before the failure stay pending in the
                ' caller's transaction.
                Try
                    'abre la base de excel
                    db.Open()
                    If db IsNot Nothing Then
                        cmd = New OleDb.OleDbCommand
                        cmd.Connection = db
                        'abre las conxion sql
                        cmdOtr = New SqlClient.SqlCommand
                        cmdOtr.Connection = cnOtr
                        cmdOtr.Transaction = myTrans

                        intNumReng = 0
                        strNumBole = ""
                        dblNumBole = 0
                        dblTarContado = 0
                        dblTarCred = 0
                        strCodProve = ""
                        dblImpBase = 0
                        dblPct = 0
                        dblCom = 0
                        dblIva = 0
                        dblTot = 0
                        strEst = ""

                        ' Reads the sheet named BO. Columns are addressed by position (0, 2, 4, 5,
                        ' 7, 8, 9, 11), so the sheet layout must keep that column order.
                        strSQL = "SELECT *"
                        strSQL += "FROM [BO$] WHERE F1 <> null OR F1 <> ''"
                        cmd.CommandText = strSQL
                        rstBO = cmd.ExecuteReader
                        While rstBO.Read
                            ' Counts every row the reader returns, including those skipped below,
                            ' so conbo_id can have gaps. For example, if the second data row has a
                            ' non-numeric ticket, the rows that are inserted get conbo_id 1 and 3.
                            intNumReng = intNumReng + 1
                            ' Every row-level value is reset here, so a null cell in this row
                            ' yields zero or empty instead of the value carried over from the
                            ' previous row.
                            strNumBole = ""
                            dblNumBole = 0
                            dblTarContado = 0
                            dblTarCred = 0
                            strCodProve = ""
                            dblImpBase = 0
                            dblPct = 0
                            dblCom = 0
                            dblIva = 0
                            dblTot = 0
                            strEst = ""

                            ' Asterisks are stripped before the numeric test, so a cell "*123"
                            ' becomes "123" and is accepted as ticket 123. A cell that is still
                            ' non-numeric after this, such as a text label, skips the whole row.
                            strNumBole = Trim(Replace(rstBO.Item(0), "*", ""))
                            If IsNumeric(strNumBole) Then

                                dblNumBole = CType(strNumBole, Double)
                                ' Column 2 holds the base amount, and only when it is present is
                                ' the provider code looked up. Otherwise strCodProve stays empty
                                ' and is inserted as an empty code.
                                If Not IsDBNull(rstBO.Item(2)) Then
                                    dblImpBase = CType(rstBO.Item(2), Double)
                                    strSQL = "SELECT codbsp_codigo FROM tsr_codigo_bsp " & _
                                             "WHERE codbsp_clave_la = @clave"
                                    cmdOtr.CommandText = strSQL
                                    cmdOtr.Parameters.Clear()
                                    ' Concatenating with "" turns a DBNull in column 4 into an
                                    ' empty string, so the parameter always receives a string.
                                    cmdOtr.Parameters.AddWithValue("@clave", "" & rstBO.Item(4))
                                    rstCodigo = cmdOtr.ExecuteReader
                                    ' Only the first matching code is used. If there is no match,
                                    ' the code stays empty.
                                    If rstCodigo.Read Then
                                        strCodProve = rstCodigo.Item("codbsp_codigo")
                                    End If
                                    ' The reader must be closed before the INSERT, because a
                                    ' SqlConnection without multiple active result sets cannot run
                                    ' another command while a reader is open on it.
                                    rstCodigo.Close()
                                End If

                                ' The column 5 amount goes to exactly one of credit or cash,
                                ' chosen by column 11. "C/C" selects credit, while any other text
                                ' (including "Voided") or a null selects cash. For example, 1500
                                ' with "C/C" gives credito 1500 and contado 0. A null amount
                                ' leaves both at zero.
                                If Not IsDBNull(rstBO.Item(5)) Then
                                    If Not IsDBNull(rstBO.Item(11)) Then
                                        If rstBO.Item(11) = "C/C" Then
                                            dblTarCred = CType(rstBO.Item(5), Double)
                                        Else
                                            dblTarContado = CType(rstBO.Item(5), Double)
                                        End If
                                    Else
                                        dblTarContado = CType(rstBO.Item(5), Double)
                                    End If
                                Else
                                    dblTarContado = 0
                                    dblTarCred = 0
                                End If

                                ' Columns 8, 7 and 9 are read the same way: a null becomes 0, and
                                ' anything else must convert to Double or the row throws and the
                                ' whole call returns False.
                                If Not IsDBNull(rstBO.Item(8)) Then
                                    dblCom = CType(rstBO.Item(8), Double)
                                Else
                                    dblCom = 0
                                End If

                                If Not IsDBNull(rstBO.Item(7)) Then
                                    dblPct = CType(rstBO.Item(7), Double)
                                Else
                                    dblPct = 0
                                End If

                                If Not IsDBNull(rstBO.Item(9)) Then
                                    dblTot = CType(rstBO.Item(9), Double)
                                Else
                                    dblTot = 0
                                End If

                                ' Only the exact text "Voided" marks the ticket as cancelled.
                                ' Every other value, including null, counts as active.
                                If Not IsDBNull(rstBO.Item(11)) Then
                                    If rstBO.Item(11) = "Voided" Then
                                        strEst = "CANCELADO"
                                    Else
                                        strEst = "ACTIVO"
                                    End If
                                Else
                                    strEst = "ACTIVO"
                                End If

                                ' Values are written into the statement text, except the provider
                                ' code, which is sent as @codigo. Amounts are formatted with the
                                ' invariant culture so the decimal separator is always a period.
                                ' For example, 1234.5 stays "1234.5" and cannot become "1234,5",
                                ' which would split into two values in the VALUES list. Text
                                ' columns with no source in the sheet are filled with empty
                                ' strings.
                                strSQL = "INSERT INTO tsr_conciliacion_backoffice("
                                strSQL += "concil_id, "
                                strSQL += "conbo_id, "
                                strSQL += "conbo_codigo, "
                                strSQL += "conbo_boleto, "
                                strSQL += "conbo_fecha_emision, "
                                strSQL += "conbo_contado, "
                                strSQL += "conbo_credito, "
                                strSQL += "conbo_impuestos, "
                                strSQL += "conbo_pct_comision, "
                                strSQL += "conbo_comision, "
                                strSQL += "conbo_iva_comision, "
                                strSQL += "conbo_neto, "
                                strSQL += "conbo_tarjeta, "
                                strSQL += "conbo_estatus, "
                                strSQL += "conbo_seriefac, "
                                strSQL += "conbo_numfac, "
                                strSQL += "conbo_domint, "
                                strSQL += "conbo_observaciones, "
                                strSQL += "conbo_boleto_iwpro, "
                                strSQL += "conbo_ruta) "
                                strSQL += "VALUES("

                                'concil_id
                                strSQL += CStr(dblIdConcil) & ", "
                                'conbo_id
                                strSQL += CStr(intNumReng) & ", "
                                'conbo_codigo
                                strSQL += "@codigo, "
                                'conbo_boleto
                                strSQL += CStr(dblNumBole) & ", "
                                'conbo_fecha_emision
                                strSQL += "'" & Format(dtFecFin, "yyyyMMdd") & "', "
                                'conbo_contado
                                strSQL += dblTarContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_credito
                                strSQL += dblTarCred.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_impuestos
                                strSQL += CStr(0.0) & ", "
                                'conbo_pct_comision 
                                strSQL += dblCom.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_comision
                                strSQL += dblPct.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_iva_comision
                                strSQL += CStr(0.0) & ", "
                                'conbo_neto 
                                strSQL += dblTot.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_tarjeta
                                strSQL += "'', "
                                'conbo_estatus
                                strSQL += "'" & strEst & "', "
                                'conbo_seriefac
                                strSQL += "'', "
                                'conbo_numfac
                                strSQL += dblImpBase.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                                'conbo_domint
                                strSQL += "'', "
                                'conbo_observaciones
                                strSQL += "'', "
                                'conbo_boleto_iwpro
                                strSQL += "'', "
                                'conbo_ruta
                                strSQL += "'')"

                                ' Replaces the lookup's @clave with @codigo, then runs the INSERT
                                ' inside myTrans. The returned scalar is not used.
                                cmdOtr.CommandText = strSQL
                                cmdOtr.Parameters.Clear()
                                cmdOtr.Parameters.AddWithValue("@codigo", strCodProve)
                                cmdOtr.ExecuteScalar()

                                If rstCodigo IsNot Nothing Then rstCodigo.Close()

                            End If

                        End While
                        ' On the success path, the reader and the workbook connection are closed
                        ' once every row has been processed, and only then is True returned.
                        rstBO.Close()
                        db.Close()
                        InfoBONetBAR = True
                    Else
                        InfoBONetBAR = False
                    End If
                Catch e As Exception

                    ' The exception is swallowed and reported only as False, so the caller must
                    ' check the result to decide whether to roll back the transaction.
                    db.Close()
                    InfoBONetBAR = False
                End Try

        End Select

    End Function

End Module

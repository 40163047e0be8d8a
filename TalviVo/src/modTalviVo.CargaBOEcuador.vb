' Loads a settlement workbook saved as an Excel 97–2003 sheet into SQL Server rows for one
' reconciliation. InfoBONetECU reads each distinct row of the worksheet named BO through the Jet
' OLE DB provider. It keeps only rows whose airline code, cut to four characters, exists in
' tsr_codigo_bsp. For each kept row it reads that ticket's conbsp_domint from tsr_conciliacion_bsp
' and sends the row to the InsertaBO stored procedure. A row with a conjunction value also gets a
' second, zero-amount insert for the companion ticket. All SQL work uses the caller's connection
' and transaction, and the outcome is reported only as True or False.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports C1.Win.C1Command
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing

Partial Module modTalviVo

    ''' <summary>
    ''' Inside InfoBONetECU, parameters with these same names hide both fields, so that function
    ''' neither reads nor writes them.
    ''' </summary>
    Public dtFecIniVal As Date
    Public dtFecFinVal As Date

#Region "Sys BSP"

#Region "Bases de Datos SQL"

    ''' <summary>
    ''' Returns True once every sheet row has been processed. Returns False as soon as opening the
    ''' workbook, a lookup, a conversion or an insert throws. The workbook connection is closed on
    ''' every return path. It never commits or rolls back myTrans, so after False the caller decides
    ''' what happens to rows this call already inserted.
    ''' </summary>
    Public Function InfoBONetECU(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlConnection, ByVal myTrans As SqlClient.SqlTransaction, ByVal intBO As Integer) As Boolean
        Dim cnOLDB As New OleDb.OleDbConnection
        Dim cmOLDB As OleDb.OleDbCommand
        Dim cmSQL As SqlCommand
        Dim drOLDB As OleDb.OleDbDataReader
        Dim strsqlOLDB, strsqlSQL, strCodBSP, strDomInt, strBoleto As String
        Dim intPos, intID, intIDAct As Integer
        Dim dblBoleto, dblNeto As Double
        Dim paramConcilId, paramID, paramIDCodigo, paramBoleto, paramFechaEmi, paramCredito, paramContado, paramImpuestos As SqlParameter
        Dim paramPctComis, paramcomision, paramIvaComision, paramOtroDos, paramOtroTres, paramOtroCuatro, paramNeto, paramTarjeta As SqlParameter
        Dim paramEstatus, paramDomInt, paramSerieFac, paramNumero, paramMarcar, paramObserva, paramConcilNum, paramConcilCant As SqlParameter
        Dim paramBoletoIwPro, paramRuta As SqlParameter
        Dim blnNextConj As Boolean
        Dim dblPctCom, dblPctIva, dblCom, dblIvaCom, dblIva As Double

        'Bases de Datos Mtto
        cnOLDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strArchBO & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

        Try

            ' HDR=YES makes the sheet's first row supply the column names used in the query below.
            ' IMEX=1 makes Jet read mixed-type columns as text, which is why amounts and dates are
            ' converted explicitly with CDbl and CDate further down.
            cnOLDB.Open()

            If Not cnOLDB Is Nothing Then

                cmOLDB = New OleDb.OleDbCommand
                cmOLDB.Connection = cnOLDB

                cmSQL = New SqlCommand
                cmSQL.Connection = cnOtr
                ' A SqlConnection with a pending local transaction rejects commands that are not
                ' enlisted in it, so the one shared command is bound to myTrans before any lookup
                ' or insert.
                cmSQL.Transaction = myTrans

                ' intID numbers the inserted rows and starts again from zero on every call, so ids
                ' are unique only within this reconciliation load.
                intID = 0
                intIDAct = 0
                dblNeto = 0
                blnNextConj = False
                dblPctIva = 0
                dblCom = 0
                dblIvaCom = 0
                dblPctCom = 0
                dblIva = 0

                ' DISTINCT collapses sheet rows that are identical in every selected column, so an
                ' exact duplicate line is inserted only once. Jet reports a period in an Excel
                ' header as '#', so names such as [Fecha Emi#] match headers written with a
                ' period.
                strsqlOLDB = "SELECT DISTINCT "
                strsqlOLDB = strsqlOLDB & "[Linea Aérea] AS proveedores_codigo_bsp, "
                strsqlOLDB = strsqlOLDB & "Boleto, "
                strsqlOLDB = strsqlOLDB & "[Conjuc#] as Conjunto, "
                strsqlOLDB = strsqlOLDB & "[Fecha Emi#] AS fecha, "
                strsqlOLDB = strsqlOLDB & "CASH AS contado, "
                strsqlOLDB = strsqlOLDB & "TARJETA AS credito, "
                strsqlOLDB = strsqlOLDB & "Impuestos AS impuestos, "
                strsqlOLDB = strsqlOLDB & "TASA AS por_comis_agen, "
                strsqlOLDB = strsqlOLDB & "MONTO AS comis_agen, "
                strsqlOLDB = strsqlOLDB & "[IVA/COMISION] AS ivas_comis, "
                strsqlOLDB = strsqlOLDB & "TOTAL, "
                strsqlOLDB = strsqlOLDB & "Ruta, "
                strsqlOLDB = strsqlOLDB & "IVA, "
                strsqlOLDB = strsqlOLDB & "[Total a Pagar] AS Neto, "
                strsqlOLDB = strsqlOLDB & "Observaciones, "
                strsqlOLDB = strsqlOLDB & "Documento "

                ' [BO$] addresses the worksheet named BO. A workbook without that sheet makes
                ' ExecuteReader throw, and the outer Catch returns False.
                strsqlOLDB = strsqlOLDB & "FROM [BO$] "

                cmOLDB.CommandText = strsqlOLDB
                drOLDB = cmOLDB.ExecuteReader

                Do While drOLDB.Read
                    ' Rows with an empty airline-code cell, such as blank trailing rows, are
                    ' skipped without any lookup or insert.
                    If Not IsDBNull(drOLDB("proveedores_codigo_bsp")) Then
                        strsqlSQL = "SELECT "
                        strsqlSQL = strsqlSQL & "codbsp_codigo "
                        strsqlSQL = strsqlSQL & "FROM "
                        strsqlSQL = strsqlSQL & "tsr_codigo_bsp "
                        strsqlSQL = strsqlSQL & "WHERE "

                        strsqlSQL = strsqlSQL & "codbsp_codigo = @codbsp_codigo"

                        cmSQL.Parameters.Clear()
                        ' Only the first four characters are matched, after trimming. A cell
                        ' holding "0451X" is looked up as "0451".
                        cmSQL.Parameters.AddWithValue("@codbsp_codigo", Trim(Mid(drOLDB("proveedores_codigo_bsp"), 1, 4)))
                        ' This has to be reset on every row. The InsertaBO call below switches the
                        ' same command to stored-procedure mode, and both text lookups that follow
                        ' rely on text mode.
                        cmSQL.CommandType = CommandType.Text
                        cmSQL.CommandText = strsqlSQL

                        strCodBSP = cmSQL.ExecuteScalar

                        ' ExecuteScalar gives Nothing when the code is not in tsr_codigo_bsp, and
                        ' VB treats Nothing as equal to "". Such rows are therefore skipped
                        ' silently and do not make the function fail.
                        If strCodBSP <> "" And strCodBSP <> Nothing Then
                            strsqlSQL = "SELECT conbsp_domint FROM tsr_conciliacion_bsp "
                            strsqlSQL = strsqlSQL & "WHERE concil_id = @concil_id AND "
                            strsqlSQL = strsqlSQL + "conbsp_boleto = @conbsp_boleto "

                            cmSQL.Parameters.Clear()
                            cmSQL.Parameters.AddWithValue("@concil_id", dblIdConcil)
                            cmSQL.Parameters.AddWithValue("@conbsp_boleto", drOLDB("Boleto"))
                            cmSQL.CommandText = strsqlSQL

                            ' strDomInt is Nothing when this ticket has no row yet for this
                            ' reconciliation. The value is passed unchanged to @conbo_domint.
                            strDomInt = cmSQL.ExecuteScalar()

                            ' intID is advanced twice per kept row, plus once more for a
                            ' conjunction row. Tracing from 0: the first row gets id 2 and its
                            ' conjunction row gets 3, then the next row gets 5. Without
                            ' conjunctions, the ids run 2, 4, 6.
                            intID = intID + 1

                            cmSQL.CommandType = CommandType.StoredProcedure
                            cmSQL.CommandText = "InsertaBO"

                            intID = intID + 1

                            intIDAct = intID
                            ' The net amount comes unchanged from the sheet's "Total a Pagar"
                            ' column. The credit and cash amounts below, by contrast, have taxes
                            ' removed.
                            dblNeto = drOLDB("Neto")

                            paramConcilId = New SqlParameter
                            paramConcilId.ParameterName = "@concil_id"
                            paramConcilId.Precision = 18
                            paramConcilId.Scale = 0
                            paramConcilId.DbType = DbType.Double
                            paramConcilId.Value = dblIdConcil

                            paramID = New SqlParameter
                            paramID.ParameterName = "@conbo_id"
                            paramID.Precision = 18
                            paramID.Scale = 0
                            paramID.DbType = DbType.Double
                            paramID.Value = intID

                            paramIDCodigo = New SqlParameter
                            paramIDCodigo.ParameterName = "@conbo_codigo"
                            paramIDCodigo.Size = 50
                            paramIDCodigo.SqlDbType = SqlDbType.NVarChar
                            paramIDCodigo.Value = Trim(strCodBSP & "")

                            dblBoleto = drOLDB("Boleto")

                            paramBoleto = New SqlParameter
                            paramBoleto.ParameterName = "@conbo_boleto"
                            paramBoleto.Precision = 18
                            paramBoleto.Scale = 0
                            paramBoleto.DbType = DbType.Double
                            paramBoleto.Value = dblBoleto

                            paramFechaEmi = New SqlParameter
                            paramFechaEmi.ParameterName = "@conbo_fecha_emision"
                            paramFechaEmi.SqlDbType = SqlDbType.DateTime
                            ' Takes the first ten characters of the cell's text, dropping any time
                            ' part, and parses them with CDate under the current culture. Text
                            ' that does not parse throws and ends the load with False.
                            paramFechaEmi.Value = CDate(Mid(drOLDB("fecha"), 1, 10))

                            paramCredito = New SqlParameter
                            paramCredito.ParameterName = "@conbo_credito"
                            paramCredito.Precision = 18
                            paramCredito.Scale = 2
                            paramCredito.DbType = DbType.Double
                            ' Taxes plus IVA are removed from the cash part whenever there is
                            ' cash, and from the credit part only when the sale is all credit. For
                            ' credito 100, contado 0, impuestos 10 and IVA 12, credit is 78 and
                            ' cash is 0. For credito 50 and contado 80 with the same taxes, credit
                            ' stays 50 and cash becomes 58.
                            If CDbl(drOLDB("credito")) > 0 And CDbl(drOLDB("contado")) > 0 Then
                                paramCredito.Value = CDbl(drOLDB("credito"))
                            ElseIf CDbl(drOLDB("credito")) > 0 And CDbl(drOLDB("contado")) = 0 Then
                                paramCredito.Value = CDbl(drOLDB("credito")) - (CDbl(drOLDB("Impuestos")) + CDbl(drOLDB("IVA")))
                            Else
                                paramCredito.Value = 0
                            End If

                            paramContado = New SqlParameter
                            paramContado.ParameterName = "@conbo_contado"
                            paramContado.Precision = 18
                            paramContado.Scale = 2
                            paramContado.DbType = DbType.Double
                            ' A cash amount of zero or less is stored as 0. A positive amount is
                            ' reduced by taxes plus IVA, so cash 80 with impuestos 10 and IVA 12
                            ' is stored as 58.
                            If CDbl(drOLDB("contado")) > 0 Then
                                paramContado.Value = CDbl(drOLDB("contado")) - (CDbl(drOLDB("Impuestos")) + CDbl(drOLDB("IVA")))
                            Else
                                paramContado.Value = 0
                            End If

                            paramImpuestos = New SqlParameter
                            paramImpuestos.ParameterName = "@conbo_impuestos"
                            paramImpuestos.Precision = 18
                            paramImpuestos.Scale = 2
                            paramImpuestos.DbType = DbType.Double
                            paramImpuestos.Value = CDbl(drOLDB("impuestos"))

                            paramPctComis = New SqlParameter
                            paramPctComis.ParameterName = "@conbo_pct_comision"
                            paramPctComis.Precision = 18
                            paramPctComis.Scale = 2
                            paramPctComis.DbType = DbType.Double
                            paramPctComis.Value = CDbl(drOLDB("por_comis_agen"))

                            paramcomision = New SqlParameter
                            paramcomision.ParameterName = "@conbo_comision"
                            paramcomision.Precision = 18
                            paramcomision.Scale = 2
                            paramcomision.DbType = DbType.Double
                            paramcomision.Value = CDbl(drOLDB("comis_agen"))

                            paramIvaComision = New SqlParameter
                            paramIvaComision.ParameterName = "@conbo_iva_comision"
                            paramIvaComision.Precision = 18
                            paramIvaComision.Scale = 2
                            paramIvaComision.DbType = DbType.Double
                            paramIvaComision.Value = CDbl(drOLDB("ivas_comis"))

                            paramOtroDos = New SqlParameter
                            paramOtroDos.ParameterName = "@conbo_otro_uno"
                            paramOtroDos.Precision = 18
                            paramOtroDos.Scale = 2
                            paramOtroDos.DbType = DbType.Double
                            paramOtroDos.Value = 0

                            paramOtroTres = New SqlParameter
                            paramOtroTres.ParameterName = "@conbo_otro_dos"
                            paramOtroTres.Precision = 18
                            paramOtroTres.Scale = 2
                            paramOtroTres.DbType = DbType.Double
                            paramOtroTres.Value = 0

                            paramOtroCuatro = New SqlParameter
                            paramOtroCuatro.ParameterName = "@conbo_otro_tres"
                            paramOtroCuatro.Precision = 18
                            paramOtroCuatro.Scale = 2
                            paramOtroCuatro.DbType = DbType.Double
                            paramOtroCuatro.Value = 0

                            paramNeto = New SqlParameter
                            paramNeto.ParameterName = "@conbo_neto"
                            paramNeto.Precision = 18
                            paramNeto.Scale = 2
                            paramNeto.DbType = DbType.Double
                            paramNeto.Value = dblNeto

                            paramTarjeta = New SqlParameter
                            paramTarjeta.ParameterName = "@conbo_tarjeta"
                            paramTarjeta.Size = 100
                            paramTarjeta.SqlDbType = SqlDbType.NVarChar
                            paramTarjeta.Value = ""

                            paramEstatus = New SqlParameter
                            paramEstatus.ParameterName = "@conbo_estatus"
                            paramEstatus.Size = 50
                            paramEstatus.SqlDbType = SqlDbType.NVarChar

                            ' The match is case-sensitive. Any Observaciones text containing
                            ' "ANULADO" marks the row CANCELADO; anything else is ACTIVO.
                            If Not CStr(drOLDB("Observaciones")).Contains("ANULADO") Then
                                paramEstatus.Value = "ACTIVO"
                            Else
                                paramEstatus.Value = "CANCELADO"
                            End If


                            paramDomInt = New SqlParameter
                            paramDomInt.ParameterName = "@conbo_domint"
                            paramDomInt.Size = 50
                            paramDomInt.SqlDbType = SqlDbType.NVarChar
                            paramDomInt.Value = strDomInt

                            paramSerieFac = New SqlParameter
                            paramSerieFac.ParameterName = "@conbo_seriefac"
                            paramSerieFac.Size = 50
                            paramSerieFac.SqlDbType = SqlDbType.NVarChar
                            If Not IsDBNull(drOLDB("Documento")) Then
                                ' IndexOf is zero-based while Mid is one-based, so intPos + 2
                                ' starts just after the hyphen. For "001-12345", intPos is 3, the
                                ' series becomes "12345" and the number below becomes Val("001") =
                                ' 1.
                                intPos = CStr(drOLDB("Documento")).IndexOf("-")
                                paramSerieFac.Value = Trim(Mid(drOLDB("Documento"), intPos + 2))
                            Else
                                paramSerieFac.Value = ""
                            End If

                            paramNumero = New SqlParameter
                            paramNumero.ParameterName = "@conbo_numfac"
                            paramNumero.Precision = 18
                            paramNumero.Scale = 0
                            paramNumero.DbType = DbType.Double
                            ' This reuses intPos from the series step above, so that step must run
                            ' first. A Documento without a hyphen leaves intPos at -1, which gives
                            ' number 0, and its whole text is the series.
                            If Not IsDBNull(drOLDB("Documento")) Then
                                paramNumero.Value = Val(Mid(drOLDB("Documento"), 1, Math.Max(intPos, 0)))
                            Else
                                paramNumero.Value = 0
                            End If

                            paramMarcar = New SqlParameter
                            paramMarcar.ParameterName = "@conbo_marcar"
                            paramMarcar.DbType = DbType.Int16
                            paramMarcar.Value = 0

                            paramObserva = New SqlParameter
                            paramObserva.ParameterName = "@conbo_observaciones"
                            paramObserva.Size = 255
                            paramObserva.SqlDbType = SqlDbType.NVarChar
                            paramObserva.Value = ""

                            paramConcilNum = New SqlParameter
                            paramConcilNum.ParameterName = "@conbo_concil_num"
                            paramConcilNum.DbType = DbType.Int16
                            paramConcilNum.Value = 2

                            paramConcilCant = New SqlParameter
                            paramConcilCant.ParameterName = "@conbo_concil_cant"
                            paramConcilCant.DbType = DbType.Int16
                            paramConcilCant.Value = 2

                            paramBoletoIwPro = New SqlParameter
                            paramBoletoIwPro.ParameterName = "@conbo_boleto_iwpro"
                            paramBoletoIwPro.Size = 50
                            paramBoletoIwPro.SqlDbType = SqlDbType.NVarChar
                            paramBoletoIwPro.Value = ""

                            paramRuta = New SqlParameter
                            paramRuta.ParameterName = "@conbo_ruta"
                            paramRuta.Size = 255
                            paramRuta.SqlDbType = SqlDbType.NVarChar
                            ' Concatenating with "" turns an empty (DBNull) cell into an empty
                            ' string before Trim.
                            paramRuta.Value = Trim(drOLDB("Ruta") & "")

                            ' Clearing drops the two lookup parameters still attached to the
                            ' shared command, so only the InsertaBO set is sent.
                            cmSQL.Parameters.Clear()
                            cmSQL.Parameters.Add(paramConcilId)
                            cmSQL.Parameters.Add(paramID)
                            cmSQL.Parameters.Add(paramIDCodigo)
                            cmSQL.Parameters.Add(paramBoleto)
                            cmSQL.Parameters.Add(paramFechaEmi)
                            cmSQL.Parameters.Add(paramCredito)
                            cmSQL.Parameters.Add(paramContado)
                            cmSQL.Parameters.Add(paramImpuestos)
                            cmSQL.Parameters.Add(paramPctComis)
                            cmSQL.Parameters.Add(paramcomision)
                            cmSQL.Parameters.Add(paramIvaComision)
                            cmSQL.Parameters.Add(paramOtroDos)
                            cmSQL.Parameters.Add(paramOtroTres)
                            cmSQL.Parameters.Add(paramOtroCuatro)
                            cmSQL.Parameters.Add(paramNeto)
                            cmSQL.Parameters.Add(paramTarjeta)
                            cmSQL.Parameters.Add(paramEstatus)
                            cmSQL.Parameters.Add(paramDomInt)
                            cmSQL.Parameters.Add(paramSerieFac)
                            cmSQL.Parameters.Add(paramNumero)
                            cmSQL.Parameters.Add(paramMarcar)
                            cmSQL.Parameters.Add(paramObserva)
                            cmSQL.Parameters.Add(paramConcilNum)
                            cmSQL.Parameters.Add(paramConcilCant)
                            cmSQL.Parameters.Add(paramBoletoIwPro)
                            cmSQL.Parameters.Add(paramRuta)

                            ' If an insert fails, the function stops at once and returns False.
                            ' Rows already inserted by this call stay inside the caller's open
                            ' transaction.
                            Try
                                cmSQL.ExecuteScalar()
                            Catch ex As Exception
                                cnOLDB.Close()
                                Return False
                            End Try

                            ' The companion row is written only after the main row's insert has
                            ' succeeded, and only when the sheet gives a conjunction value.
                            If Not IsDBNull(drOLDB("Conjunto")) Then

                                intID = intID + 1

                                strBoleto = paramBoleto.Value

                                ' The companion ticket number is the first seven characters of the
                                ' main ticket's text plus the conjunction text after its first
                                ' character. Ticket 2301234567 with Conjuc. "/68" gives "2301234"
                                ' & "68", stored as 230123468.
                                strBoleto = Mid(strBoleto, 1, 7) & Trim(Mid(drOLDB("Conjunto"), 2))

                                ' These parameter objects are already in the command's collection,
                                ' so the unchanged ones are sent again as they are. Code, date,
                                ' status, domint, series, invoice number and route are copied from
                                ' the main row, while amounts are zeroed and @conbo_tarjeta is set
                                ' to CONJUNTO.
                                paramConcilId.Value = dblIdConcil
                                paramID.Value = intID
                                paramBoleto.Value = Val(strBoleto)
                                paramCredito.Value = 0
                                paramContado.Value = 0
                                paramImpuestos.Value = 0
                                paramPctComis.Value = 0
                                paramcomision.Value = 0
                                paramIvaComision.Value = 0
                                paramNeto.Value = 0
                                paramTarjeta.Value = "CONJUNTO"

                                Try
                                    cmSQL.ExecuteScalar()
                                Catch ex As Exception
                                    cnOLDB.Close()
                                    Return False
                                End Try

                            End If
                        End If

                    End If
                Loop

                ' True is returned even when no row qualified, for example with an empty sheet or
                ' no known airline codes.
                drOLDB.Close()
                cnOLDB.Close()
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' This catches failures outside the insert calls. Examples are a missing or unreadable
            ' workbook file, a null amount that CDbl cannot convert, or a date CDate cannot parse.
            cnOLDB.Close()
            Return False
        End Try

    End Function
#End Region

#End Region

End Module

' Loads a back-office export file into the conciliation through the InsertaBO stored procedure,
' and computes the BSP and back-office balances of a conciliation period for the CALLANIX policy.
' InfoBONetURG runs inside the caller's connection and transaction, so the caller decides whether
' the inserted rows are committed. The two balance functions each take the connection returned by
' DbConn and close it before returning. They filter on conbo_ and conbsp_ columns that carry the
' same names as InsertaBO's parameters. The module-level intIdioma picks the language of status
' labels and error messages, strPais picks the column layout checked by ValidaImpuestosLocales,
' and RecordsIcaav copies reservation text read over ODBC into numbered text files.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math

Partial Module modTalviVo

    ''' <summary>
    ''' The intIdioma values under the names this file uses; the same scale as enumIdioma.
    ''' </summary>
    Public Enum eIdioma
        Español = enumIdioma.Español
        Ingles = enumIdioma.Inglés
        Portugues = enumIdioma.Portugués
    End Enum

    ''' <summary>
    ''' Back-office system codes (frmCaptura's intSist) that InfoBONetURG reads. URG is the fixed-width
    ''' text export, the COBOL item of cmbBO (25), which frmCaptura opens as a .txt file.
    ''' </summary>
    Public Enum eBO
        URG = 25
    End Enum

    ''' <summary>
    ''' Returns True only when every record in strArchBO has been sent to InsertaBO under
    ''' dblIdConcil. Any failed record shows a message in the intIdioma language and returns False
    ''' at once, while the rows already inserted stay in myTrans. For an intBO other than eBO.URG
    ''' nothing is read and the Boolean default, False, is returned.
    ''' </summary>
    Public Function InfoBONetURG(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction, ByVal intBO As Integer) As Boolean
        Dim cmmd As SqlCommand, intContTrans As Integer
        Dim dbl1, dbl2, dbl3, dbl4, dbl5, dbl6, dbl7, dbl8, dbl9, dbl10 As Double, dtmEmision As Date
        Dim strDomInt, strStatus, strBoleto, strSerieFac, strTipoCambio, strLink As String
        ' Each dbl and str variable holds one column cut by position from a record. The
        ' SqlParameter variables are rebuilt for every record.
        Dim myReader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing, strFields() As String, strField As String
        Dim i, intLongNombre As Integer, prmIdConcil, prmBolId, prmBolCod, prmBolNum, prmBolFecEmis, prmBolCred, prmBolCont, prmBolIva, prmBolPct, prmBolCom, prmBolIvaCom, prmBolOtroUno, prmBolOtroDos, prmBolOtroTres, prmBolNet, prmBolTarjeta, prmBolIdImp, prmBolSer, prmBolRta, prmBolNumFac, prmBolMar, prmBolObs, prmBolConcilCant, prmBolConcilNum, prmBoleto_iwpro, prmRuta As SqlParameter
        Select Case intBO
            Case eBO.URG
                cmmd = New SqlCommand
                cmmd.Connection = cnOtr
                cmmd.Transaction = myTrans
                ' The parser is created outside the Try, so a missing or unreadable file raises
                ' straight to the caller without any message box.
                myReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(strArchBO)

                Try
                    ' Splitting on tabs lets one physical line carry several records, and the
                    ' inner loop treats each piece as a separate fixed-width record.
                    myReader.TextFieldType = FileIO.FieldType.Delimited
                    myReader.SetDelimiters(vbTab)

                    ' The outer Catch handles a line that ReadFields can't parse and any
                    ' conversion error in the column cuts below. Either one stops the whole
                    ' import.
                    While Not myReader.EndOfData
                        Try
                            strFields = myReader.ReadFields
                            'Ahora leemos columna por columna:
                            i = 0
                            ' Every tab-separated field is parsed with the same fixed-width
                            ' positions. A line with no tab is therefore a single record.
                            For Each strField In strFields
                                cmmd.CommandType = CommandType.Text
                                'Longitud, boleto y fecha siempre se agarran.
                                intContTrans = intContTrans + 1
                                i = i + 1
                                ' Unlike the Val cuts, these two lines convert with the current
                                ' culture and throw on a blank or non-numeric value. Such a record
                                ' ends the import through the outer Catch.
                                dbl1 = Mid(strField, 1, 10)
                                dtmEmision = Mid(strField, 12, 10)
                                ' Val reads only the leading number, treats a blank cut as 0 and
                                ' takes a period as the decimal mark. A field of "   1234.50  "
                                ' gives 1234.5, and "1,234.50" gives 1.
                                dbl5 = Val(Mid(strField, 23, 18))
                                dbl4 = Val(Mid(strField, 42, 18))
                                dbl7 = Val(Mid(strField, 61, 18))
                                dbl6 = Val(Mid(strField, 80, 18))
                                dbl8 = Val(Mid(strField, 99, 18))
                                dbl2 = Val(Mid(strField, 118, 18))
                                dbl3 = Val(Mid(strField, 137, 18))
                                strTipoCambio = Mid(strField, 156, 1)
                                strBoleto = Mid(strField, 158, 2)
                                ' Despite its name, this three-character cut is sent as
                                ' @conbo_codigo. The I/D letter in strTipoCambio is the value that
                                ' goes to @conbo_domint.
                                strDomInt = Mid(strField, 163, 3)
                                strStatus = Mid(strField, 167, 1)
                                strSerieFac = Mid(strField, 169, 2)
                                dbl9 = Val(Mid(strField, 175, 18))
                                ' Mid returns only what exists, so a record shorter than 243
                                ' characters gives a shorter link. Past the end of the record it
                                ' gives an empty string.
                                strLink = Mid(strField, 194, 50)
                                ' Net is taken before the commission's sign is flipped, as cash
                                ' plus taxes plus commission rounded half to even. With cash 100,
                                ' taxes 22 and commission 10, net is 132 and @conbo_comision is
                                ' stored as -10.
                                dbl10 = Math.Round(dbl5 + dbl6 + dbl2, 2, MidpointRounding.ToEven)
                                dbl2 = dbl2 * (-1)

                                'Cambiamos el domint.
                                If strTipoCambio = "I" Then
                                    ' The one-letter code becomes a word in the current language,
                                    ' with Spanish and Portuguese sharing the spelling. If
                                    ' intIdioma is none of the three values, the raw letter is
                                    ' kept.
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strTipoCambio = "INTERNACIONAL"
                                        Case eIdioma.Ingles
                                            strTipoCambio = "INTERNATIONAL"
                                        Case eIdioma.Portugues
                                            strTipoCambio = "INTERNACIONAL"
                                    End Select
                                ElseIf strTipoCambio = "D" Then
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strTipoCambio = "DOMESTICO"
                                        Case eIdioma.Ingles
                                            strTipoCambio = "DOMESTIC"
                                        Case eIdioma.Portugues
                                            strTipoCambio = "DOMESTICO"
                                    End Select
                                Else
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strTipoCambio = "INTERNACIONAL"
                                        Case eIdioma.Ingles
                                            strTipoCambio = "INTERNATIONAL"
                                        Case eIdioma.Portugues
                                            strTipoCambio = "INTERNACIONAL"
                                    End Select


                                End If

                                'Cambiamos el status.
                                If strStatus = "A" Then
                                    ' "A" and "C" are the only codes read. The labels use the same
                                    ' Spanish and English words that the balance queries match in
                                    ' their estatus filters ('ACTIVO').
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strStatus = "ACTIVO"
                                        Case eIdioma.Ingles
                                            strStatus = "ACTIVE"
                                        Case eIdioma.Portugues
                                            strStatus = "ACTIVO"
                                    End Select
                                ElseIf strStatus = "C" Then
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strStatus = "CANCELADO"
                                        Case eIdioma.Ingles
                                            strStatus = "CANCELED"
                                        Case eIdioma.Portugues
                                            strStatus = "CANCELADO"
                                    End Select
                                Else
                                    ' Any other status letter, including a blank, is stored as
                                    ' active.
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            strStatus = "ACTIVO"
                                        Case eIdioma.Ingles
                                            strStatus = "ACTIVE"
                                        Case eIdioma.Portugues
                                            strStatus = "ACTIVO"
                                    End Select
                                End If

                                'Se borran los parámetros creados con anterioridad
                                'para declararlos después.
                                cmmd.Parameters.Clear()
                                ' The command is switched to the stored procedure on every record
                                ' because the parameter list was just cleared. Each parameter is
                                ' rebuilt, so no value carries over from the previous record.
                                cmmd.CommandType = CommandType.StoredProcedure
                                cmmd.CommandText = "InsertaBO"
                                prmIdConcil = New SqlParameter
                                prmIdConcil.ParameterName = "@concil_id"
                                prmIdConcil.Precision = 18
                                prmIdConcil.Scale = 0
                                prmIdConcil.DbType = DbType.Double
                                prmIdConcil.Value = CDbl(dblIdConcil)
                                prmBolId = New SqlParameter
                                prmBolId.ParameterName = "@conbo_id"
                                prmBolId.Precision = 18
                                prmBolId.Scale = 0
                                prmBolId.DbType = DbType.Double
                                ' The running record counter becomes the row identifier within
                                ' this conciliation.
                                prmBolId.Value = CInt(intContTrans)
                                prmBolCod = New SqlParameter
                                prmBolCod.ParameterName = "@conbo_codigo"
                                prmBolCod.Size = 50
                                prmBolCod.SqlDbType = SqlDbType.NVarChar
                                prmBolCod.Value = CStr(strDomInt)
                                prmBolNum = New SqlParameter
                                prmBolNum.ParameterName = "@conbo_boleto"
                                prmBolNum.Precision = 18
                                prmBolNum.Scale = 0
                                prmBolNum.DbType = DbType.Double
                                prmBolNum.Value = CDbl(dbl1)
                                prmBolFecEmis = New SqlParameter
                                prmBolFecEmis.ParameterName = "@conbo_fecha_emision"
                                prmBolFecEmis.SqlDbType = SqlDbType.DateTime
                                prmBolFecEmis.Value = CDate(dtmEmision)
                                prmBolCred = New SqlParameter
                                prmBolCred.ParameterName = "@conbo_credito"
                                prmBolCred.Precision = 18
                                prmBolCred.Scale = 2
                                prmBolCred.DbType = DbType.Double
                                prmBolCred.Value = CDbl(dbl4)
                                prmBolCont = New SqlParameter
                                prmBolCont.ParameterName = "@conbo_contado"
                                prmBolCont.Precision = 18
                                prmBolCont.Scale = 2
                                prmBolCont.DbType = DbType.Double
                                prmBolCont.Value = CDbl(dbl5)
                                prmBolIva = New SqlParameter
                                prmBolIva.ParameterName = "@conbo_impuestos"
                                prmBolIva.Precision = 18
                                prmBolIva.Scale = 2
                                prmBolIva.DbType = DbType.Double
                                prmBolIva.Value = CDbl(dbl6)
                                prmBolPct = New SqlParameter
                                prmBolPct.ParameterName = "@conbo_pct_comision"
                                prmBolPct.Precision = 18
                                prmBolPct.Scale = 2
                                prmBolPct.DbType = DbType.Double
                                prmBolPct.Value = CDbl(dbl8)
                                prmBolCom = New SqlParameter
                                prmBolCom.ParameterName = "@conbo_comision"
                                prmBolCom.Precision = 18
                                prmBolCom.Scale = 2
                                prmBolCom.DbType = DbType.Double
                                ' dbl2 was negated after the net was computed, so the commission
                                ' is stored with its sign inverted.
                                prmBolCom.Value = CDbl(dbl2)
                                prmBolIvaCom = New SqlParameter
                                prmBolIvaCom.ParameterName = "@conbo_iva_comision"
                                prmBolIvaCom.Precision = 18
                                prmBolIvaCom.Scale = 2
                                prmBolIvaCom.DbType = DbType.Double
                                ' Commission VAT and the three other charges are always sent as 0
                                ' from this format.
                                prmBolIvaCom.Value = CInt(0)
                                prmBolOtroUno = New SqlParameter
                                prmBolOtroUno.ParameterName = "@conbo_otro_uno"
                                prmBolOtroUno.Precision = 18
                                prmBolOtroUno.Scale = 2
                                prmBolOtroUno.DbType = DbType.Double
                                prmBolOtroUno.Value = CInt(0)
                                prmBolOtroDos = New SqlParameter
                                prmBolOtroDos.ParameterName = "@conbo_otro_dos"
                                prmBolOtroDos.Precision = 18
                                prmBolOtroDos.Scale = 2
                                prmBolOtroDos.DbType = DbType.Double
                                prmBolOtroDos.Value = CInt(0)
                                prmBolOtroTres = New SqlParameter
                                prmBolOtroTres.ParameterName = "@conbo_otro_tres"
                                prmBolOtroTres.Precision = 18
                                prmBolOtroTres.Scale = 2
                                prmBolOtroTres.DbType = DbType.Double
                                prmBolOtroTres.Value = CInt(0)
                                prmBolNet = New SqlParameter
                                prmBolNet.ParameterName = "@conbo_neto"
                                prmBolNet.Precision = 18
                                prmBolNet.Scale = 2
                                prmBolNet.DbType = DbType.Double
                                ' dbl10 is the rounded net computed before the commission was
                                ' negated.
                                prmBolNet.Value = CDbl(dbl10)
                                prmBolTarjeta = New SqlParameter
                                prmBolTarjeta.ParameterName = "@conbo_tarjeta"
                                prmBolTarjeta.Size = 100
                                prmBolTarjeta.SqlDbType = SqlDbType.NVarChar
                                prmBolTarjeta.Value = CStr("")
                                prmBolSer = New SqlParameter
                                prmBolSer.ParameterName = "@conbo_estatus"
                                prmBolSer.Size = 50
                                prmBolSer.SqlDbType = SqlDbType.NVarChar
                                prmBolSer.Value = CStr(strStatus)
                                prmBolIdImp = New SqlParameter
                                prmBolIdImp.ParameterName = "@conbo_domint"
                                prmBolIdImp.Size = 50
                                prmBolIdImp.SqlDbType = SqlDbType.NVarChar
                                prmBolIdImp.Value = CStr(strTipoCambio)
                                prmBolRta = New SqlParameter
                                prmBolRta.ParameterName = "@conbo_seriefac"
                                prmBolRta.Size = 50
                                prmBolRta.SqlDbType = SqlDbType.NVarChar
                                prmBolRta.Value = CStr(strSerieFac)
                                prmBolNumFac = New SqlParameter
                                prmBolNumFac.ParameterName = "@conbo_numfac"
                                prmBolNumFac.Precision = 18
                                prmBolNumFac.Scale = 0
                                prmBolNumFac.DbType = DbType.Double
                                prmBolNumFac.Value = CDbl(dbl9)
                                prmBolMar = New SqlParameter
                                prmBolMar.ParameterName = "@conbo_marcar"
                                prmBolMar.DbType = DbType.Int16
                                prmBolMar.Value = CInt(0)
                                prmBolObs = New SqlParameter
                                prmBolObs.ParameterName = "@conbo_observaciones"
                                prmBolObs.Size = 255
                                prmBolObs.SqlDbType = SqlDbType.NVarChar
                                prmBolObs.Value = CStr("")
                                prmBolConcilNum = New SqlParameter
                                prmBolConcilNum.ParameterName = "@conbo_concil_num"
                                prmBolConcilNum.DbType = DbType.Int16
                                ' Both conciliation counters are always sent as 2, @conbo_marcar
                                ' as 0, and the card, observations and iwpro ticket fields as
                                ' empty strings.
                                prmBolConcilNum.Value = 2
                                prmBolConcilCant = New SqlParameter
                                prmBolConcilCant.ParameterName = "@conbo_concil_cant"
                                prmBolConcilCant.DbType = DbType.Int16
                                prmBolConcilCant.Value = 2
                                prmBoleto_iwpro = New SqlParameter
                                prmBoleto_iwpro.ParameterName = "@conbo_boleto_iwpro"
                                prmBoleto_iwpro.Size = 50
                                prmBoleto_iwpro.SqlDbType = SqlDbType.NVarChar
                                prmBoleto_iwpro.Value = CStr("")
                                prmRuta = New SqlParameter
                                prmRuta.ParameterName = "@conbo_ruta"
                                prmRuta.Size = 255
                                prmRuta.SqlDbType = SqlDbType.NVarChar
                                prmRuta.Value = CStr(strLink)

                                ' Parameters are added to the cleared collection in a fixed order.
                                ' Because the command is a stored procedure, each one is bound by
                                ' its name.
                                cmmd.Parameters.Add(prmIdConcil)
                                cmmd.Parameters.Add(prmBolId)
                                cmmd.Parameters.Add(prmBolCod)
                                cmmd.Parameters.Add(prmBolNum)
                                cmmd.Parameters.Add(prmBolFecEmis)
                                cmmd.Parameters.Add(prmBolCred)
                                cmmd.Parameters.Add(prmBolCont)
                                cmmd.Parameters.Add(prmBolIva)
                                cmmd.Parameters.Add(prmBolPct)
                                cmmd.Parameters.Add(prmBolCom)
                                cmmd.Parameters.Add(prmBolIvaCom)
                                cmmd.Parameters.Add(prmBolOtroUno)
                                cmmd.Parameters.Add(prmBolOtroDos)
                                cmmd.Parameters.Add(prmBolOtroTres)
                                cmmd.Parameters.Add(prmBolNet)
                                cmmd.Parameters.Add(prmBolTarjeta)
                                cmmd.Parameters.Add(prmBolSer)
                                cmmd.Parameters.Add(prmBolIdImp)
                                cmmd.Parameters.Add(prmBolRta)
                                cmmd.Parameters.Add(prmBolNumFac)
                                cmmd.Parameters.Add(prmBolMar)
                                cmmd.Parameters.Add(prmBolObs)
                                cmmd.Parameters.Add(prmBolConcilNum)
                                cmmd.Parameters.Add(prmBolConcilCant)
                                cmmd.Parameters.Add(prmBoleto_iwpro)
                                cmmd.Parameters.Add(prmRuta)

                                Try
                                    ' The returned scalar is not read. Only an exception matters
                                    ' here, and it ends the import after the records before it
                                    ' were inserted in myTrans.
                                    cmmd.ExecuteScalar()
                                Catch ex As Exception
                                    InfoBONetURG = False
                                    Select Case intIdioma
                                        Case eIdioma.Español
                                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case eIdioma.Ingles
                                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Case eIdioma.Portugues
                                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End Select
                                    ' Leaving the Try with GoTo still runs the Finally below, so
                                    ' the parser is disposed before the function returns False.
                                    GoTo Salir
                                End Try
                            Next
                        Catch ex As Exception
                            ' Reached on a ReadFields failure or a bad ticket or date cut. The
                            ' result is the same as an insert failure: a message, then False.
                            InfoBONetURG = False
                            Select Case intIdioma
                                Case eIdioma.Español
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case eIdioma.Ingles
                                    MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case eIdioma.Portugues
                                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            GoTo Salir
                        End Try
                    End While

                    'Retornamos un verdadero.
                    InfoBONetURG = True
                Finally
                    ' myReader is assigned before the Try, so on every path that gets here it is
                    ' non-Nothing and is disposed.
                    If Not TryCast(myReader, FileIO.TextFieldParser) Is Nothing Then
                        myReader.Dispose()
                    End If
                End Try
        End Select

' Both error paths land here with the result already set to False, after the Finally has run. A
' non-URG intBO also reaches here directly and returns False.
Salir:
    End Function

    ''' <summary>
    ''' Builds the BSP net balance for one IATA, one conciliation period and one
    ''' domestic/international label. It returns 0 without querying when DbConn gives no connection.
    ''' Starting from the active net, it subtracts ADM and debit rows, adds ACM rows, and subtracts
    ''' rows marked as refused for conversion. For example, 1000 − 50 + 30 − 20 gives 960.
    ''' </summary>
    Public Function SaldoBSPPolizaCALLANIX(ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal strDomInt As String) As Double
        Dim cnAdmin As SqlConnection = DbConn, cmmd As SqlCommand, dblMontoNeto As Double = 0, strSQL As String
        If Not cnAdmin Is Nothing Then
            Try
            cmmd = New SqlCommand
            cmmd.Connection = cnAdmin
            cmmd.Parameters.AddWithValue("@iata", strIata)
            ' A Nothing label is sent as an empty string, which matches only rows stored with an
            ' empty domint.
            cmmd.Parameters.AddWithValue("@domint", If(strDomInt, ""))
            ' ISNULL turns an empty match into 0, so the scalar conversions below never see
            ' DBNull.
            strSQL = "SELECT ISNULL(SUM(a.conbsp_neto), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_bsp a, "
            strSQL = strSQL & "tsr_conciliacion b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "a.conbsp_estatus = 'ACTIVO' AND "
            strSQL = strSQL & "b.iata = @iata AND "
            ' Dates are embedded as yyyyMMdd literals. They must equal the conciliation's stored
            ' start and end exactly, so a different period boundary matches nothing.
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "a.conbsp_domint = @domint"
            cmmd.CommandText = strSQL
            ' This is the only query filtered on ACTIVO status. The three adjustment queries that
            ' follow take rows of any status.
            dblMontoNeto = cmmd.ExecuteScalar
            'Ahora te restamos las A.D.M. y debitaciones:
            strSQL = "SELECT ISNULL(SUM(a.conbsp_neto), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_bsp a, "
            strSQL = strSQL & "tsr_conciliacion b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "a.conbsp_domint = @domint AND "
            ' A row counts as a debit when its ticket type contains A.D.M, ADM or DEBIT, or when
            ' its code is 950.
            strSQL = strSQL & "(a.conbsp_tipo_boleto like '%A.D.M%' OR a.conbsp_tipo_boleto like '%A.D.M.%' OR a.conbsp_tipo_boleto like '%ADM%' OR "
            strSQL = strSQL & "a.conbsp_codigo = '950' OR a.conbsp_tipo_boleto like '%DEBIT%')"
            cmmd.CommandText = strSQL
            ' Abs makes the stored sign irrelevant: whether ADM rows are saved as −50 or 50, the
            ' balance drops by 50.
            dblMontoNeto = dblMontoNeto - Abs(CDbl(cmmd.ExecuteScalar))
            'Ahora te sumamos las A.C.M:
            strSQL = "SELECT ISNULL(SUM(a.conbsp_neto), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_bsp a, "
            strSQL = strSQL & "tsr_conciliacion b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "a.conbsp_domint = @domint AND "
            ' ACM matches on either dotted or undotted spelling in the ticket type.
            strSQL = strSQL & "(a.conbsp_tipo_boleto like '%A.C.M%' OR a.conbsp_tipo_boleto like '%A.C.M.%' OR a.conbsp_tipo_boleto like '%ACM%')"
            cmmd.CommandText = strSQL
            ' Credits always raise the balance by the absolute size of their sum.
            dblMontoNeto = dblMontoNeto + Abs(CDbl(cmmd.ExecuteScalar))
            'Ahora te restamos los rehusados a conveniación:
            strSQL = "SELECT ISNULL(SUM(a.conbsp_neto), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_bsp a, "
            strSQL = strSQL & "tsr_conciliacion b "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "a.conbsp_domint = @domint AND "
            ' Matches rows whose observations contain the refused-for-conversion marker, whatever
            ' their status or ticket type.
            strSQL = strSQL & "(a.conbsp_observaciones like '%R. CONV. A CONT%')"
            cmmd.CommandText = strSQL
            dblMontoNeto = dblMontoNeto - Abs(CDbl(cmmd.ExecuteScalar))
            Finally
                ' The connection comes from DbConn and is closed here even when a query throws.
                ' The exception still reaches the caller.
                cnAdmin.Close()
            End Try
        Else
            ' Leaves with the Double default, 0, indistinguishable from a real zero balance.
            Exit Function
        End If
        Return dblMontoNeto
    End Function

    ''' <summary>
    ''' Builds the back-office net balance for one IATA, period and domint label. It sums active,
    ''' non-NC/ND rows that have CALLANIX additional information, subtracts the taxes of certain
    ''' zero-amount rows, then adds the per-row amount of payment-form-32 rows. Returns 0 when
    ''' DbConn gives no connection.
    ''' </summary>
    Public Function SaldoBOPolizaCALLANIX(ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal strDomInt As String) As Double
        Dim cnAdmin As SqlConnection = DbConn, cmmd As SqlCommand, dblMontoNeto As Double = 0, strSQL As String, myReader As SqlDataReader = Nothing
        If Not cnAdmin Is Nothing Then
            Try
            cmmd = New SqlCommand
            cmmd.Connection = cnAdmin
            cmmd.Parameters.AddWithValue("@iata", strIata)
            cmmd.Parameters.AddWithValue("@domint", If(strDomInt, ""))
            strSQL = "SELECT ISNULL(SUM(a.conbo_neto), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_backoffice a, "
            strSQL = strSQL & "tsr_conciliacion b, "
            strSQL = strSQL & "tsr_informacion_adicional_callanix c "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "c.concil_id = a.concil_id AND "
            strSQL = strSQL & "c.conbo_id = a.conbo_id AND "
            strSQL = strSQL & "a.conbo_estatus = 'ACTIVO' AND "
            ' Rows with invoice series NC or ND are left out of all three queries.
            strSQL = strSQL & "a.conbo_seriefac NOT IN('NC','ND') AND "
            ' Payment form 32 is excluded from this sum and handled row by row in the third query,
            ' so those rows are not counted twice.
            strSQL = strSQL & "c.iacwt_codfp <> 32 AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "a.conbo_domint = @domint"
            cmmd.CommandText = strSQL
            ' With no matching rows, ISNULL gives 0 rather than DBNull, so this assignment is safe
            ' to convert.
            dblMontoNeto = cmmd.ExecuteScalar
            'Ahora restamos las rembolsadas en CC:
            strSQL = "SELECT ISNULL(SUM(a.conbo_impuestos), 0) "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_backoffice a, "
            strSQL = strSQL & "tsr_conciliacion b, "
            strSQL = strSQL & "tsr_informacion_adicional_callanix c "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "c.concil_id = a.concil_id AND "
            strSQL = strSQL & "c.conbo_id = a.conbo_id AND "
            strSQL = strSQL & "a.conbo_estatus = 'ACTIVO' AND "
            strSQL = strSQL & "a.conbo_seriefac NOT IN('NC','ND') AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            ' Only rows with payment forms 30, 36, 46 or 44 whose net, credit and cash are all
            ' zero contribute. Their taxes are what get subtracted.
            strSQL = strSQL & "c.iacwt_codfp IN(30, 36, 46, 44) AND "
            strSQL = strSQL & "a.conbo_domint = @domint AND "
            strSQL = strSQL & "a.conbo_neto = 0 AND "
            strSQL = strSQL & "a.conbo_credito = 0 AND "
            strSQL = strSQL & "a.conbo_contado = 0 "
            cmmd.CommandText = strSQL
            ' For example, two such rows with taxes of 12 and 8 lower the balance by 20, whatever
            ' sign the sum has.
            dblMontoNeto = dblMontoNeto - Abs(CDbl(cmmd.ExecuteScalar))
            'Ahora te agregamos la forma de pago CC a los saldos en BO:
            strSQL = "SELECT "
            strSQL = strSQL & "(" 'Validamos que el saldo neto sea mayor o igual a 0.
            strSQL = strSQL & "CASE "
            ' The test simplifies to credit − taxes ≥ 0. Cash 0, credit 100, taxes 20 and
            ' commission 5 gives 80 ≥ 0, so monto = 0 + 20 − 5 = 15. With credit 10 instead, −10 <
            ' 0, so monto = 0 − 5 = −5.
            strSQL = strSQL & "WHEN ((a.conbo_contado + a.conbo_credito) - a.conbo_contado - a.conbo_impuestos) >= 0 THEN (a.conbo_contado + a.conbo_impuestos - a.conbo_comision - a.conbo_iva_comision) "
            strSQL = strSQL & "ELSE (a.conbo_contado - a.conbo_comision - a.conbo_iva_comision) END"
            strSQL = strSQL & ") AS monto "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_conciliacion_backoffice a, "
            strSQL = strSQL & "tsr_conciliacion b, "
            strSQL = strSQL & "tsr_informacion_adicional_callanix c "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "a.concil_id = b.concil_id AND "
            strSQL = strSQL & "c.concil_id = a.concil_id AND "
            strSQL = strSQL & "c.conbo_id = a.conbo_id AND "
            strSQL = strSQL & "a.conbo_estatus = 'ACTIVO' AND "
            strSQL = strSQL & "a.conbo_seriefac NOT IN('NC','ND') AND "
            strSQL = strSQL & "b.iata = @iata AND "
            strSQL = strSQL & "b.concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "' AND "
            strSQL = strSQL & "b.concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "' AND "
            ' Only payment form 32 rows are read here, the same rows excluded from the first sum.
            strSQL = strSQL & "c.iacwt_codfp IN(32) AND "
            strSQL = strSQL & "a.conbo_domint = @domint"
            cmmd.CommandText = strSQL
            ' Any error here, including a NULL monto, closes the reader and the connection and
            ' reaches the caller, so no partial total is returned.
            Try
                myReader = cmmd.ExecuteReader
                While myReader.Read
                    ' Abs is applied to each row, not to the total. Rows of 15 and −5 add 20, not
                    ' 10.
                    dblMontoNeto = dblMontoNeto + Abs(CDbl(myReader.Item("monto")))
                End While
                myReader.Close()
            Catch ex As Exception
                If Not myReader Is Nothing Then myReader.Close()
                cnAdmin.Close()
                Throw
            End Try
            Finally
                ' This closes the connection again after the Catch already closed it on failure.
                cnAdmin.Close()
            End Try
        Else
            ' Leaves with the Double default, 0, when there is no connection.
            Exit Function
        End If
        Return dblMontoNeto
    End Function

    ''' <summary>
    ''' Decides from the module-level strPais whether a text line carries a local-tax entry. The
    ''' test looks for a two-letter non-numeric code followed by a space at a fixed column, then at
    ''' least one numeric amount at its country's columns. A comma is accepted as the decimal mark.
    ''' Any country other than ARGENTINA or URUGUAY falls out of the Select and returns the Boolean
    ''' default, False.
    ''' </summary>
    Private Function ValidaImpuestosLocales(ByVal strCadena As String) As Boolean
        Select Case strPais
            Case "ARGENTINA"
                ' At least one of columns 50–51 must be non-blank. The next test then requires
                ' both to be non-blank.
                If Len(Trim(Mid(strCadena, 50, 2))) > 0 Then
                    ' VB's And evaluates every operand. Mid returns an empty string past the end
                    ' of a short line, so these checks simply fail instead of raising.
                    If Not IsNumeric(Trim(Mid(strCadena, 50, 1))) And Len(Trim(Mid(strCadena, 50, 1))) > 0 And _
                        (Not IsNumeric(Trim(Mid(strCadena, 51, 1))) And Len(Trim(Mid(strCadena, 51, 1))) > 0) And _
                        (Mid(strCadena, 52, 1) = " ") Then
                        ' A line with "XY " at columns 50–52 and "  12,50" in 52–61 passes:
                        ' "12,50" becomes "12.50", which is numeric. The amount at 62–72 is
                        ' checked only as an alternative.
                        If IsNumeric(Replace(Trim(Mid(strCadena, 52, 10)), ",", ".")) Or IsNumeric(Replace(Trim(Mid(strCadena, 62, 11)), ",", ".")) Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Case "URUGUAY"
                ' Uruguay keeps its code at columns 73–74, with a space required at 75.
                If Len(Trim(Mid(strCadena, 73, 2))) > 0 Then
                    If Not IsNumeric(Trim(Mid(strCadena, 73, 1))) And Len(Trim(Mid(strCadena, 73, 1))) > 0 And _
                        (Not IsNumeric(Trim(Mid(strCadena, 74, 1))) And Len(Trim(Mid(strCadena, 74, 1))) > 0) And _
                        (Mid(strCadena, 75, 1) = " ") Then
                        ' The amount can sit before the code at columns 60–71 or after it at
                        ' 89–100. Either one being numeric is enough.
                        If IsNumeric(Replace(Trim(Mid(strCadena, 60, 12)), ",", ".")) Or IsNumeric(Replace(Trim(Mid(strCadena, 89, 12)), ",", ".")) Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Writes the PNR text of every gds_general reservation made in September, of any year, to its
    ''' own file. Files are named AIR1.txt, AIR2.txt and so on in a fixed folder. Nothing is done
    ''' when DbIW returns no connection.
    ''' </summary>
    Public Sub RecordsIcaav()
        Dim cnIw As New OdbcConnection, cmIw As OdbcCommand, dtrReaIw As OdbcDataReader, strSQL, strPnr, strPnrDef As String, i As Integer
        cnIw = DbIW()
        If Not cnIw Is Nothing Then
            cmIw = New OdbcCommand
            cmIw.Connection = cnIw
            ' Month() compares only the month number, so September of every year in the table
            ' matches.
            strSQL = "SELECT texto_pnr FROM gds_general WHERE Month(fecha_reservacion) = 9"
            cmIw.CommandText = strSQL
            dtrReaIw = cmIw.ExecuteReader
            Try
            While dtrReaIw.Read
                ' The counter starts at 0 and is incremented before use, so the first file is
                ' AIR1.txt.
                i = i + 1
                strPnr = dtrReaIw.Item("texto_pnr")
                ' File.CreateText overwrites a file that already exists, so a later run replaces
                ' the earlier files with the same numbers.
                Using swArchivo As StreamWriter = File.CreateText("C:\Documents and Settings\Owner.PCUSER\My Documents\AIR" & i & ".txt")
                swArchivo.Write(strPnr)
                swArchivo.Close()
                End Using
            End While
            Finally
                ' The Finally closes the reader and the ODBC connection even when writing a file
                ' fails.
                dtrReaIw.Close()
                cnIw.Close()
            End Try
        End If
    End Sub
End Module

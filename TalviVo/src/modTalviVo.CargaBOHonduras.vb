' Loads a back-office ticket spreadsheet into the table tsr_conciliacion_backoffice, one row at a
' time, using a SQL Server connection and transaction that the caller supplies. For each sheet row
' it reads the amounts by column position and works out a commission percentage and a net amount.
' It then checks tsr_conciliacion_bsp for ADM or ACM records of the same ticket, which can flip
' the sign of that net, and builds and runs one INSERT. Only back-office type 10 is handled.
' Nothing here commits or rolls back the transaction, so the caller decides what happens to rows
' already inserted when the function returns False.
Option Strict Off
Option Explicit On

Partial Module modTalviVo

#Region "Consulta Info a Exportar"

    ''' <summary>
    ''' Returns True only when every row of the sheet was inserted. For any intBO other than 10 no
    ''' branch runs, so the function returns its default, False. A failure partway leaves the
    ''' earlier inserts pending in myTrans.
    ''' </summary>
    Public Function InfoBONetHON(ByVal strArchBO As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal cnOtr As SqlClient.SqlConnection, ByVal myTrans As SqlClient.SqlTransaction, ByVal intBO As Integer) As Boolean
        Select Case intBO
            Case 10

                Dim cnBackOffice As New OleDb.OleDbConnection
                Dim drConciliacionBO As SqlClient.SqlDataReader = Nothing
                ' Jet reads the workbook as a database. HDR=YES makes the first sheet row the
                ' column headers, and IMEX=1 reads mixed-type columns as text, so numeric cells
                ' may come back as strings.
                cnBackOffice.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strArchBO & ";" & _
                                            "Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""

                ' Any failure while reading, converting or inserting lands in the Catch below,
                ' which returns False instead of throwing.
                Try

                    cnBackOffice.Open()

                    If cnBackOffice Is Nothing = False Then
                        'Se crea lector del backoffice 
                        Dim cmBackOffice As New OleDb.OleDbCommand
                        cmBackOffice.Connection = cnBackOffice


                        ' All SQL Server work goes through this one command bound to the caller's
                        ' transaction, so the lookups can see rows that same transaction already
                        ' wrote.
                        Dim cmConciliacionBO As New SqlClient.SqlCommand
                        cmConciliacionBO.Connection = cnOtr
                        cmConciliacionBO.Transaction = myTrans

                        ' Running counter stored as conbo_id, so the inserted ids are 1..n in
                        ' sheet read order within one dblIdConcil.
                        Dim intIdReg As Integer
                        Dim dblPctComisionBO As Double


                        intIdReg = 0

                        Dim dblContado As Double
                        Dim dblCredito As Double
                        Dim dblImpuestos As Double
                        Dim dblOtrosImpuestos As Double
                        Dim dblComision As Double
                        Dim dblIvaComision As Double
                        Dim dblNeto As Double

                        Dim boCoincideNetos As Boolean
                        Dim boDblContado As Double
                        Dim boDblCredito As Double
                        Dim boDblImpuestos As Double
                        Dim boDblComision As Double
                        Dim boDblIvaComision As Double

                        Dim strSql As String

                        strSql = "SELECT DISTINCT "
                        strSql &= "* "
                        ' DISTINCT drops rows that are identical in every column, so exact
                        ' duplicates in the sheet produce a single insert.
                        strSql &= "FROM [BO$] "


                        cmBackOffice.CommandText = strSql

                        Dim drBackOffice As OleDb.OleDbDataReader               'Se crea leçtor de tablas
                        drBackOffice = cmBackOffice.ExecuteReader()

                        While drBackOffice.Read()

                            ' Counted before any reads, so each row that reaches its insert gets
                            ' the next consecutive id.
                            intIdReg += 1

                            dblNeto = 0

                            ' Sheet columns are taken by ordinal: 3 cash, 4 credit, 5 taxes, 6
                            ' other taxes, 7 commission, 8 VAT on commission. An empty cell counts
                            ' as 0. The assignment converts the cell's Object value implicitly,
                            ' which needs Option Strict Off.
                            If Not IsDBNull(drBackOffice.Item(3)) Then
                                dblContado = drBackOffice.Item(3)
                            Else
                                dblContado = 0
                            End If

                            If Not IsDBNull(drBackOffice.Item(4)) Then
                                dblCredito = drBackOffice.Item(4)
                            Else
                                dblCredito = 0
                            End If

                            If Not IsDBNull(drBackOffice.Item(5)) Then
                                dblImpuestos = drBackOffice.Item(5)
                            Else
                                dblImpuestos = 0
                            End If

                            If Not IsDBNull(drBackOffice.Item(6)) Then
                                dblOtrosImpuestos = drBackOffice.Item(6)
                            Else
                                dblOtrosImpuestos = 0
                            End If

                            If Not IsDBNull(drBackOffice.Item(7)) Then
                                dblComision = drBackOffice.Item(7)
                            Else
                                dblComision = 0
                            End If

                            If Not IsDBNull(drBackOffice.Item(8)) Then
                                dblIvaComision = drBackOffice.Item(8)
                            Else
                                dblIvaComision = 0
                            End If
                            If (dblContado <> 0 Or dblCredito <> 0) Then
                                ' Commission as a percentage of the gross sale. For example,
                                ' commission 60 on cash 1000 and credit 0 gives 60 / 1000 * 100 =
                                ' 6. When both amounts are zero the percentage is set to 0 to
                                ' avoid dividing by zero.
                                dblPctComisionBO = (dblComision / (dblContado + dblCredito)) * 100
                            Else
                                dblPctComisionBO = 0
                            End If

                            '----------------------------------------------------------------------------------------------------------
                            'RESSTA Las 2 Columnas
                            'Los negativos en importe boleto x (tipo de boleto) deben restarme en conciliacion bo x 
                            'La siguente función debera de quedar parecida a la restatada del boleto atorizado al restárselo 
                            'la iata para obtener el boleto a pagar

                            If (dblCredito <> 0 And dblContado = 0 And dblOtrosImpuestos < 50000) Then
                                ' Credit-only rows whose other taxes are under 50000 net just the
                                ' negative commission. For example, cash 0, credit 1000,
                                ' commission 60 and VAT 9 give 0 - 69 = -69; the taxes are left
                                ' out.
                                dblNeto = dblContado - (dblComision + dblIvaComision)
                            Else
                                ' Every other row nets cash plus both tax columns minus commission
                                ' and its VAT. For example, cash 1000, taxes 150, other taxes 20,
                                ' commission 60 and VAT 9 give 1170 - 69 = 1101.
                                dblNeto = dblContado + dblImpuestos + dblOtrosImpuestos - (dblComision + dblIvaComision)
                            End If

                            ' Banker's rounding to cents, so the value can match conbsp_neto
                            ' exactly in the equality test further down.
                            dblNeto = Math.Round(dblNeto, 2, MidpointRounding.ToEven)

                            'Se consulta si el boleto está relacionado a operaciones contables (boletos ADM, ACM)
                            strSql = "SELECT COUNT(*) "
                            strSql &= "FROM "
                            strSql &= "tsr_conciliacion_bsp "
                            strSql &= "WHERE "
                            ' Every value from the sheet goes into the SQL text as a literal with
                            ' single quotes doubled. Column 0 is the ticket number used to join
                            ' with the BSP reconciliation.
                            strSql &= "conbsp_boleto = '" & Replace(drBackOffice.Item(0), "'", "''") & "' AND "
                            strSql &= "(conbsp_tipo_boleto LIKE '%A.D.M.%' OR "
                            strSql &= "conbsp_tipo_boleto LIKE '%A.D.M%' OR "
                            strSql &= "conbsp_tipo_boleto LIKE '%ADM%' OR "
                            strSql &= "conbsp_tipo_boleto LIKE '%A.C.M.%' OR "
                            strSql &= "conbsp_tipo_boleto LIKE '%A.C.M%' OR "
                            strSql &= "conbsp_tipo_boleto LIKE '%ACM%')"
                            cmConciliacionBO.CommandText = strSql

                            ' A nonzero count means the ticket has at least one ADM or ACM record.
                            ' In that case the BSP rows are scanned below, and the insert uses the
                            ' bo* copies of the amounts.
                            If CInt(cmConciliacionBO.ExecuteScalar()) > 0 Then


                                boCoincideNetos = True
                                boDblContado = dblContado
                                boDblCredito = dblCredito
                                ' Both tax columns are combined into the single conbo_impuestos
                                ' value.
                                boDblImpuestos = dblImpuestos + dblOtrosImpuestos
                                boDblComision = dblComision
                                boDblIvaComision = dblIvaComision

                                strSql = "SELECT "
                                strSql &= "conbsp_tipo_boleto, "
                                strSql &= "conbsp_contado, "
                                strSql &= "conbsp_credito, "
                                strSql &= "conbsp_impuestos, "
                                strSql &= "conbsp_comision, "
                                strSql &= "conbsp_iva_comision, "
                                strSql &= "conbsp_neto "
                                strSql &= "FROM "
                                strSql &= "tsr_conciliacion_bsp "
                                strSql &= "WHERE "
                                ' Fetches every BSP row for the ticket, not just the ADM or ACM
                                ' ones, so each row of any type is compared with the net.
                                strSql &= "conbsp_boleto = '" & Replace(drBackOffice.Item(0), "'", "''") & "'"
                                cmConciliacionBO.CommandText = strSql
                                drConciliacionBO = cmConciliacionBO.ExecuteReader

                                While drConciliacionBO.Read
                                    ' The match is case-sensitive. Each ACM-type row flips the
                                    ' sign of dblNeto, so one ACM row turns 1101 into -1101 and a
                                    ' second one turns it back to 1101. The flipped value is the
                                    ' one inserted as conbo_neto.
                                    If InStr(1, drConciliacionBO("conbsp_tipo_boleto"), "ACM", CompareMethod.Binary) > 0 Or _
                                    InStr(1, drConciliacionBO("conbsp_tipo_boleto"), "A.C.M.", CompareMethod.Binary) > 0 Or _
                                    InStr(1, drConciliacionBO("conbsp_tipo_boleto"), "A.C.M", CompareMethod.Binary) > 0 Then
                                        dblNeto = dblNeto * -1
                                    End If

                                    ' Exact Double comparison. It relies on both values already
                                    ' being rounded to two decimals.
                                    If CDbl(drConciliacionBO("conbsp_neto")) = dblNeto Then
                                        boDblContado = dblContado
                                        boDblCredito = dblCredito
                                        boDblImpuestos = dblImpuestos + dblOtrosImpuestos
                                        boDblComision = dblComision
                                        boDblIvaComision = dblIvaComision
                                    End If

                                End While

                                ' The reader must be closed before the same connection can run the
                                ' INSERT below, because a SqlConnection allows only one open
                                ' reader unless multiple active result sets are enabled.
                                drConciliacionBO.Close()

                            Else
                                ' The ticket has no ADM or ACM records, so the raw sheet amounts
                                ' are inserted instead of the bo* copies.
                                boCoincideNetos = False
                            End If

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
                            strSql &= dblIdConcil & ", "
                            strSql &= intIdReg & ", "

                            ' Column 11 fills conbo_codigo, and an empty cell becomes an empty
                            ' string.
                            If Not IsDBNull(drBackOffice.Item(11)) Then
                                strSql &= "'" & Replace(drBackOffice.Item(11), "'", "''") & "', "
                            Else
                                strSql &= "'', "
                            End If

                            strSql &= "'" & Replace(drBackOffice.Item(0), "'", "''") & "', "

                            ' Column 1 must convert to a date. The yyyyMMdd text avoids depending
                            ' on the server's date format, and an empty or invalid cell throws
                            ' into the Catch.
                            strSql &= "'" & Format(CDate(drBackOffice.Item(1)), "yyyyMMdd") & "', "

                            If boCoincideNetos = True Then
                                ' InvariantCulture keeps the decimal point as "." whatever the
                                ' machine's regional settings are, so the literal stays valid SQL.
                                strSql &= boDblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= boDblCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= boDblImpuestos.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= dblPctComisionBO.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= boDblComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= boDblIvaComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            Else
                                strSql &= dblContado.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= dblCredito.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= (dblImpuestos + dblOtrosImpuestos).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                strSql &= dblPctComisionBO.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "

                                ' On this path the commission is stored as a whole number. It is
                                ' rounded first to one decimal and then to zero, both with
                                ' banker's rounding, so 6.5 becomes 6 and 7.5 becomes 8.
                                strSql &= Math.Round(Math.Round(dblComision, 1, MidpointRounding.ToEven), 0, MidpointRounding.ToEven) & ", "

                                strSql &= dblIvaComision.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            End If


                            strSql &= dblNeto.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
                            ' conbo_tarjeta is always inserted empty.
                            strSql &= "'', "


                            ' Column 12 sets the status. Only "A" gives ACTIVO, any other value
                            ' gives CANCELADO, and an empty cell also counts as ACTIVO.
                            If Not IsDBNull(drBackOffice.Item(12)) Then
                                If CStr(drBackOffice.Item(12)) = "A" Then
                                    strSql &= "'ACTIVO', "
                                Else
                                    strSql &= "'CANCELADO', "
                                End If
                            Else
                                strSql &= "'ACTIVO', "
                            End If

                            ' Column 13 is the invoice series, inserted as quoted text.
                            If Not IsDBNull(drBackOffice.Item(13)) Then
                                strSql &= "'" & Replace(drBackOffice.Item(13), "'", "''") & "', "
                            Else
                                strSql &= "'', "
                            End If

                            If Not IsDBNull(drBackOffice.Item(14)) Then

                                ' Column 14 is the invoice number. Numeric text is written
                                ' unquoted, while an empty cell or any non-numeric text stores 0.
                                If IsNumeric(drBackOffice.Item(14)) Then
                                    strSql &= CStr(drBackOffice.Item(14)) & ", "
                                Else
                                    Replace( _
                                                Replace( _
                                                  Replace( _
                                                    Replace( _
                                                      Replace( _
                                                        Replace( _
                                                          Replace( _
                                                            Replace( _
                                                                Replace( _
                                                                      Replace( _
                                                                            Replace( _
                                                                                Replace( _
                                                                                    Replace( _
                                                                                        Replace( _
                                                                                            Replace( _
                                                                                                Replace( _
                                                                                                    Replace( _
                                                                                                        Replace( _
                                                                                                             Replace( _
                                                                                                                Replace( _
                                                                                                                    Replace( _
                                                                                                                        Replace( _
                                                                                                                            Replace( _
                                                                                                                                Replace( _
                                                                                                                                    Replace( _
                                                                                                                                        Replace(UCase(CStr(drBackOffice.Item(14))), "A", ""), "B", ""), "C", ""), "D", ""), "E", ""), "F", ""), "G", ""), "H", ""), "I", ""), "J", ""), "K", ""), "L", ""), "M", ""), "N", ""), "O", ""), "P", ""), "Q", ""), "R", ""), "S", ""), "T", ""), "U", ""), "V", ""), "W", ""), "X", ""), "Y", ""), "Z", "")
                                    strSql &= "0, "
                                End If

                            Else
                                strSql &= "0, "
                            End If

                            ' Column 9 equal to "D" after trimming marks a domestic ticket. Every
                            ' other value, including an empty cell, is stored as INTERNACIONAL.
                            If Trim(drBackOffice.Item(9) & "") = "D" Then
                                strSql &= "'DOMESTICO', "
                            Else
                                strSql &= "'INTERNACIONAL', "
                            End If

                            ' Column 18 fills conbo_observaciones. Both branches store the trimmed
                            ' text, and the second also doubles any quotes.
                            If Trim(drBackOffice.Item(18) & "") = "CNJ" Then
                                strSql &= "'CNJ'"
                            Else
                                strSql &= "'" & Replace(Trim(drBackOffice.Item(18) & ""), "'", "''") & "'"
                            End If

                            strSql &= ", "

                            ' conbo_boleto_iwpro is always inserted empty.
                            strSql &= "'', "


                            ' Column 15 fills conbo_ruta and closes the VALUES list.
                            strSql &= "'" & Replace(Trim(drBackOffice.Item(15) & ""), "'", "''") & "')"

                            cmConciliacionBO.CommandText = strSql
                            ' Runs the INSERT inside the caller's transaction. A failure here
                            ' aborts the loop, but rows inserted earlier are still part of the
                            ' transaction.
                            cmConciliacionBO.ExecuteScalar()

                        End While

                        drBackOffice.Close()
                        ' The Excel connection is closed only after the whole sheet has been read,
                        ' because the reader depends on it.
                        cnBackOffice.Close()

                        InfoBONetHON = True

                    Else

                        InfoBONetHON = False

                    End If

                Catch ex As Exception

                    ' drConciliacionBO is closed only if the failure happened after it was
                    ' created, so the next command on the caller's connection is not blocked. The
                    ' Excel connection is also closed before returning False.
                    If drConciliacionBO IsNot Nothing Then drConciliacionBO.Close()
                    cnBackOffice.Close()
                    InfoBONetHON = False

                End Try

        End Select

    End Function
#End Region

End Module

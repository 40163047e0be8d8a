' Loads the rows of the "Previo" sheet of an Excel workbook into the InsertaBSP stored procedure,
' one call per ticket, inside the caller's SQL transaction. InfoPrevioNetPER walks the sheet with
' a single OleDb reader. Text rows set context that carries over to later tickets: domestic or
' international sale, airline code and document type. A row whose column A starts with ten digits
' starts a ticket, and the row after it decides when that ticket is written. Amounts, coupon flags
' and card data sit in local variables as the pending ticket until the save block sends them and
' resets the flags. The function returns True once the sheet is fully read and False on any
' exception, and it never commits or rolls back myTrans.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Module modTalviVo

    Public Function InfoPrevioNetPER(ByVal strArchBSP As String, ByVal strIata As String, ByVal dtFecIni As Date, ByVal dtFecFin As Date, ByVal dblIdConcil As Double, ByVal dtFecIniVal As Date, ByVal dtFecFinVal As Date, ByVal bIATAFree As Boolean, ByVal cnOtr As SqlClient.SqlConnection, ByVal myTrans As SqlTransaction) As Boolean

        Dim cnObj As New OleDb.OleDbConnection
        ' Jet with "Excel 8.0" reads the workbook, and HDR=YES makes the first sheet row the
        ' column names, so that row must hold the texts "A", "B", "C" and so on used below. IMEX=1
        ' reads mixed columns as text, which is why every amount cell is checked with IsNumeric
        ' before it is converted.
        cnObj.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                 "Data Source=" & strArchBSP & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
        ' bEsLinea means a ticket row has been parsed but not yet saved, and bAgregar asks for a
        ' save at the end of the current pass. bRepetir reprocesses the current row without
        ' calling Read, and bFin records that the reader is exhausted. All four start False.
        Dim bEsLinea As Boolean, bAgregar As Boolean, bRepetir As Boolean, bFin As Boolean
        Dim cmdObj As OleDbCommand, cmd As SqlClient.SqlCommand
        ' These amounts belong to the pending ticket. A full ticket row reassigns all eight, using
        ' 0 for an empty or non-numeric cell, and a following row with an empty column A may add
        ' to dblImpuestos.
        Dim dblContado As Double, dblCredito As Double, dblImpuestos As Double, _
        dblNeto As Double, dblComisionVenta As Double, dblPctComision As Double, _
        dblGtoAnulacion As Double, dblIVAComision As Double
        Dim dtFechaEmision As Date
        ' iNum starts at 0 and grows by one per saved row, so the first row inserted by each call
        ' gets @conbsp_id 1. iCodFisc and iCupon hold the check digit and the coupon number of the
        ' pending ticket.
        Dim iNum As Integer, iCupon As Integer, iCodFisc As Integer
        Dim m_dataReader As OleDb.OleDbDataReader
        ' estatus collects coupon digits from column G and is cleared after each save.
        ' estatus_boleto holds the ticket state sent as @conbsp_estatus.
        Dim sFactura As String, estatus As String
        ' Tipo_ven and cPer come from heading rows and keep their value across tickets until
        ' another heading row changes them.
        Dim no_billete As String, cPer As String, estatus_boleto As String, Tipo_ven As String
        Dim mystr As String, tipo_tarjeta As String
        ' tipo_boleto, like Tipo_ven, is kept from the last matching heading row. Ltarjeta holds
        ' non-card text from column T for @conbsp_observaciones.
        Dim Ltarjeta As String, tipo_boleto As String

        Try
            cnObj.Open()
            If Not cnObj Is Nothing Then

                ' One OleDb command reads the sheet, and one SqlCommand is reused for every
                ' insert. The SqlCommand is bound to the caller's connection and transaction, so
                ' all inserts commit or roll back together with the caller's other work.
                cmdObj = New OleDbCommand
                cmdObj.Connection = cnObj
                cmd = New SqlCommand
                cmd.Connection = cnOtr
                cmd.Transaction = myTrans

                mystr = "SELECT * "
                ' "[Previo$]" addresses the whole worksheet named Previo, and the reader returns
                ' its rows in sheet order.
                mystr = mystr & "FROM [Previo$]"
                cmdObj.CommandText = mystr
                Try
                    m_dataReader = cmdObj.ExecuteReader
                    While bRepetir OrElse Not bFin
                        ' A row held back for a pending save is handled again without moving
                        ' the reader. Once the reader is exhausted, one last pass saves a
                        ' pending ticket.
                        If Not bRepetir Then
                            bFin = Not m_dataReader.Read()
                        End If
                        bRepetir = False
                        ' When the sheet is exhausted, bAgregar copies bEsLinea, so a ticket on
                        ' the last row is still saved. With bRepetir False and bFin True, the loop
                        ' then ends after this pass.
                        If bFin Then
                            bAgregar = bEsLinea
                        ElseIf Not IsDBNull(m_dataReader("A")) Then
                            ' A row with text in A that follows a ticket row triggers the save of
                            ' that pending ticket. The save runs at the end of this pass, before
                            ' this row is read, and the row itself is handled on the next pass.
                            If bEsLinea Then
                                bAgregar = True
                                bRepetir = True
                            Else
                            ' InStr returns a position, and any nonzero position counts as True. A
                            ' row can match several headings, and the later checks overwrite the
                            ' earlier ones.
                            If InStr(1, Trim(m_dataReader("A")), "DOMESTICO") Then
                                Tipo_ven = "DOMESTICO"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "INTERNACIONAL") Then
                                Tipo_ven = "INTERNACIONAL"
                            End If
                            If Trim(m_dataReader("A")) = "Línea Aérea:" Then
                                ' The airline code is the first three characters of column B,
                                ' taken after removing non-breaking spaces (Chr(160)) and
                                ' trimming.
                                cPer = Mid(Trim(Replace(m_dataReader("B"), Chr(160), "")), 1, 3)
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "ELECTRONIC TICKETING") Then
                                tipo_boleto = "ELECTRONIC TICKETING"
                            End If
                            ' Or is applied to the InStr positions, so the condition holds when
                            ' any of the three texts occurs anywhere in column A.
                            If InStr(1, Trim(m_dataReader("A")), "A.C.M") Or InStr(1, Trim(m_dataReader("A")), "ACM") Or InStr(1, Trim(m_dataReader("A")), "A.C.M.") Then
                                tipo_boleto = "A.C.M BSPLINK"
                            End If
                            ' Only the DETRACCIONES and BSPLINK kinds of ADM change tipo_boleto.
                            ' Any other ADM heading leaves the previous document type in place.
                            If InStr(1, Trim(m_dataReader("A")), "A.D.M") Or InStr(1, Trim(m_dataReader("A")), "ADM") Or InStr(1, Trim(m_dataReader("A")), "A.D.M.") Then
                                If InStr(1, Trim(m_dataReader("A")), "ADM DETRACCIONES") Then
                                    tipo_boleto = "A.D.M. DETRACCIONES"
                                End If
                                If InStr(1, Trim(m_dataReader("A")), "ADM BSPLINK") Then
                                    tipo_boleto = "A.D.M. BSPLINK"
                                End If

                            End If
                            If InStr(1, Trim(m_dataReader("A")), "REEMB") Or InStr(1, Trim(m_dataReader("A")), "REFUND") Then
                                tipo_boleto = "AUTO REFUNDS GDS"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "BOLETO OCM 1 CPN") Then
                                tipo_boleto = "BOLETO OCM 1 CPN"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "BOLETO OS DOMES. 2 CPNS") Then
                                tipo_boleto = "BOLETO OS DOMES. 2 CPNS"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "MPD ELECTRONICO") Then
                                tipo_boleto = "MPD ELECTRONICO"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "MPD VIRTUAL") Then
                                tipo_boleto = "MPD VIRTUAL"
                            End If
                            ' "OPTATS / INTERNACIONAL" also contains "OPTAT", so such a row first
                            ' sets "OPTAT" and the next check replaces it with "OPTATS /
                            ' INTERNACIONAL". That row also contains "INTERNACIONAL", so it sets
                            ' Tipo_ven as well.
                            If InStr(1, Trim(m_dataReader("A")), "OPTAT") Then
                                tipo_boleto = "OPTAT"
                            End If
                            If InStr(1, Trim(m_dataReader("A")), "OPTATS / INTERNACIONAL") Then
                                tipo_boleto = "OPTATS / INTERNACIONAL"
                            End If
                            ' A row is a ticket when the first ten characters of column A, after
                            ' removing Chr(160) and trimming, are numeric. For example,
                            ' "1234567890 3" gives no_billete "1234567890".
                            If IsNumeric(Mid(Trim(Replace(m_dataReader("A"), Chr(160), "")), 1, 10)) Then
                                bEsLinea = True
                                no_billete = Trim(Replace(m_dataReader("A"), Chr(160), ""))
                                no_billete = Mid(no_billete, 1, 10)
                                ' A "CNJ" anywhere in column T marks a conjunction row, which goes
                                ' to the Else branch below and is saved in this same pass with
                                ' zero amounts.
                                If InStr(1, m_dataReader("T") & "", "CNJ") = 0 Then
                                    ' The check digit is the twelfth character of the trimmed
                                    ' column A. For example, "1234567890 3" gives iCodFisc 3, and
                                    ' a non-digit there gives 0.
                                    If IsNumeric(Mid(Trim(m_dataReader("A")), 12, 1)) Then
                                        iCodFisc = Mid(Trim(m_dataReader("A")), 12, 1)
                                    Else
                                        iCodFisc = 0
                                    End If
                                    ' If column C is not a date, dtFechaEmision keeps the date of
                                    ' the previous ticket, or the default Date value if none has
                                    ' been read yet in this call.
                                    If IsDate(m_dataReader("C")) Then
                                        dtFechaEmision = m_dataReader("C")
                                    End If
                                    'Coloco cupon

                                    sFactura = Trim(Replace(m_dataReader("G"), Chr(160), ""))
                                    ' Each of the first four characters of column G that is "F"
                                    ' appends its position number. For example, "FFVV" gives "12",
                                    ' so iCupon is 12, and "VFVF" gives "24".
                                    If Mid(sFactura, 1, 1) = "F" Then
                                        estatus = "1"
                                    End If
                                    If Mid(sFactura, 2, 1) = "F" Then
                                        estatus = estatus & "2"
                                    End If
                                    If Mid(sFactura, 3, 1) = "F" Then
                                        estatus = estatus & "3"
                                    End If
                                    If Mid(sFactura, 4, 1) = "F" Then
                                        estatus = estatus & "4"
                                    End If
                                    ' Only the exact text "VVVV" marks the ticket "CANELADO" with
                                    ' coupon 0. Any other G value with no "F" leaves estatus
                                    ' empty, which is not numeric, so iCupon becomes 0.
                                    If sFactura = "VVVV" Then
                                        estatus_boleto = "CANELADO"
                                        iCupon = 0
                                    Else
                                        estatus_boleto = "ACTIVO"
                                        If IsNumeric(estatus) Then
                                            iCupon = estatus
                                        Else
                                            iCupon = 0
                                        End If
                                    End If
                                    ' Every amount cell follows the same pattern. A DBNull or
                                    ' non-numeric cell gives 0, and Chr(160) is removed first. The
                                    ' string is converted implicitly, using the current culture as
                                    ' IsNumeric does.
                                    If Not IsDBNull(m_dataReader("H")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("H"), Chr(160), ""))) Then
                                            dblContado = Trim(Replace(m_dataReader("H"), Chr(160), ""))
                                        Else
                                            dblContado = 0
                                        End If
                                    Else
                                        dblContado = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("I")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("I"), Chr(160), ""))) Then
                                            dblCredito = Trim(Replace(m_dataReader("I"), Chr(160), ""))
                                        Else
                                            dblCredito = 0
                                        End If
                                    Else
                                        dblCredito = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("J")) Then
                                        ' Any "CA" or "CR" text in column J is removed before the
                                        ' numeric check, so a tax cell carrying one of these tags
                                        ' still yields its number.
                                        If IsNumeric(Replace(Replace(Trim(Replace(m_dataReader("J"), Chr(160), "")), "CA", ""), "CR", "")) Then
                                            dblImpuestos = Replace(Replace(Trim(Replace(m_dataReader("J"), Chr(160), "")), "CA", ""), "CR", "")
                                        Else
                                            dblImpuestos = 0
                                        End If
                                    Else
                                        dblImpuestos = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("K")) Then
                                        ' The "%" sign is removed and the number is kept as
                                        ' written. For example, "10%" becomes 10, not 0.10.
                                        If IsNumeric(Replace(Trim(Replace(m_dataReader("K"), Chr(160), "")), "%", "")) Then
                                            dblPctComision = Replace(Trim(Replace(m_dataReader("K"), Chr(160), "")), "%", "")
                                        Else
                                            dblPctComision = 0
                                        End If
                                    Else
                                        dblPctComision = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("L")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("L"), Chr(160), ""))) Then
                                            dblComisionVenta = Trim(Replace(m_dataReader("L"), Chr(160), ""))
                                        Else
                                            dblComisionVenta = 0
                                        End If
                                    Else
                                        dblComisionVenta = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("N")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("N"), Chr(160), ""))) Then
                                            dblIVAComision = Trim(Replace(m_dataReader("N"), Chr(160), ""))
                                        Else
                                            dblIVAComision = 0
                                        End If
                                    Else
                                        dblIVAComision = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("O")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("O"), Chr(160), ""))) Then
                                            dblGtoAnulacion = Trim(Replace(m_dataReader("O"), Chr(160), ""))
                                        Else
                                            dblGtoAnulacion = 0
                                        End If
                                    Else
                                        dblGtoAnulacion = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("Q")) Then
                                        If IsNumeric(Trim(Replace(m_dataReader("Q"), Chr(160), ""))) Then
                                            dblNeto = Trim(Replace(m_dataReader("Q"), Chr(160), ""))
                                        Else
                                            dblNeto = 0
                                        End If
                                    Else
                                        dblNeto = 0
                                    End If
                                    If Not IsDBNull(m_dataReader("T")) Then
                                        ' If column T contains any of the two-letter codes CA, AX,
                                        ' VI, DC, MC or TP anywhere, its whole text becomes the
                                        ' card type. Any other text goes to Ltarjeta and is sent
                                        ' as @conbsp_observaciones.
                                        If InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "CA") > 0 Or InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "AX") > 0 Or InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "VI") > 0 Or InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "DC") > 0 Or InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "MC") > 0 Or InStr(1, Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & ""), "TP") > 0 Then
                                            tipo_tarjeta = Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & "")
                                            Ltarjeta = ""
                                        Else
                                            Ltarjeta = Trim(Trim(Replace(m_dataReader("T"), Chr(160), "")) & "")
                                            tipo_tarjeta = ""
                                        End If
                                    Else
                                        tipo_tarjeta = ""
                                        Ltarjeta = ""
                                    End If
                                Else
                                    ' A conjunction row sets bAgregar at once, and bEsLinea is
                                    ' already True, so it is inserted at the end of this pass with
                                    ' its own ticket number. iCodFisc and dtFechaEmision are not
                                    ' assigned here, so the values from the last full ticket row
                                    ' are sent.
                                    bAgregar = True
                                    ' The coupon digits and the "CANELADO" state are derived from
                                    ' column G exactly as for a full ticket row.
                                    sFactura = Trim(Replace(m_dataReader("G"), Chr(160), ""))
                                    If Mid(sFactura, 1, 1) = "F" Then
                                        estatus = "1"
                                    End If
                                    If Mid(sFactura, 2, 1) = "F" Then
                                        estatus = estatus & "2"
                                    End If
                                    If Mid(sFactura, 3, 1) = "F" Then
                                        estatus = estatus & "3"
                                    End If
                                    If Mid(sFactura, 4, 1) = "F" Then
                                        estatus = estatus & "4"
                                    End If
                                    If sFactura = "VVVV" Then
                                        estatus_boleto = "CANELADO"
                                        iCupon = 0
                                    Else
                                        estatus_boleto = "ACTIVO"
                                        If IsNumeric(estatus) Then
                                            iCupon = estatus
                                        Else
                                            iCupon = 0
                                        End If
                                    End If
                                    ' All amounts are zero for a conjunction row. "CONJUNTO" as
                                    ' the card type makes the save block send it as
                                    ' @conbsp_tarjeta even though the credit is 0.
                                    dblContado = 0
                                    dblCredito = 0
                                    dblImpuestos = 0
                                    dblPctComision = 0
                                    dblComisionVenta = 0
                                    dblIVAComision = 0
                                    dblGtoAnulacion = 0
                                    dblNeto = 0
                                    tipo_tarjeta = "CONJUNTO"
                                    Ltarjeta = ""

                                End If

                            End If
                            End If
                        Else
                            ' A row with an empty column A that follows a ticket adds its column J
                            ' tax and saves the ticket in the same pass. The save clears bEsLinea,
                            ' so only the first such row counts. For example, a ticket tax of 18
                            ' followed by a row with 5 sends 23.
                            If bEsLinea Then
                                bAgregar = True
                                If Not IsDBNull(m_dataReader("J")) Then
                                    If IsNumeric(Replace(Replace(Trim(Replace(m_dataReader("J"), Chr(160), "")), "CA", ""), "CR", "")) Then
                                        ' If column J here is empty or non-numeric, nothing is
                                        ' added, but the ticket is still saved with its own tax.
                                        dblImpuestos = dblImpuestos + (Replace(Replace(Trim(Replace(m_dataReader("J"), Chr(160), "")), "CA", ""), "CR", ""))
                                    End If
                                End If
                            End If
                        End If

                        ' The parameters are rebuilt for each insert and cleared after it runs, so
                        ' the reused command never carries values or duplicate names from the
                        ' previous ticket.
                        If bAgregar Then
                            cmd.CommandType = CommandType.StoredProcedure
                            cmd.CommandText = "InsertaBSP"
                            ' iNum changes only when a row is actually saved. For example, the
                            ' third ticket written gets @conbsp_id 3, whatever its position in the
                            ' sheet.
                            iNum = iNum + 1
                            'BASE
                            Dim parBase As New SqlParameter()
                            parBase.ParameterName = "@concil_id"
                            parBase.Precision = 18
                            parBase.Scale = 0
                            parBase.DbType = DbType.Double
                            parBase.Value = dblIdConcil
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_id"
                            parBase.Precision = 18
                            parBase.Scale = 0
                            parBase.DbType = DbType.Double
                            parBase.Value = iNum
                            cmd.Parameters.Add(parBase)
                            Dim par21 As New SqlParameter()
                            par21.ParameterName = "@conbsp_tipo_boleto"
                            par21.Size = 100
                            par21.SqlDbType = SqlDbType.NVarChar
                            ' The document type is cut to 80 characters even though the parameter
                            ' allows 100.
                            par21.Value = Trim(Mid(tipo_boleto, 1, 80))
                            cmd.Parameters.Add(par21)
                            par21 = New SqlParameter()
                            par21.ParameterName = "@conbsp_codigo"
                            par21.Size = 50
                            par21.SqlDbType = SqlDbType.NVarChar
                            par21.Value = Trim(cPer)
                            cmd.Parameters.Add(par21)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_boleto"
                            parBase.Precision = 18
                            parBase.Scale = 0
                            parBase.DbType = DbType.Double
                            ' The ten-digit ticket text is sent as a number, so leading zeros are
                            ' dropped. For example, "0123456789" is stored as 123456789.
                            parBase.Value = CDbl(Trim(no_billete))
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_digito"
                            parBase.DbType = DbType.Int16
                            parBase.Value = iCodFisc
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_cupon"
                            parBase.DbType = DbType.Int16
                            parBase.Value = iCupon
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_fecha_emision"
                            parBase.DbType = DbType.DateTime
                            ' The issue date comes from column C of the ticket row, or is the
                            ' carried-over value described above when that cell was not a date.
                            parBase.Value = dtFechaEmision
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_contado"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblContado
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_credito"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblCredito
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_impuestos"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblImpuestos
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_pct_comision"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblPctComision
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_comision"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblComisionVenta
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_iva_comision"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblIVAComision
                            cmd.Parameters.Add(parBase)

                            ' The cancellation charge from column O is sent only when the cash
                            ' amount is nonzero. Otherwise 0 is sent whatever column O held.
                            If dblContado <> 0 Then
                                parBase = New SqlParameter()
                                parBase.ParameterName = "@conbsp_gto_anulacion"
                                parBase.Precision = 18
                                parBase.Scale = 2
                                parBase.DbType = DbType.Double
                                parBase.Value = dblGtoAnulacion
                                cmd.Parameters.Add(parBase)

                            Else
                                parBase = New SqlParameter()
                                parBase.ParameterName = "@conbsp_gto_anulacion"
                                parBase.Precision = 18
                                parBase.Scale = 2
                                parBase.DbType = DbType.Double
                                parBase.Value = 0
                                cmd.Parameters.Add(parBase)

                            End If

                            ' The three "otro" amounts are always sent as 0 by this loader.
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_otro_uno"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_otro_dos"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_otro_tres"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_neto"
                            parBase.Precision = 18
                            parBase.Scale = 2
                            parBase.DbType = DbType.Double
                            parBase.Value = dblNeto
                            cmd.Parameters.Add(parBase)

                            ' The card type is sent only when the credit amount is nonzero or the
                            ' row is a conjunction. A cash-only ticket sends an empty card type
                            ' even if column T held a card code.
                            If Not dblCredito = 0 Or tipo_tarjeta = "CONJUNTO" Then
                                parBase = New SqlParameter()
                                parBase.ParameterName = "@conbsp_tarjeta"
                                parBase.Size = 100
                                parBase.SqlDbType = SqlDbType.NVarChar
                                parBase.Value = Trim(tipo_tarjeta)
                                cmd.Parameters.Add(parBase)
                            Else
                                parBase = New SqlParameter()
                                parBase.ParameterName = "@conbsp_tarjeta"
                                parBase.Size = 100
                                parBase.SqlDbType = SqlDbType.NVarChar
                                parBase.Value = ""
                                cmd.Parameters.Add(parBase)

                            End If
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_estatus"
                            parBase.Size = 50
                            parBase.SqlDbType = SqlDbType.NVarChar
                            parBase.Value = Trim(estatus_boleto)
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_domint"
                            parBase.Size = 50
                            parBase.SqlDbType = SqlDbType.NVarChar
                            ' The sale type is the last DOMESTICO or INTERNACIONAL heading seen.
                            ' It is empty text if no such heading came before the ticket.
                            parBase.Value = Trim(Tipo_ven)
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            ' The page number and the mark flag are always 0 for rows loaded here.
                            parBase.ParameterName = "@conbsp_pagina"
                            parBase.DbType = DbType.Int16
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_marcar"
                            parBase.DbType = DbType.Int16
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_observaciones"
                            parBase.Size = 255
                            parBase.SqlDbType = SqlDbType.NVarChar
                            ' The observations are the non-card text of column T, cut to 255
                            ' characters to match the parameter size.
                            parBase.Value = Mid(Trim(Ltarjeta), 1, 255)
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            ' Every row loaded by this function sends 2 for both
                            ' @conbsp_concil_num and @conbsp_concil_cant.
                            parBase.ParameterName = "@conbsp_concil_num"
                            parBase.DbType = DbType.Int16
                            parBase.Value = 2
                            cmd.Parameters.Add(parBase)
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_concil_cant"
                            parBase.DbType = DbType.Int16
                            parBase.Value = 2
                            cmd.Parameters.Add(parBase)

                            ' No invoice series or number comes from this sheet, so empty text and
                            ' 0 are sent, and @conbsp_impuesto_credito is 0.
                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_seriefac"
                            parBase.Size = 50
                            parBase.SqlDbType = SqlDbType.NVarChar
                            parBase.Value = ""
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_numfac"
                            parBase.Precision = 18
                            parBase.Scale = 0
                            parBase.DbType = DbType.Double
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            parBase = New SqlParameter()
                            parBase.ParameterName = "@conbsp_impuesto_credito"
                            parBase.DbType = DbType.Int16
                            parBase.Value = 0
                            cmd.Parameters.Add(parBase)

                            ' The scalar result is ignored. A failing insert raises an exception,
                            ' which the inner Catch turns into a False return.
                            cmd.ExecuteScalar()
                            cmd.Parameters.Clear()
                            ' bEsLinea is cleared so the next rows start a new ticket, and estatus
                            ' is cleared so the next ticket's coupon digits do not append to
                            ' these. The other fields are not reset, because each full ticket row
                            ' reassigns them.
                            bEsLinea = False
                            bAgregar = False
                            estatus = ""
                        End If
                    End While

                    ' On the normal path the reader and the workbook connection are closed here.
                    ' The SQL connection and the transaction stay open for the caller.
                    m_dataReader.Close()
                    cnObj.Close()

                Catch ex As Exception
                    ' Any read, conversion or insert error closes the workbook, shows the message
                    ' and returns False. Rows already inserted stay in myTrans, and the caller
                    ' must decide whether to roll back.
                    cnObj.Close()
                    MessageBox.Show(ex.Message)
                    Return False
                End Try

            End If
        Catch ex As Exception

            ' This covers failures outside the inner block, such as the workbook failing to open,
            ' and returns False without showing a message.
            Return False

        End Try

        ' True is returned only after every row of the sheet has been processed and the last
        ' pending ticket saved.
        Return True

    End Function


End Module

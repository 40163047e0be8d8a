' Builds the grid of reconciliation adjustments: pairs of BSP and back-office ticket rows whose
' cash, credit or tax amounts disagree, plus, for one technical user, pairs joined by booking
' record. ObtieneAjustesNConcil assembles a single UNION ALL query whose scope comes from the
' form's state (IdConcil, the strIdConcil list, or strIata with the period dates), binds its
' parameters, and streams the rows into fgCat. Rows arrive sorted by BSP ticket, which lets the
' read loop drop repeats by comparing each row with the previous ticket. Running sums are
' collected along the way and written into grid row 1 as the totals line once the reader is
' closed.
Imports System.data.SqlClient
Imports C1.Win.C1FlexGrid


Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    Private Sub ObtieneAjustesNConcil()
        ' Called before any row is added, because the loop below only appends to fgCat and writes
        ' totals into row 1, so the grid must already hold that row.
        ConfiguraAjustesNConcil()

        strBoletos = ""
        ' If DbConn gives Nothing, nothing is queried and the grid keeps only what
        ' ConfiguraAjustesNConcil left in it.
        Dim selConn As SqlConnection = DbConn()

        If Not selConn Is Nothing Then
            Dim selCmd As SqlCommand
            Dim selRd As SqlDataReader
            Dim selConn1 As SqlConnection = DbConn()
            If Not selConn1 Is Nothing Then selConn1.Close()

            Dim strSel As String = ""
            ' Starts empty so that the binding loop further down adds no @idconcil parameters
            ' unless the list branch is used.
            Dim arrIdConcil() As String = New String() {}
            Dim strIdConcilParams As String = ""

            ' The list branch applies only when no single reconciliation is chosen; IdConcil takes
            ' priority over strIdConcil in every block below.
            If IdConcil = 0 AndAlso Len(strIdConcil) > 0 Then
                ' For example, "12, 15,20" gives three entries, named @idconcil0 to @idconcil2;
                ' the spaces are removed later with Trim when the values are bound.
                arrIdConcil = strIdConcil.Split(","c)
                For i As Integer = 0 To arrIdConcil.Length - 1
                    If i > 0 Then strIdConcilParams &= ", "
                    ' Produces "@idconcil0, @idconcil1, @idconcil2". The same name list is pasted
                    ' into every block, so each name appears several times in the SQL but is bound
                    ' only once.
                    strIdConcilParams &= "@idconcil" & i
                Next
            End If


            ' Each UNION ALL block picks one kind of mismatch: cash, then credit, then taxes. A
            ' ticket that differs in several amounts comes back once per block, and the read loop
            ' keeps only one row per BSP/BO pair.
            strSel = "SELECT *, 1 AS conciliado "
            strSel &= "FROM "
            strSel &= "tsr_conciliacion_bsp a, "
            strSel &= "tsr_conciliacion_backoffice b "

            strSel &= "WHERE "
            strSel &= "b.conbo_boleto = a.conbsp_boleto AND "
            strSel &= "b.conbo_concil_num = a.conbsp_concil_num AND "
            ' Each of the first three blocks pairs rows on the same ticket and the same
            ' concil_num, then keeps the pair only if the one amount checked by that block
            ' differs.
            strSel &= "b.conbo_contado <> a.conbsp_contado AND "

            ' With a single reconciliation, both sides must share that concil_id, and no date
            ' filter applies.
            If IdConcil <> 0 Then
                strSel &= "b.concil_id = a.concil_id AND "
                strSel &= "a.concil_id = " & IdConcil & " "

            ElseIf Len(strIdConcil) > 0 Then
                ' In the list branch each side is checked against the list on its own, so a BSP
                ' row and a back-office row from two different reconciliations in the list can
                ' pair up, and again no dates are checked.
                strSel &= "a.concil_id IN (" & strIdConcilParams & ") AND "
                strSel &= "b.concil_id IN (" & strIdConcilParams & ") "
            Else
                ' The default branch limits both sides to reconciliations of the agency codes in
                ' strIata. A pair is kept when either side's issue date falls in the period;
                ' BETWEEN includes both end dates.
                strSel &= "a.concil_id IN ("
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(@iata)) AND "
                ' The dates are written as yyyyMMdd literals, for example 20240131, so they read
                ' the same whatever the server's date settings are.
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "

                strSel &= "b.concil_id IN ("
                ' This spelling, "iata = (@iata)", and the plain "iata = @iata" used in the other
                ' blocks are both rewritten to an IN list before the query runs.
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = (@iata)) AND "
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
            End If

            strSel &= "UNION ALL "
            strSel &= "SELECT *, 1 AS conciliado "
            strSel &= "FROM "
            strSel &= "tsr_conciliacion_bsp a, "
            strSel &= "tsr_conciliacion_backoffice b "

            strSel &= "WHERE "
            strSel &= "b.conbo_boleto = a.conbsp_boleto AND "
            strSel &= "b.conbo_concil_num = a.conbsp_concil_num AND "
            ' Second block: same ticket and concil_num, credit amounts differ.
            strSel &= "b.conbo_credito <> a.conbsp_credito AND "

            If IdConcil <> 0 Then
                strSel &= "b.concil_id = a.concil_id AND "
                strSel &= "a.concil_id = " & IdConcil & " "

            ElseIf Len(strIdConcil) > 0 Then
                strSel &= "a.concil_id IN (" & strIdConcilParams & ") AND "
                strSel &= "b.concil_id IN (" & strIdConcilParams & ") "
            Else
                strSel &= "a.concil_id IN ("
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "

                strSel &= "b.concil_id IN ("
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
            End If


            strSel &= "UNION ALL "
            strSel &= "SELECT *, 1 AS conciliado "
            strSel &= "FROM "
            strSel &= "tsr_conciliacion_bsp a, "
            strSel &= "tsr_conciliacion_backoffice b "

            strSel &= "WHERE "
            strSel &= "b.conbo_boleto = a.conbsp_boleto AND "
            strSel &= "b.conbo_concil_num = a.conbsp_concil_num AND "
            ' Third block: same ticket and concil_num, tax amounts differ.
            strSel &= "b.conbo_impuestos <> a.conbsp_impuestos AND "

            If IdConcil <> 0 Then
                strSel &= "b.concil_id = a.concil_id AND "
                strSel &= "a.concil_id = " & IdConcil & " "

            ElseIf Len(strIdConcil) > 0 Then
                strSel &= "a.concil_id IN (" & strIdConcilParams & ") AND "
                strSel &= "b.concil_id IN (" & strIdConcilParams & ") "
            Else
                strSel &= "a.concil_id IN ("
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "

                strSel &= "b.concil_id IN ("
                strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "
            End If

            ' The fourth block is added only for this user id, and the read loop below uses a
            ' separate path for the same id.
            If strTechUsuId = "169" Then
                strSel &= "UNION ALL "
                strSel &= "SELECT *, 1 AS conciliado "
                strSel &= "FROM "
                strSel &= "tsr_conciliacion_bsp a, "
                strSel &= "tsr_conciliacion_backoffice b "

                strSel &= "WHERE "
                ' This block compares no amounts, so any pair that shares a non-empty record and a
                ' concil_num is returned, even when every amount matches.
                strSel &= "b.conbo_record = a.conbsp_record AND "
                strSel &= "b.conbo_record <> '' AND "
                strSel &= "a.conbsp_record <> '' AND "
                ' LEN ignores trailing spaces, so a record made only of blanks is excluded here as
                ' well as the empty string.
                strSel &= "LEN(b.conbo_record) > 0 AND "
                strSel &= "LEN(a.conbsp_record) > 0 AND "
                strSel &= "b.conbo_concil_num = a.conbsp_concil_num AND "

                If IdConcil <> 0 Then
                    strSel &= "b.concil_id = a.concil_id AND "
                    strSel &= "a.concil_id = " & IdConcil & " "
                ElseIf Len(strIdConcil) > 0 Then
                    strSel &= "a.concil_id IN (" & strIdConcilParams & ") AND "
                    strSel &= "b.concil_id IN (" & strIdConcilParams & ") "
                Else
                    strSel &= "a.concil_id IN ("
                    strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                    strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "

                    strSel &= "b.concil_id IN ("
                    strSel &= "SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) AND "
                    strSel &= "(a.conbsp_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                    strSel &= "b.conbo_fecha_emision BETWEEN '" & Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                End If

                ' Leaves out BSP tickets already paired by ticket number within the same
                ' reconciliation scope, so this block only adds pairs found through the record.
                strSel &= "AND a.conbsp_boleto NOT IN ( "
                ' The subquery reuses the aliases a and b for its own tables. It therefore does
                ' not refer to the outer row: it yields one fixed list of ticket numbers that
                ' match by number within the scope.
                strSel &= "SELECT a.conbsp_boleto "
                strSel &= "FROM "
                strSel &= "tsr_conciliacion_bsp a, "
                strSel &= "tsr_conciliacion_backoffice b "

                strSel &= "WHERE "
                strSel &= "b.conbo_boleto = a.conbsp_boleto "
                strSel &= "AND b.concil_id = a.concil_id "
                If IdConcil <> 0 Then
                    strSel &= "AND a.concil_id = " & IdConcil & " "
                ElseIf Len(strIdConcil) > 0 Then
                    strSel &= "AND a.concil_id IN (" & strIdConcilParams & ") "
                Else
                    strSel &= "AND a.concil_id IN (SELECT concil_id FROM tsr_conciliacion WHERE iata = @iata) "
                End If
                strSel &= ")"
            End If

            ' Sorting by BSP ticket keeps all rows of one ticket next to each other, which the
            ' ticket-change test in the loop relies on. Within a ticket, the highest concil_num
            ' and invoice number come first.
            strSel &= "ORDER BY "
            strSel &= "a.conbsp_boleto ASC, "
            strSel &= "b.conbo_concil_num DESC, "
            strSel &= "b.conbo_numfac DESC "

            selCmd = New SqlCommand(strSel, selConn)

            ' Binds one value per name built earlier, for example @idconcil1 = "15" from the entry
            ' " 15".
            For i As Integer = 0 To arrIdConcil.Length - 1
                selCmd.Parameters.AddWithValue("@idconcil" & i, arrIdConcil(i).Trim())
            Next
            ' @iata appears only in the date-range branch, so it is bound only there.
            ' strIata is a quoted list ('1234567','7654321'), so each code gets its own parameter.
            If IdConcil = 0 AndAlso Len(strIdConcil) = 0 Then
                ' VB evaluates the replacement argument once, so ParametrosLista runs once and
                ' every IN(@iata) in the query gets the same parameter names. The first two
                ' Replace calls bring both spellings to IN(@iata) so the third can swap all of
                ' them. This runs only in the date-range branch, the only branch that contains
                ' @iata.
                selCmd.CommandText = Replace(Replace(Replace(strSel, "iata = (@iata)", "iata IN(@iata)"), "iata = @iata", "iata IN(@iata)"), "IN(@iata)", "IN(" & ParametrosLista(selCmd, "iata", strIata) & ")")
            End If

            ' Holds the last BSP ticket number seen; starting at 0 makes the first row count as a
            ' new ticket.
            Dim dblBoleto As Double = 0
            Dim dblComPag As Double
            Dim dblComAPag As Double
            Dim dblDifCom As Double
            Dim dblComServAPag As Double
            Dim dblImp As Double
            Dim dblImpAPag As Double
            Dim dblDifImp As Double
            ' The remaining totals are Doubles with no initial value, so VB starts them at 0 as
            ' well.
            Dim dblVenta As Double = 0
            Dim dblVentaOtr As Double = 0

            Dim validaBol As Boolean
            ' Holds "|bspId-boId|" tokens for pairs already shown under the current ticket. The
            ' bars around each token keep "|1-2|" from matching inside "|11-22|".
            Dim strParesBol As String = ""



            Try
                selRd = selCmd.ExecuteReader
                Do While selRd.Read
                    ' Rows are kept only for the airline selected in strLA, or for every airline
                    ' when the combo shows TODAS. Filtered rows do not update dblBoleto.
                    If selRd("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        If strTechUsuId = "169" Then
                            ' For this user at most one row per BSP ticket is shown: the first
                            ' accepted row, which the sort makes the one with the highest
                            ' concil_num and invoice number.
                            If dblBoleto <> CDbl(selRd("conbsp_boleto")) Then

                                ' If ValidaBoletoBo rejects the row, dblBoleto is left unchanged.
                                ' The next row for the same ticket is then tested again, so a
                                ' later back-office match can still be shown.
                                If ValidaBoletoBo(selRd("conbo_boleto")) Then
                                    dblBoleto = selRd("conbsp_boleto")
                                    fgCat.AddItem("")
                                    fgCat.SetData(fgCat.Rows.Count - 1, 0, selRd("conbsp_boleto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 1, selRd("conbo_boleto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 2, selRd("conbsp_codigo"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 3, selRd("conbo_codigo"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 4, Format(selRd("conbsp_fecha_emision"), "dd/MM/yyyy"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 5, Format(selRd("conbo_fecha_emision"), "dd/MM/yyyy"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 6, selRd("conbsp_tipo_boleto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 7, True)
                                    ' Column 8 is BSP cash plus credit. For example, 100 + 50
                                    ' gives 150; with back-office 100 + 40 = 140 in column 9,
                                    ' column 10 gets 150 - 140 = 10.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 8, CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito")))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 9, CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito")))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 10, (CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito")) - (CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito")))))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 11, selRd("conbsp_impuestos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 12, selRd("conbo_impuestos"))
                                    ' These subtractions work on the reader's Object values
                                    ' through late binding. A DBNull in either field raises an
                                    ' error that goes to the Catch block.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 13, selRd("conbsp_impuestos") - selRd("conbo_impuestos"))
                                    ' Percentages are stored as whole numbers and shown as
                                    ' fractions, for example 16 becomes 0.16.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 14, selRd("conbsp_pct_comision") / 100)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 15, selRd("conbo_pct_comision") / 100)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 16, selRd("conbsp_comision"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 17, selRd("conbo_comision"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 18, selRd("conbsp_comision") - selRd("conbo_comision"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 19, selRd("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 20, selRd("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 21, selRd("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 22, selRd("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 23, selRd("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 24, selRd("conbo_boleto_iwpro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 25, selRd("conbo_ruta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 26, selRd("conbsp_observaciones"))
                                    ' Only this path fills the record columns 27 and 28; rows from
                                    ' the other path leave them empty.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 27, selRd("conbsp_record"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 28, selRd("conbo_record"))


                                    ' *****
                                    ' SACA TOTALES
                                    dblVenta += CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito"))
                                    dblVentaOtr += CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito"))
                                    ' dblDifCom sums column 10, the sale difference, read back
                                    ' from the cell just written instead of being recomputed.
                                    dblDifCom += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 10))
                                    dblImp += CDbl(selRd("conbsp_impuestos"))
                                    dblImpAPag += CDbl(selRd("conbo_impuestos"))
                                    dblDifImp += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 13))
                                    dblComPag += CDbl(selRd("conbsp_comision"))
                                    dblComAPag += CDbl(selRd("conbo_comision"))
                                    ' dblComServAPag sums column 18, the commission difference.
                                    dblComServAPag += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    ' *****
                                End If

                            End If
                        Else
                            ' A new ticket number resets the pair list, so the duplicate check
                            ' only applies among rows of the same ticket.
                            If dblBoleto <> CDbl(selRd("conbsp_boleto")) Then
                                dblBoleto = selRd("conbsp_boleto")
                                validaBol = True
                                strParesBol = ""
                            Else
                                ' Later rows for the same ticket are shown unless they carry
                                ' conciliado = 2 or repeat a pair already shown from another block.
                                If CInt(selRd("conciliado")) = 2 OrElse strParesBol.Contains("|" & selRd("conbsp_id") & "-" & selRd("conbo_id") & "|") Then
                                    validaBol = False
                                Else
                                    validaBol = True
                                End If
                            End If

                            ' Different back-office rows for the same ticket, such as several
                            ' invoices, have different conbo_id values, so each of them is still
                            ' shown.
                            If validaBol = True Then
                                fgCat.AddItem("")
                                strParesBol &= "|" & selRd("conbsp_id") & "-" & selRd("conbo_id") & "|"
                                fgCat.SetData(fgCat.Rows.Count - 1, 0, selRd("conbsp_boleto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 1, selRd("conbo_boleto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 2, selRd("conbsp_codigo"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 3, selRd("conbo_codigo"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 4, Format(selRd("conbsp_fecha_emision"), "dd/MM/yyyy"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 5, Format(selRd("conbo_fecha_emision"), "dd/MM/yyyy"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 6, selRd("conbsp_tipo_boleto"))
                                ' Column 7 is set to True on every row added here.
                                fgCat.SetData(fgCat.Rows.Count - 1, 7, True)
                                fgCat.SetData(fgCat.Rows.Count - 1, 8, CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito")))
                                fgCat.SetData(fgCat.Rows.Count - 1, 9, CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito")))
                                fgCat.SetData(fgCat.Rows.Count - 1, 10, (CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito")) - (CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito")))))
                                fgCat.SetData(fgCat.Rows.Count - 1, 11, selRd("conbsp_impuestos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 12, selRd("conbo_impuestos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 13, selRd("conbsp_impuestos") - selRd("conbo_impuestos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 14, selRd("conbsp_pct_comision") / 100)
                                fgCat.SetData(fgCat.Rows.Count - 1, 15, selRd("conbo_pct_comision") / 100)
                                fgCat.SetData(fgCat.Rows.Count - 1, 16, selRd("conbsp_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 17, selRd("conbo_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 18, selRd("conbsp_comision") - selRd("conbo_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 19, selRd("conbo_seriefac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 20, selRd("conbo_numfac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 21, selRd("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 22, selRd("conbsp_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 23, selRd("conbo_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 24, selRd("conbo_boleto_iwpro"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 25, selRd("conbo_ruta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, selRd("conbsp_observaciones"))


                                ' *****
                                ' SACA TOTALES
                                dblVenta += CDbl(selRd("conbsp_contado")) + CDbl(selRd("conbsp_credito"))
                                dblVentaOtr += CDbl(selRd("conbo_contado")) + CDbl(selRd("conbo_credito"))
                                dblDifCom += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 10))
                                dblImp += CDbl(selRd("conbsp_impuestos"))
                                dblImpAPag += CDbl(selRd("conbo_impuestos"))
                                dblDifImp += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 13))
                                dblComPag += CDbl(selRd("conbsp_comision"))
                                dblComAPag += CDbl(selRd("conbo_comision"))
                                dblComServAPag += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                ' *****
                            End If
                        End If
                    End If
                Loop

                ' The totals are written only after the whole result has been read. An error
                ' during the read skips this part, so the grid keeps the rows added so far but
                ' gets no totals.
                selRd.Close()


                ' Totals go into the fixed row 1, and only the amount columns 8 to 13 and 16 to 18
                ' are filled.
                fgCat.SetData(1, 8, dblVenta)
                fgCat.SetData(1, 9, dblVentaOtr)
                fgCat.SetData(1, 10, dblDifCom)
                fgCat.SetData(1, 11, dblImp)
                fgCat.SetData(1, 12, dblImpAPag)
                fgCat.SetData(1, 13, dblDifImp)
                fgCat.SetData(1, 16, dblComPag)
                fgCat.SetData(1, 17, dblComAPag)
                fgCat.SetData(1, 18, dblComServAPag)

                ' Pinta la línea de totales
                Dim grTot As CellRange = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                ' The totals row gets the grid style named CustomStyle1 across all columns.
                grTot.Style = fgCat.Styles("CustomStyle1")

                ' Columns are sized after the totals are written, so the widest values, often the
                ' totals, are taken into account.
                fgCat.AutoSizeCols()


            Catch ex As Exception
                ' The message language follows intIdioma. For any value other than 1, 2 or 3, no
                ' message is shown, but the connection is still closed.
                Select Case intIdioma
                    Case 1 'Español
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2 'Ingles
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3 'Portugés
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                ' The connection is closed here before leaving, because the Exit Sub skips the
                ' Close after the Try block.
                selConn.Close()
                Exit Sub
            End Try

            selConn.Close()
        End If

    End Sub

End Class

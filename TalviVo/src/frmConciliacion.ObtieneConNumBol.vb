Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the fgCat grid with a side-by-side comparison of BSP and back-office ticket records,
    ''' then writes column totals into row 1. It runs three reads in a fixed order on selDbConn. The
    ''' first read takes tickets found on both sides, joined on ticket number. The second takes BSP
    ''' tickets with no back-office match, and the third takes back-office tickets with no BSP
    ''' match. During the reads it also rewrites the stored conciliation number of pending records
    ''' through updDbConn. strPais, the currency and airline combos, and IdConcil, strIdConcil,
    ''' strIata and the period dates decide which rows load and which columns fill.
    ''' </summary>
    Private Sub ObtieneConNumBol()

        ' Called before any line is added. Every write below targets fgCat.Rows.Count - 1, the
        ' line just appended, and the totals go to the fixed row 1 at the very end. The grid
        ' therefore must already have its columns and at least a row 1 when the reads start, or
        ' those SetData calls land outside the grid.
        ConfiguraConNumBol()

        ' Definimos una conexion con la base de datos especificada previamente
        Dim selDbConn As SqlConnection = DbConn()

        ' A Nothing connection skips the whole load and leaves the grid as prepared above. Only
        ' the select connection is tested before the queries are built; the update connection is
        ' tested only when it is closed.
        If Not selDbConn Is Nothing Then

            ' A second connection is needed because the SELECT reader stays open on selDbConn
            ' while UPDATEs run inside the read loops. In ADO.NET a connection with an open
            ' SqlDataReader cannot run another command unless multiple active result sets are
            ' enabled. If this one is Nothing, the load still starts, and the first pending record
            ' that needs an UPDATE raises an error that the Catch reports.
            Dim updDbConn As SqlConnection = DbConn()

            'Query de conciliacion

            Dim queryString As String
            ' selDbCmd is rebuilt for each of the three SELECTs and updDbCmd for each
            ' single-record UPDATE. queryString is shared by both, so UPDATE text overwrites it
            ' while a reader is open. That does not disturb the running SELECT, because the
            ' command keeps the string it was created with and VB strings are immutable.
            Dim selDbCmd As SqlCommand
            Dim updDbCmd As SqlCommand
            Dim selSqlDtRd As SqlDataReader
            ' Ticket number of the last row that opened a paired line in the first read. It starts
            ' at 0, so the first ticket always opens a line unless its number converts to 0.
            Dim doBoleto As Double
            ' Running totals, in triples per amount group: the Ini names add up the BSP side, the
            ' FinBo names the back-office side, and the TotNeto names the difference cells of the
            ' grid. The unsuffixed triple covers columns 9-11, C covers 12-14, Imp 15-17, TC
            ' 18-20, Com 23-25, IC 26-28, Re 29-31, BAD 32-34, DI 35-37, DA 38-40 (the last three
            ' only for Colombia), and Neto the net group. All start at 0 and reach row 1 only
            ' after the third read.
            Dim doIniBsp As Double
            Dim doFinBo As Double
            Dim doTotNeto As Double
            Dim doIniBspC As Double
            Dim doFinBoC As Double
            Dim doTotNetoC As Double
            Dim doIniBspImp As Double
            Dim doFinBoImp As Double
            Dim doTotNetoImp As Double
            Dim doIniBspTC As Double
            Dim doFinBoTC As Double
            Dim doTotNetoTC As Double
            Dim doIniBspCom As Double
            Dim doFinBoCom As Double
            Dim doTotNetoCom As Double
            Dim doIniBspIC As Double
            Dim doFinBoIC As Double
            Dim doTotNetoIC As Double
            Dim doIniBspRe As Double
            Dim doFinBoRe As Double
            Dim doTotNetoRe As Double
            Dim doIniBspBAD As Double
            Dim doFinBoBAD As Double
            Dim doTotNetoBAD As Double
            Dim doIniBspDI As Double
            Dim doFinBoDI As Double
            Dim doTotNetoDI As Double
            Dim doIniBspDA As Double
            Dim doFinBoDA As Double
            Dim doTotNetoDA As Double
            Dim doIniBspNeto As Double
            Dim doFinBoNeto As Double
            Dim doTotNetoNeto As Double

            ' Builds the first query, the matched tickets. Argentina adds the two
            ' extra-information tables and keeps only rows whose currency on both sides equals the
            ' one picked in the currency combo. Every other country joins the BSP and back-office
            ' tables on ticket number alone.
            Select Case strPais
                Case "ARGENTINA"
                    ' Only the texts PESOS and DOLARES build a query here. Any other text leaves
                    ' queryString unassigned, so ExecuteReader below raises an error, and the
                    ' Catch shows it and closes both connections.
                    Select Case cmbMoneda.Text
                        Case "PESOS"
                            ' Comma join, so the WHERE clause pairs each BSP row with every
                            ' back-office row that carries the same ticket number. A BSP ticket
                            ' with two back-office records therefore comes back twice, and the
                            ' read loop uses doBoleto to turn the repeat into a separate
                            ' back-office line.
                            queryString = "SELECT * "
                            queryString = queryString & "FROM "
                            queryString = queryString & "tsr_conciliacion_bsp a, "
                            queryString = queryString & "tsr_conciliacion_backoffice b, "
                            queryString = queryString & "tsr_informacion_adicional_argentina_bsp c, "
                            queryString = queryString & "tsr_informacion_adicional_argentina_bo d "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "a.conbsp_boleto = b.conbo_boleto AND "
                            queryString = queryString & "a.conbsp_boleto = c.boleto_iata AND "
                            queryString = queryString & "b.conbo_boleto = d.boleto_iata AND "
                            ' Both extra-information rows must carry ARS. A ticket whose BSP side
                            ' is ARS but whose back-office side is in another currency is absent
                            ' from this read. It is then not excluded by the ARS-only NOT IN list
                            ' of the BSP query below, so it appears there as unmatched.
                            queryString = queryString & "c.moneda = 'ARS' AND d.moneda = 'ARS' AND "

                            ' Filters are chosen in priority order. A positive IdConcil limits
                            ' both sides to that one reconciliation through the @IdConcil
                            ' parameter. Otherwise a non-empty strIdConcil is inserted as an IN
                            ' list. Otherwise the rows come from every reconciliation whose iata
                            ' is in strIata, limited by the emission date range. The same
                            ' three-way choice recurs in all three queries.
                            If IdConcil > 0 Then

                                ' Requiring both sides to share the reconciliation id keeps a
                                ' ticket from pairing with a back-office record that belongs to
                                ' another reconciliation.
                                queryString = queryString & "b.concil_id = a.concil_id AND "
                                queryString = queryString & "a.concil_id = @IdConcil "

                            Else

                                If Len(strIdConcil) > 0 Then

                                    ' strIdConcil is concatenated as written, so it must already
                                    ' be a comma-separated list such as 12,15,18. Each side is
                                    ' limited to that list, but the two sides of a pair need not
                                    ' share the same id here, unlike the single-id branch above.
                                    queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                    queryString = queryString & "b.concil_id IN (" & strIdConcil & ") "

                                Else

                                    ' With no id filter, a pair loads when both sides belong to
                                    ' reconciliations of the iatas listed in strIata and either
                                    ' the BSP or the back-office emission date falls inside
                                    ' @FecIni..@FecFin. BETWEEN includes both ends. A ticket whose
                                    ' back-office entry was dated just outside the period
                                    ' therefore still pairs, as long as its BSP date is inside.
                                    queryString = queryString & "a.concil_id IN ("
                                    queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    queryString = queryString & "b.concil_id IN ("
                                    queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "

                                End If

                            End If

                            ' The read loop depends on this order. Rows of one ticket arrive
                            ' together, and among them the back-office record with the highest
                            ' conciliation number comes first, then the highest invoice number;
                            ' that first record is shown beside the BSP data. Example: ticket 100
                            ' with back-office records 1/invoice 7 and 0/invoice 9 arrives as 1/7
                            ' then 0/9, so 1/7 is paired and 0/9 becomes an extra line.
                            queryString = queryString & "ORDER BY "
                            queryString = queryString & "a.conbsp_boleto ASC, "
                            queryString = queryString & "b.conbo_concil_num DESC, "
                            queryString = queryString & "b.conbo_numfac DESC "

                        ' Same query as the PESOS branch, except that both extra-information rows
                        ' must carry USD.
                        Case "DOLARES"
                            queryString = "SELECT * "
                            queryString = queryString & "FROM "
                            queryString = queryString & "tsr_conciliacion_bsp a, "
                            queryString = queryString & "tsr_conciliacion_backoffice b, "
                            queryString = queryString & "tsr_informacion_adicional_argentina_bsp c, "
                            queryString = queryString & "tsr_informacion_adicional_argentina_bo d "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "a.conbsp_boleto = b.conbo_boleto AND "
                            queryString = queryString & "a.conbsp_boleto = c.boleto_iata AND "
                            queryString = queryString & "b.conbo_boleto = d.boleto_iata AND "
                            queryString = queryString & "c.moneda = 'USD' AND d.moneda = 'USD' AND "

                            If IdConcil > 0 Then

                                queryString = queryString & "b.concil_id = a.concil_id AND "
                                queryString = queryString & "a.concil_id = @IdConcil "

                            Else

                                If Len(strIdConcil) > 0 Then

                                    queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                    queryString = queryString & "b.concil_id IN (" & strIdConcil & ") "

                                Else

                                    queryString = queryString & "a.concil_id IN ("
                                    queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                                    queryString = queryString & "b.concil_id IN ("
                                    queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                    queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                                    queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "

                                End If

                            End If

                            queryString = queryString & "ORDER BY "
                            queryString = queryString & "a.conbsp_boleto ASC, "
                            queryString = queryString & "b.conbo_concil_num DESC, "
                            queryString = queryString & "b.conbo_numfac DESC "

                    End Select
                ' Countries other than Argentina ignore the currency combo and compare every
                ' ticket of the selected reconciliations in one pass, with no extra-information
                ' tables.
                Case Else
                    queryString = "SELECT * "
                    queryString = queryString & "FROM "
                    queryString = queryString & "tsr_conciliacion_bsp a, "
                    queryString = queryString & "tsr_conciliacion_backoffice b "
                    queryString = queryString & "WHERE "
                    queryString = queryString & "b.conbo_boleto = a.conbsp_boleto AND "

                    ' Same priority as in the Argentina branches: single id, then the id list,
                    ' then iatas and dates. The ORDER BY below is identical, so the loop sees rows
                    ' grouped by ticket.
                    If IdConcil > 0 Then

                        queryString = queryString & "b.concil_id = a.concil_id AND "
                        queryString = queryString & "a.concil_id = @IdConcil "

                    Else

                        If Len(strIdConcil) > 0 Then

                            queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                            queryString = queryString & "b.concil_id IN (" & strIdConcil & ") "

                        Else

                            queryString = queryString & "a.concil_id IN ("
                            queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) AND "
                            queryString = queryString & "b.concil_id IN ("
                            queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            queryString = queryString & "(a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin OR "
                            queryString = queryString & "b.conbo_fecha_emision BETWEEN @FecIni AND @FecFin) "

                        End If

                    End If

                    queryString = queryString & "ORDER BY "
                    queryString = queryString & "a.conbsp_boleto ASC, "
                    queryString = queryString & "b.conbo_concil_num DESC, "
                    queryString = queryString & "b.conbo_numfac DESC "

            End Select

            ' The same three parameters go with every variant. SQL Server accepts parameters that
            ' the command text does not reference, so the branch that built the text does not
            ' matter. Dates are sent as yyyyMMdd strings, a form SQL Server reads the same way
            ' under any language or date-format setting.
            selDbCmd = New SqlCommand(queryString, selDbConn)
            selDbCmd.Parameters.AddWithValue("@IdConcil", IdConcil)
            selDbCmd.Parameters.AddWithValue("@FecIni", Format(dtPerFecIni, "yyyyMMdd"))
            selDbCmd.Parameters.AddWithValue("@FecFin", Format(dtPerFecFin, "yyyyMMdd"))

            Try

                ' The reader stays open on selDbConn for the whole loop, while each UPDATE inside
                ' it goes through updDbConn.
                selSqlDtRd = selDbCmd.ExecuteReader()

                While selSqlDtRd.Read()

                    ' Airline filter: a row is kept when its BSP airline code equals strLA or when
                    ' the airline combo shows TODAS. Or evaluates both operands, so the code
                    ' comparison also runs when TODAS is selected.
                    If selSqlDtRd("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        ' The first row of a new ticket number opens a full paired line. A row
                        ' whose ticket equals the previous one is an extra back-office record for
                        ' that ticket and goes to the Else branch. Example with ordered tickets
                        ' 100, 100, 101: the first 100 and 101 open paired lines, and the second
                        ' 100 adds a back-office-only line. CDbl compares tickets as numbers, so
                        ' every ticket must convert to Double.
                        If doBoleto <> CDbl(selSqlDtRd("conbsp_boleto")) Then

                            doBoleto = CDbl(selSqlDtRd("conbsp_boleto"))
                            ' AddItem appends at the bottom, so Rows.Count - 1 addresses this new
                            ' line in every write that follows. Adding or removing rows in between
                            ' would send those writes to a different line.
                            fgCat.AddItem("")
                            fgCat.SetData(fgCat.Rows.Count - 1, 0, selSqlDtRd("conbsp_boleto"))

                            ' BSP conciliation number: 2 is shown checked in column 1 and stored
                            ' back as 1. A 1 is shown checked as stored, and any other value is
                            ' shown unchecked. A pending 2 therefore becomes 1 once the ticket has
                            ' been found on both sides.
                            If CInt(selSqlDtRd("conbsp_concil_num")) = 2 Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 1, True)

                                ' The UPDATE targets the one BSP record by reconciliation id and
                                ' record id. Both come from the current reader row and travel as
                                ' parameters.
                                queryString = "UPDATE tsr_conciliacion_bsp "
                                queryString = queryString & "SET "
                                queryString = queryString & "conbsp_concil_num = 1 "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id = @concil_id AND "
                                queryString = queryString & "conbsp_id = @conbsp_id"

                                updDbCmd = New SqlCommand(queryString, updDbConn)
                                updDbCmd.Parameters.AddWithValue("@concil_id", selSqlDtRd("concil_id"))
                                updDbCmd.Parameters.AddWithValue("@conbsp_id", selSqlDtRd("conbsp_id"))

                                ' ExecuteScalar only runs the UPDATE; its return value is not
                                ' read. No transaction is used. If a later step fails, updates
                                ' already made stay in the database and lines already added stay
                                ' in the grid.
                                updDbCmd.ExecuteScalar()

                            ElseIf CInt(selSqlDtRd("conbsp_concil_num")) = 1 Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 1, True)

                            Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 1, False)

                            End If

                            ' Column 2 holds the back-office ticket, which equals column 0 here
                            ' because the join matched on it.
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, selSqlDtRd("conbo_boleto"))

                            ' Same rule for the back-office side in column 3: 2 is shown checked
                            ' and stored as 1, 1 stays checked, and other values are unchecked
                            ' without an update.
                            If CInt(selSqlDtRd("conbo_concil_num")) = 2 Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 3, True)

                                queryString = "UPDATE tsr_conciliacion_backoffice "
                                queryString = queryString & "SET "
                                queryString = queryString & "conbo_concil_num = 1 "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id = @concil_id AND "
                                queryString = queryString & "conbo_id = @conbo_id"

                                updDbCmd = New SqlCommand(queryString, updDbConn)
                                updDbCmd.Parameters.AddWithValue("@concil_id", selSqlDtRd("concil_id"))
                                updDbCmd.Parameters.AddWithValue("@conbo_id", selSqlDtRd("conbo_id"))

                                updDbCmd.ExecuteScalar()

                            ElseIf CInt(selSqlDtRd("conbo_concil_num")) = 1 Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 3, True)

                            Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 3, False)

                            End If

                            ' Columns 4-7 hold each side's airline code and emission date, with
                            ' the dates formatted as dd/MM/yyyy text. Column 8 holds the BSP
                            ' ticket type.
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, selSqlDtRd("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 5, selSqlDtRd("conbo_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(selSqlDtRd("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(selSqlDtRd("conbo_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, selSqlDtRd("conbsp_tipo_boleto"))
                            ' From column 9, amounts come in triples: BSP value, back-office
                            ' value, then BSP minus back office. Example: contado 500 on BSP and
                            ' 480 in back office gives 500, 480 and 20 in columns 9-11. The same
                            ' pattern fills 12-14 for credito and 15-17 for impuestos.
                            fgCat.SetData(fgCat.Rows.Count - 1, 9, selSqlDtRd("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, selSqlDtRd("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, selSqlDtRd("conbsp_contado") - selSqlDtRd("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 12, selSqlDtRd("conbsp_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, selSqlDtRd("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, selSqlDtRd("conbsp_credito") - selSqlDtRd("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 15, selSqlDtRd("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, selSqlDtRd("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, selSqlDtRd("conbsp_impuestos") - selSqlDtRd("conbo_impuestos"))
                            ' Columns 18-20 add contado, credito and impuestos for each side and
                            ' subtract the two sums. With contado 500/480, credito 0/0 and
                            ' impuestos 50/50, the cells are 550, 530 and 20. The TC totals later
                            ' read these cells back instead of the reader.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, selSqlDtRd("conbsp_contado") + selSqlDtRd("conbsp_credito") + selSqlDtRd("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, (selSqlDtRd("conbsp_contado") + selSqlDtRd("conbsp_credito") + selSqlDtRd("conbsp_impuestos")) - (selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos")))
                            ' Commission percentages are divided by 100, so a stored 6 is placed
                            ' as 0.06. These two columns have no difference column and are not
                            ' written into the totals row.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, selSqlDtRd("conbsp_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, selSqlDtRd("conbo_pct_comision") / 100)
                            ' Columns 23-25 form the commission triple, built with the same
                            ' BSP-minus-back-office rule as the amounts above.
                            fgCat.SetData(fgCat.Rows.Count - 1, 23, selSqlDtRd("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, selSqlDtRd("conbo_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, selSqlDtRd("conbsp_comision") - selSqlDtRd("conbo_comision"))

                            ' For Costa Rica, columns 26-28 compare conbsp_otro_uno with
                            ' conbo_otro_uno; every other country compares the iva_comision pair.
                            ' The IC totals further down follow the same switch, so the totals row
                            ' adds up what these columns show.
                            If strPais = "COSTA RICA" Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 26, selSqlDtRd("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, selSqlDtRd("conbsp_otro_uno") - selSqlDtRd("conbo_otro_uno"))

                            Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 26, selSqlDtRd("conbsp_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, selSqlDtRd("conbsp_iva_comision") - selSqlDtRd("conbo_iva_comision"))

                            End If

                            ' Columns 29-31 set conbsp_gto_anulacion against conbo_otro_uno for
                            ' every country. The Re totals add up the same two fields.
                            fgCat.SetData(fgCat.Rows.Count - 1, 29, selSqlDtRd("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, selSqlDtRd("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, selSqlDtRd("conbsp_gto_anulacion") - selSqlDtRd("conbo_otro_uno"))

                            ' Colombia gets three extra compared groups at 32-40: BSP otro_uno,
                            ' otro_dos and otro_tres against back-office otro_dos, otro_tres and
                            ' otro_cuatro. That pushes net to 41-43, card to 44-45, status to
                            ' 46-47, domint to 48-49, the reconciliation, BSP and back-office ids
                            ' to 50-52, and invoice series and number to 53-54. Route goes to 56,
                            ' and column 55 is not written. Other countries use the shorter layout
                            ' in Case Else, so the same data sits at different columns depending
                            ' on strPais.
                            Select Case strPais
                                Case "COLOMBIA"
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, selSqlDtRd("conbsp_otro_uno"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, selSqlDtRd("conbsp_otro_uno") - selSqlDtRd("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, selSqlDtRd("conbsp_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, selSqlDtRd("conbsp_otro_dos") - selSqlDtRd("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, selSqlDtRd("conbsp_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, selSqlDtRd("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, selSqlDtRd("conbsp_otro_tres") - selSqlDtRd("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, selSqlDtRd("conbsp_neto") - selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, selSqlDtRd("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, selSqlDtRd("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, selSqlDtRd("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 48, selSqlDtRd("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 49, selSqlDtRd("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, selSqlDtRd("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, selSqlDtRd("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 52, selSqlDtRd("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 53, selSqlDtRd("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 54, selSqlDtRd("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 56, selSqlDtRd("conbo_ruta"))
                                    ' BSP and back-office totals come straight from the reader.
                                    ' Each difference total reads the cell just written, so every
                                    ' difference in row 1 is the sum of the differences shown in
                                    ' its column. CDbl raises an error on a NULL amount, and that
                                    ' ends the load through the Catch.
                                    doIniBsp = doIniBsp + CDbl(selSqlDtRd("conbsp_contado"))
                                    doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                    doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                    doIniBspC = doIniBspC + CDbl(selSqlDtRd("conbsp_credito"))
                                    doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                    doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                    doIniBspImp = doIniBspImp + CDbl(selSqlDtRd("conbsp_impuestos"))
                                    doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                    doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                    ' The three-amount group has no single reader field, so both
                                    ' side totals are read from grid columns 18 and 19 as well.
                                    doIniBspTC = doIniBspTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                    doIniBspCom = doIniBspCom + CDbl(selSqlDtRd("conbsp_comision"))
                                    doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                    doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))
                                    ' Costa Rica never reaches the Colombian branch, so here the
                                    ' 26-28 totals always add the iva_comision pair, matching the
                                    ' cells written above.
                                    doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_iva_comision"))
                                    doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    doIniBspRe = doIniBspRe + CDbl(selSqlDtRd("conbsp_gto_anulacion"))
                                    doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                    doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                    doIniBspBAD = doIniBspBAD + CDbl(selSqlDtRd("conbsp_otro_uno"))
                                    doFinBoBAD = doFinBoBAD + CDbl(selSqlDtRd("conbo_otro_dos"))
                                    doTotNetoBAD = doTotNetoBAD + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                                    doIniBspDI = doIniBspDI + CDbl(selSqlDtRd("conbsp_otro_dos"))
                                    doFinBoDI = doFinBoDI + CDbl(selSqlDtRd("conbo_otro_tres"))
                                    doTotNetoDI = doTotNetoDI + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))
                                    doIniBspDA = doIniBspDA + CDbl(selSqlDtRd("conbsp_otro_tres"))
                                    doFinBoDA = doFinBoDA + CDbl(selSqlDtRd("conbo_otro_cuatro"))
                                    doTotNetoDA = doTotNetoDA + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))
                                    doIniBspNeto = doIniBspNeto + CDbl(selSqlDtRd("conbsp_neto"))
                                    doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                    doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                Case Else
                                    ' Layout for every country except Colombia: net at 32-34, card
                                    ' 35-36, status 37-38, domint 39-40, then reconciliation id
                                    ' 41, BSP id 42, back-office id 43, invoice series and number
                                    ' 44-45, route 46 and BSP remarks 47.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, selSqlDtRd("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, selSqlDtRd("conbsp_neto") - selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, selSqlDtRd("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, selSqlDtRd("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, selSqlDtRd("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, selSqlDtRd("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, selSqlDtRd("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, selSqlDtRd("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, selSqlDtRd("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, selSqlDtRd("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, selSqlDtRd("conbo_ruta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, selSqlDtRd("conbsp_observaciones"))

                                    ' Agent and policy fields are written to columns 48-49 only
                                    ' when strProductKey equals this one literal value. The query
                                    ' uses SELECT *, so these fields must exist among the joined
                                    ' columns whenever that key is set. Otherwise the reader
                                    ' lookup by name throws, and the Catch ends the load.
                                    Select Case strProductKey
                                        Case "QAWPYCBHMKSFEUGVYA"

                                            fgCat.SetData(fgCat.Rows.Count - 1, 48, selSqlDtRd("iaic_agente"))
                                            fgCat.SetData(fgCat.Rows.Count - 1, 49, selSqlDtRd("iaic_poliza"))

                                    End Select

                                    ' Same accumulation as in the Colombian branch, except that
                                    ' the net difference is read from column 34, where this layout
                                    ' puts it.
                                    doIniBsp = doIniBsp + CDbl(selSqlDtRd("conbsp_contado"))
                                    doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                    doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                    doIniBspC = doIniBspC + CDbl(selSqlDtRd("conbsp_credito"))
                                    doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                    doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                    doIniBspImp = doIniBspImp + CDbl(selSqlDtRd("conbsp_impuestos"))
                                    doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                    doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                    doIniBspTC = doIniBspTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                    doIniBspCom = doIniBspCom + CDbl(selSqlDtRd("conbsp_comision"))
                                    doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                    doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' Follows the switch used for columns 26-28: Costa Rica adds
                                    ' the otro_uno pair and every other country the iva_comision
                                    ' pair. The difference comes from column 28 in both cases.
                                    If strPais = "COSTA RICA" Then

                                        doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_otro_uno"))
                                        doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_otro_uno"))
                                        doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    Else

                                        doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_iva_comision"))
                                        doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                        doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    End If
                                    doIniBspRe = doIniBspRe + CDbl(selSqlDtRd("conbsp_gto_anulacion"))
                                    doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                    doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                    doIniBspNeto = doIniBspNeto + CDbl(selSqlDtRd("conbsp_neto"))
                                    doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                    doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                            End Select

                        Else

                            ' An extra back-office record for a ticket already on the grid gets a
                            ' new line. Only back-office cells are filled: ticket in 2, check in
                            ' 3, code in 5, date in 7, and the middle cell of each triple. Each
                            ' difference is 0 minus the back-office value, so contado 480 gives
                            ' 480 in column 10 and -480 in column 11.
                            fgCat.AddItem("")
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, selSqlDtRd("conbo_boleto"))

                            ' Only a stored 1 stays checked here. Any other value, including 2 and
                            ' 0, is shown unchecked and written back as 0, because above only the
                            ' first record of the ticket is raised to 1.
                            If CInt(selSqlDtRd("conbo_concil_num")) = 1 Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 3, True)

                            Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 3, False)

                                ' This UPDATE runs for every such record not already at 1,
                                ' including records already at 0.
                                queryString = "UPDATE tsr_conciliacion_backoffice "
                                queryString = queryString & "SET "
                                queryString = queryString & "conbo_concil_num = 0 "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id = @concil_id AND "
                                queryString = queryString & "conbo_id = @conbo_id"

                                updDbCmd = New SqlCommand(queryString, updDbConn)
                                updDbCmd.Parameters.AddWithValue("@concil_id", selSqlDtRd("concil_id"))
                                updDbCmd.Parameters.AddWithValue("@conbo_id", selSqlDtRd("conbo_id"))

                                updDbCmd.ExecuteScalar()

                            End If

                            fgCat.SetData(fgCat.Rows.Count - 1, 5, selSqlDtRd("conbo_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(selSqlDtRd("conbo_fecha_emision"), "dd/MM/yyyy"))
                            ' Column 8 takes the ticket type from the BSP half of the joined row,
                            ' which is the same ticket as the paired line above it.
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, selSqlDtRd("conbsp_tipo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, selSqlDtRd("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, 0 - selSqlDtRd("conbo_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, selSqlDtRd("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, 0 - selSqlDtRd("conbo_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, selSqlDtRd("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, 0 - selSqlDtRd("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, (0 - (selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos"))))
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, selSqlDtRd("conbo_pct_comision") / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, selSqlDtRd("conbo_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, 0 - selSqlDtRd("conbo_comision"))

                            ' Same Costa Rica switch as on the paired line, applied only to the
                            ' back-office cell and its negated difference.
                            If strPais = "COSTA RICA" Then

                                fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - selSqlDtRd("conbo_otro_uno"))

                            Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - selSqlDtRd("conbo_iva_comision"))

                            End If

                            ' Back-office side of the 29-31 group. The difference is only its
                            ' negative, because this line has no BSP value.
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, selSqlDtRd("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, 0 - selSqlDtRd("conbo_otro_uno"))

                            Select Case strPais
                                ' Colombian layout for the extra line: back-office cells and
                                ' negated differences, reconciliation id at 50, 0 in the BSP id
                                ' column 51, and the back-office id at 52. Only the back-office
                                ' and difference totals change, so each such record raises the
                                ' back-office totals and lowers the difference totals by the same
                                ' amount.
                                Case "COLOMBIA"
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - selSqlDtRd("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, 0 - selSqlDtRd("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, selSqlDtRd("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, 0 - selSqlDtRd("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, 0 - selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, selSqlDtRd("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 49, selSqlDtRd("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, selSqlDtRd("concil_id"))
                                    ' Column 51 gets 0 instead of the paired record's BSP id, so
                                    ' this line carries no BSP record id of its own.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 52, selSqlDtRd("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 53, selSqlDtRd("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 54, selSqlDtRd("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 56, selSqlDtRd("conbo_ruta"))
                                    doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                    doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                    doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                    doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                    doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                    doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                    doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                    doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                    doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))
                                    doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                    doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                    doFinBoBAD = doFinBoBAD + CDbl(selSqlDtRd("conbo_otro_dos"))
                                    doTotNetoBAD = doTotNetoBAD + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                                    doFinBoDI = doFinBoDI + CDbl(selSqlDtRd("conbo_otro_tres"))
                                    doTotNetoDI = doTotNetoDI + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))
                                    doFinBoDA = doFinBoDA + CDbl(selSqlDtRd("conbo_otro_cuatro"))
                                    doTotNetoDA = doTotNetoDA + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))
                                    doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                    doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                Case Else

                                    ' Shorter layout for the extra line: net at 33-34, card 36,
                                    ' status 38, domint 40, reconciliation id 41, 0 as BSP id at
                                    ' 42, back-office id 43, invoice series and number 44-45,
                                    ' route 46.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - selSqlDtRd("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, selSqlDtRd("conbo_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, selSqlDtRd("conbo_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, 0)
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, selSqlDtRd("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, selSqlDtRd("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, selSqlDtRd("conbo_ruta"))

                                    doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                    doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                    doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                    doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                    doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                    doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                    doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                    doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                    doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' Same switch as columns 27-28 of this line: Costa Rica adds
                                    ' conbo_otro_uno, the rest conbo_iva_comision.
                                    If strPais = "COSTA RICA" Then

                                        doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_otro_uno"))
                                        doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    Else

                                        doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                        doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    End If
                                    doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                    doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                    doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                    doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                            End Select

                            ' The whole line, from column 0 to the last, takes CustomStyle5 so
                            ' extra back-office records are drawn apart from paired lines. The
                            ' style must already be registered in fgCat.Styles.
                            Dim rngCell As CellRange = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                            rngCell.Style = fgCat.Styles("CustomStyle5")

                        End If

                    End If

                End While

                ' The reader must be closed before selDbConn can run the next query.
                selSqlDtRd.Close()

                'Query de bsp

                Select Case strPais
                    ' Second query: BSP records whose ticket does not appear in the back-office
                    ' table under the same filter. For Argentina, both the outer rows and the NOT
                    ' IN list are limited to the chosen currency.
                    Case "ARGENTINA"
                        Select Case cmbMoneda.Text
                            Case "PESOS"
                                queryString = "SELECT * "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND "
                                queryString = queryString & "b.moneda = 'ARS' AND "

                                ' This test is <> 0 rather than the > 0 of the first query. A
                                ' negative IdConcil is therefore sent as @IdConcil here, while the
                                ' first query treated it as no single id.
                                If IdConcil <> 0 Then

                                    queryString = queryString & "a.concil_id = @IdConcil AND "
                                    ' NOT IN follows SQL rules: if the subquery returns a NULL
                                    ' ticket, no outer row passes and this read adds nothing to
                                    ' the grid.
                                    queryString = queryString & "a.conbsp_boleto NOT IN("
                                    queryString = queryString & "SELECT "
                                    queryString = queryString & "a.conbo_boleto "
                                    queryString = queryString & "FROM "
                                    queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                    queryString = queryString & "WHERE "
                                    queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                    queryString = queryString & "a.concil_id = @IdConcil)"

                                Else

                                    If Len(strIdConcil) > 0 Then

                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                        queryString = queryString & "a.conbsp_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbo_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & "))"

                                    Else

                                        ' With no id filter, the BSP date must fall in the range.
                                        ' The exclusion list holds only back-office tickets of the
                                        ' listed iatas dated within the same range.
                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                        queryString = queryString & "a.conbsp_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbo_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"

                                    End If

                                End If

                            ' Same structure as the PESOS branch, with USD required on both the
                            ' outer BSP rows and the excluded back-office tickets.
                            Case "DOLARES"
                                queryString = "SELECT * "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND "
                                queryString = queryString & "b.moneda = 'USD' AND "

                                If IdConcil <> 0 Then

                                    queryString = queryString & "a.concil_id = @IdConcil AND "
                                    queryString = queryString & "a.conbsp_boleto NOT IN("
                                    queryString = queryString & "SELECT "
                                    queryString = queryString & "a.conbo_boleto "
                                    queryString = queryString & "FROM "
                                    queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                    queryString = queryString & "WHERE "
                                    queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                    queryString = queryString & "a.concil_id = @IdConcil)"

                                Else

                                    If Len(strIdConcil) > 0 Then

                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                        queryString = queryString & "a.conbsp_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbo_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & "))"

                                    Else

                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                        queryString = queryString & "a.conbsp_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbo_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"

                                    End If

                                End If

                        End Select

                    ' Version for every other country, without extra-information tables. Inside
                    ' the subquery, the unqualified names refer to tsr_conciliacion_backoffice,
                    ' the only table in that FROM.
                    Case Else

                        queryString = "SELECT * "
                        queryString = queryString & "FROM "
                        queryString = queryString & "tsr_conciliacion_bsp a "
                        queryString = queryString & "WHERE "

                        If IdConcil <> 0 Then

                            queryString = queryString & "a.concil_id = @IdConcil AND "
                            queryString = queryString & "a.conbsp_boleto NOT IN("
                            queryString = queryString & "SELECT "
                            queryString = queryString & "conbo_boleto "
                            queryString = queryString & "FROM "
                            queryString = queryString & "tsr_conciliacion_backoffice "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "concil_id = @IdConcil)"

                        Else

                            If Len(strIdConcil) > 0 Then

                                queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                queryString = queryString & "a.conbsp_boleto NOT IN("
                                queryString = queryString & "SELECT "
                                queryString = queryString & "conbo_boleto "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_backoffice "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id IN (" & strIdConcil & "))"

                            Else

                                ' Without the a. prefix, concil_id and conbsp_fecha_emision
                                ' resolve to tsr_conciliacion_bsp, the only table in the outer
                                ' FROM.
                                queryString = queryString & "concil_id IN ("
                                queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                queryString = queryString & "conbsp_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                queryString = queryString & "a.conbsp_boleto NOT IN("
                                queryString = queryString & "SELECT "
                                queryString = queryString & "conbo_boleto "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_backoffice "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id IN ("
                                queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                queryString = queryString & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin)"

                            End If

                        End If

                End Select

                ' A new command replaces the previous one, with the same three parameters and the
                ' same date format as the first query.
                selDbCmd = New SqlCommand(queryString, selDbConn)
                selDbCmd.Parameters.AddWithValue("@IdConcil", IdConcil)
                selDbCmd.Parameters.AddWithValue("@FecIni", Format(dtPerFecIni, "yyyyMMdd"))
                selDbCmd.Parameters.AddWithValue("@FecFin", Format(dtPerFecFin, "yyyyMMdd"))

                selSqlDtRd = selDbCmd.ExecuteReader()

                While selSqlDtRd.Read()

                    ' Same airline filter as the first loop, on the BSP airline code.
                    If selSqlDtRd("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        ' Every row that passes opens its own line. No doBoleto check is done
                        ' here; the query already left out tickets that have a back-office record.
                        fgCat.AddItem("")
                        fgCat.SetData(fgCat.Rows.Count - 1, 0, selSqlDtRd("conbsp_boleto"))

                        ' Opposite of the matched case: a pending 2 is shown unchecked and stored
                        ' as 0 because no back-office counterpart was found. A 1 stays checked,
                        ' and any other value is unchecked without an update.
                        If CInt(selSqlDtRd("conbsp_concil_num")) = 2 Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 1, False)

                            queryString = "UPDATE tsr_conciliacion_bsp "
                            queryString = queryString & "SET "
                            queryString = queryString & "conbsp_concil_num = 0 "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "concil_id = @concil_id AND "
                            queryString = queryString & "conbsp_id = @conbsp_id"

                            updDbCmd = New SqlCommand(queryString, updDbConn)
                            updDbCmd.Parameters.AddWithValue("@concil_id", selSqlDtRd("concil_id"))
                            updDbCmd.Parameters.AddWithValue("@conbsp_id", selSqlDtRd("conbsp_id"))

                            updDbCmd.ExecuteScalar()

                        ElseIf CInt(selSqlDtRd("conbsp_concil_num")) = 1 Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 1, True)

                        Else

                            fgCat.SetData(fgCat.Rows.Count - 1, 1, False)

                        End If

                        ' Only BSP cells are filled, and each difference is the BSP value minus 0.
                        ' Contado 500 thus gives 500 in column 9, an empty column 10 and 500 in
                        ' column 11.
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, selSqlDtRd("conbsp_codigo"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(selSqlDtRd("conbsp_fecha_emision"), "dd/MM/yyyy"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 8, selSqlDtRd("conbsp_tipo_boleto"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 9, selSqlDtRd("conbsp_contado"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 11, selSqlDtRd("conbsp_contado") - 0)
                        fgCat.SetData(fgCat.Rows.Count - 1, 12, selSqlDtRd("conbsp_credito"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 14, selSqlDtRd("conbsp_credito") - 0)
                        fgCat.SetData(fgCat.Rows.Count - 1, 15, selSqlDtRd("conbsp_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 17, selSqlDtRd("conbsp_impuestos") - 0)
                        fgCat.SetData(fgCat.Rows.Count - 1, 18, selSqlDtRd("conbsp_contado") + selSqlDtRd("conbsp_credito") + selSqlDtRd("conbsp_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 20, (selSqlDtRd("conbsp_contado") + selSqlDtRd("conbsp_credito") + selSqlDtRd("conbsp_impuestos")) - 0)
                        fgCat.SetData(fgCat.Rows.Count - 1, 21, selSqlDtRd("conbsp_pct_comision") / 100)
                        fgCat.SetData(fgCat.Rows.Count - 1, 23, selSqlDtRd("conbsp_comision"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 25, selSqlDtRd("conbsp_comision") - 0)

                        ' Same Costa Rica switch for columns 26 and 28, with column 27 left empty.
                        If strPais = "COSTA RICA" Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 26, selSqlDtRd("conbsp_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, selSqlDtRd("conbsp_otro_uno") - 0)

                        Else

                            fgCat.SetData(fgCat.Rows.Count - 1, 26, selSqlDtRd("conbsp_iva_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, selSqlDtRd("conbsp_iva_comision") - 0)

                        End If

                        fgCat.SetData(fgCat.Rows.Count - 1, 29, selSqlDtRd("conbsp_gto_anulacion"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 31, selSqlDtRd("conbsp_gto_anulacion") - 0)

                        Select Case strPais
                            ' Colombian layout for a BSP-only line: reconciliation id at 50 and
                            ' BSP id at 51. Column 52 for the back-office id stays empty.
                            Case "COLOMBIA"
                                fgCat.SetData(fgCat.Rows.Count - 1, 32, selSqlDtRd("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, selSqlDtRd("conbsp_otro_uno") - 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 35, selSqlDtRd("conbsp_otro_dos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 37, selSqlDtRd("conbsp_otro_dos") - 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 38, selSqlDtRd("conbsp_otro_tres"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 40, selSqlDtRd("conbsp_otro_tres") - 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("conbsp_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 43, selSqlDtRd("conbsp_neto") - 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 44, selSqlDtRd("conbsp_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 46, selSqlDtRd("conbsp_estatus"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 48, selSqlDtRd("conbsp_domint"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 50, selSqlDtRd("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 51, selSqlDtRd("conbsp_id"))
                                ' Only the BSP and difference totals change, so the difference
                                ' totals grow by the full BSP amounts of these tickets.
                                doIniBsp = doIniBsp + CDbl(selSqlDtRd("conbsp_contado"))
                                doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                doIniBspC = doIniBspC + CDbl(selSqlDtRd("conbsp_credito"))
                                doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                doIniBspImp = doIniBspImp + CDbl(selSqlDtRd("conbsp_impuestos"))
                                doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                doIniBspTC = doIniBspTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                doIniBspCom = doIniBspCom + CDbl(selSqlDtRd("conbsp_comision"))
                                doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))
                                doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_iva_comision"))
                                doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                doIniBspRe = doIniBspRe + CDbl(selSqlDtRd("conbsp_gto_anulacion"))
                                doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                doIniBspBAD = doIniBspBAD + CDbl(selSqlDtRd("conbsp_otro_uno"))
                                doTotNetoBAD = doTotNetoBAD + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                                doIniBspDI = doIniBspDI + CDbl(selSqlDtRd("conbsp_otro_dos"))
                                doTotNetoDI = doTotNetoDI + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))
                                doIniBspDA = doIniBspDA + CDbl(selSqlDtRd("conbsp_otro_tres"))
                                doTotNetoDA = doTotNetoDA + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))
                                doIniBspNeto = doIniBspNeto + CDbl(selSqlDtRd("conbsp_neto"))
                                doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                            Case Else

                                ' Shorter layout for a BSP-only line: net 32 and 34, card 35,
                                ' status 37, domint 39, reconciliation id 41, BSP id 42.
                                fgCat.SetData(fgCat.Rows.Count - 1, 32, selSqlDtRd("conbsp_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, selSqlDtRd("conbsp_neto") - 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 35, selSqlDtRd("conbsp_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 37, selSqlDtRd("conbsp_estatus"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 39, selSqlDtRd("conbsp_domint"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, selSqlDtRd("conbsp_id"))
                                doIniBsp = doIniBsp + CDbl(selSqlDtRd("conbsp_contado"))
                                doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                doIniBspC = doIniBspC + CDbl(selSqlDtRd("conbsp_credito"))
                                doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                doIniBspImp = doIniBspImp + CDbl(selSqlDtRd("conbsp_impuestos"))
                                doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                doIniBspTC = doIniBspTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                doIniBspCom = doIniBspCom + CDbl(selSqlDtRd("conbsp_comision"))
                                doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                ' Same switch as the grid cells 26 and 28 above, so the IC totals
                                ' add the value that was shown.
                                If strPais = "COSTA RICA" Then

                                    doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_otro_uno"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                Else

                                    doIniBspIC = doIniBspIC + CDbl(selSqlDtRd("conbsp_iva_comision"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                End If

                                doIniBspRe = doIniBspRe + CDbl(selSqlDtRd("conbsp_gto_anulacion"))
                                doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                doIniBspNeto = doIniBspNeto + CDbl(selSqlDtRd("conbsp_neto"))
                                doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                        End Select

                        ' Unmatched lines from this read and the next share CustomStyle2, applied
                        ' across every column of the line.
                        Dim rngCellOne As CellRange = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                        rngCellOne.Style = fgCat.Styles("CustomStyle2")

                    End If

                End While

                ' Closed before the third query for the same reason as after the first read.
                selSqlDtRd.Close()

                'Query de backoffice

                Select Case strPais
                    ' Third query, the mirror of the second: back-office records whose ticket does
                    ' not appear in the BSP table. For Argentina, the currency filter applies to
                    ' both sides.
                    Case "ARGENTINA"
                        Select Case cmbMoneda.Text
                            Case "PESOS"
                                queryString = "SELECT * "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "

                                ' Same <> 0 test as in the BSP query, so the three-way filter
                                ' choice here matches the second read rather than the first.
                                If IdConcil <> 0 Then

                                    queryString = queryString & "a.concil_id = @IdConcil AND "
                                    queryString = queryString & "a.conbo_boleto NOT IN("
                                    queryString = queryString & "SELECT "
                                    queryString = queryString & "a.conbsp_boleto "
                                    queryString = queryString & "FROM "
                                    queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                    queryString = queryString & "WHERE "
                                    queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                    queryString = queryString & "a.concil_id = @IdConcil)"

                                Else

                                    If Len(strIdConcil) > 0 Then

                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                        queryString = queryString & "a.conbo_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbsp_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & "))"

                                    Else

                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                        queryString = queryString & "a.conbo_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbsp_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'ARS' AND "
                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin)"

                                    End If

                                End If

                            Case "DOLARES"
                                queryString = "SELECT * "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_backoffice a, tsr_informacion_adicional_argentina_bo b "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "a.conbo_boleto = b.boleto_iata AND b.moneda = 'USD' AND "

                                If IdConcil <> 0 Then

                                    queryString = queryString & "a.concil_id = @IdConcil AND "
                                    queryString = queryString & "a.conbo_boleto NOT IN("
                                    queryString = queryString & "SELECT "
                                    queryString = queryString & "a.conbsp_boleto "
                                    queryString = queryString & "FROM "
                                    queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                    queryString = queryString & "WHERE "
                                    queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                    queryString = queryString & "a.concil_id = @IdConcil)"

                                Else

                                    If Len(strIdConcil) > 0 Then

                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                        queryString = queryString & "a.conbo_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbsp_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                        queryString = queryString & "a.concil_id IN (" & strIdConcil & "))"

                                    Else

                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                        queryString = queryString & "a.conbo_boleto NOT IN("
                                        queryString = queryString & "SELECT "
                                        queryString = queryString & "a.conbsp_boleto "
                                        queryString = queryString & "FROM "
                                        queryString = queryString & "tsr_conciliacion_bsp a, tsr_informacion_adicional_argentina_bsp b "
                                        queryString = queryString & "WHERE "
                                        queryString = queryString & "a.conbsp_boleto = b.boleto_iata AND b.moneda = 'USD' AND "
                                        queryString = queryString & "a.concil_id IN ("
                                        queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                        queryString = queryString & "a.conbsp_fecha_emision BETWEEN @FecIni AND @FecFin)"

                                    End If

                                End If

                        End Select
                    ' Version for every other country. Unqualified names resolve to
                    ' tsr_conciliacion_backoffice outside the subquery and to tsr_conciliacion_bsp
                    ' inside it.
                    Case Else

                        queryString = "SELECT * "
                        queryString = queryString & "FROM "
                        queryString = queryString & "tsr_conciliacion_backoffice a "
                        queryString = queryString & "WHERE "

                        If IdConcil <> 0 Then

                            queryString = queryString & "a.concil_id = @IdConcil AND "
                            queryString = queryString & "a.conbo_boleto NOT IN("
                            queryString = queryString & "SELECT "
                            queryString = queryString & "conbsp_boleto "
                            queryString = queryString & "FROM "
                            queryString = queryString & "tsr_conciliacion_bsp "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "concil_id = @IdConcil)"

                        Else

                            If Len(strIdConcil) > 0 Then

                                queryString = queryString & "a.concil_id IN (" & strIdConcil & ") AND "
                                queryString = queryString & "a.conbo_boleto NOT IN("
                                queryString = queryString & "SELECT "
                                queryString = queryString & "conbsp_boleto "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_bsp "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id IN (" & strIdConcil & "))"

                            Else

                                queryString = queryString & "concil_id IN ("
                                queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                queryString = queryString & "conbo_fecha_emision BETWEEN @FecIni AND @FecFin AND "
                                queryString = queryString & "a.conbo_boleto NOT IN("
                                queryString = queryString & "SELECT "
                                queryString = queryString & "conbsp_boleto "
                                queryString = queryString & "FROM "
                                queryString = queryString & "tsr_conciliacion_bsp "
                                queryString = queryString & "WHERE "
                                queryString = queryString & "concil_id IN ("
                                queryString = queryString & "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                                queryString = queryString & "conbsp_fecha_emision BETWEEN @FecIni AND @FecFin)"

                            End If

                        End If

                End Select

                selDbCmd = New SqlCommand(queryString, selDbConn)
                selDbCmd.Parameters.AddWithValue("@IdConcil", IdConcil)
                selDbCmd.Parameters.AddWithValue("@FecIni", Format(dtPerFecIni, "yyyyMMdd"))
                selDbCmd.Parameters.AddWithValue("@FecFin", Format(dtPerFecFin, "yyyyMMdd"))

                selSqlDtRd = selDbCmd.ExecuteReader()

                While selSqlDtRd.Read()

                    ' The airline filter uses the back-office code here, since these rows have no
                    ' BSP side.
                    If selSqlDtRd("conbo_codigo") = strLA Or cmbLA.Text = "TODAS" Then

                        fgCat.AddItem("")
                        fgCat.SetData(fgCat.Rows.Count - 1, 2, selSqlDtRd("conbo_boleto"))

                        ' Same rule as for BSP-only records: a pending 2 is unchecked and stored
                        ' as 0, a 1 stays checked, and other values are unchecked without an
                        ' update.
                        If CInt(selSqlDtRd("conbo_concil_num")) = 2 Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 3, False)

                            queryString = "UPDATE tsr_conciliacion_backoffice "
                            queryString = queryString & "SET "
                            queryString = queryString & "conbo_concil_num = 0 "
                            queryString = queryString & "WHERE "
                            queryString = queryString & "concil_id = @concil_id AND "
                            queryString = queryString & "conbo_id = @conbo_id"

                            updDbCmd = New SqlCommand(queryString, updDbConn)
                            updDbCmd.Parameters.AddWithValue("@concil_id", selSqlDtRd("concil_id"))
                            updDbCmd.Parameters.AddWithValue("@conbo_id", selSqlDtRd("conbo_id"))

                            updDbCmd.ExecuteScalar()

                        ElseIf CInt(selSqlDtRd("conbo_concil_num")) = 1 Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 3, True)

                        Else

                            fgCat.SetData(fgCat.Rows.Count - 1, 3, False)

                        End If

                        ' Mirror of the BSP-only line: back-office values go in the middle cells
                        ' and 0 minus them in the differences. Column 8 stays empty because there
                        ' is no BSP ticket type.
                        fgCat.SetData(fgCat.Rows.Count - 1, 5, selSqlDtRd("conbo_codigo"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(selSqlDtRd("conbo_fecha_emision"), "dd/MM/yyyy"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 10, selSqlDtRd("conbo_contado"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 11, 0 - selSqlDtRd("conbo_contado"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 13, selSqlDtRd("conbo_credito"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 14, 0 - selSqlDtRd("conbo_credito"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 16, selSqlDtRd("conbo_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 17, 0 - selSqlDtRd("conbo_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 19, selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 20, 0 - (selSqlDtRd("conbo_contado") + selSqlDtRd("conbo_credito") + selSqlDtRd("conbo_impuestos")))
                        fgCat.SetData(fgCat.Rows.Count - 1, 22, selSqlDtRd("conbo_pct_comision") / 100)
                        fgCat.SetData(fgCat.Rows.Count - 1, 24, selSqlDtRd("conbo_comision"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 25, 0 - selSqlDtRd("conbo_comision"))

                        If strPais = "COSTA RICA" Then

                            fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - selSqlDtRd("conbo_otro_uno"))

                        Else

                            fgCat.SetData(fgCat.Rows.Count - 1, 27, selSqlDtRd("conbo_iva_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - selSqlDtRd("conbo_iva_comision"))

                        End If

                        fgCat.SetData(fgCat.Rows.Count - 1, 30, selSqlDtRd("conbo_otro_uno"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 31, 0 - selSqlDtRd("conbo_otro_uno"))

                        Select Case strPais
                            ' Colombian layout for a back-office-only line, with the same column
                            ' positions as the extra back-office lines of the first read.
                            Case "COLOMBIA"
                                fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_otro_dos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - selSqlDtRd("conbo_otro_dos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_otro_tres"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 37, 0 - selSqlDtRd("conbo_otro_tres"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 39, selSqlDtRd("conbo_otro_cuatro"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 40, 0 - selSqlDtRd("conbo_otro_cuatro"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, selSqlDtRd("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 43, 0 - selSqlDtRd("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 47, selSqlDtRd("conbo_estatus"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 49, selSqlDtRd("conbo_domint"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 50, selSqlDtRd("concil_id"))
                                ' Column 51 gets 0 because this line has no BSP record.
                                fgCat.SetData(fgCat.Rows.Count - 1, 51, 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 52, selSqlDtRd("conbo_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 53, selSqlDtRd("conbo_seriefac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 54, selSqlDtRd("conbo_numfac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 56, selSqlDtRd("conbo_ruta"))
                                doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))
                                doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                doFinBoBAD = doFinBoBAD + CDbl(selSqlDtRd("conbo_otro_dos"))
                                doTotNetoBAD = doTotNetoBAD + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))
                                doFinBoDI = doFinBoDI + CDbl(selSqlDtRd("conbo_otro_tres"))
                                doTotNetoDI = doTotNetoDI + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))
                                doFinBoDA = doFinBoDA + CDbl(selSqlDtRd("conbo_otro_cuatro"))
                                doTotNetoDA = doTotNetoDA + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))
                                doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                            ' Shorter layout, identical to the extra back-office line of the first
                            ' read, plus the product-key columns.
                            Case Else

                                fgCat.SetData(fgCat.Rows.Count - 1, 33, selSqlDtRd("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - selSqlDtRd("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 36, selSqlDtRd("conbo_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 38, selSqlDtRd("conbo_estatus"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 40, selSqlDtRd("conbo_domint"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 41, selSqlDtRd("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 43, selSqlDtRd("conbo_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 44, selSqlDtRd("conbo_seriefac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 45, selSqlDtRd("conbo_numfac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 46, selSqlDtRd("conbo_ruta"))

                                ' Same product-key condition as in the first read. The BSP-only
                                ' read above never fills these two columns.
                                Select Case strProductKey
                                    Case "QAWPYCBHMKSFEUGVYA"

                                        fgCat.SetData(fgCat.Rows.Count - 1, 48, selSqlDtRd("iaic_agente"))
                                        fgCat.SetData(fgCat.Rows.Count - 1, 49, selSqlDtRd("iaic_poliza"))

                                End Select

                                ' Only the back-office and difference totals change, so each
                                ' record lowers the difference totals by its full amount.
                                doFinBo = doFinBo + CDbl(selSqlDtRd("conbo_contado"))
                                doTotNeto = doTotNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))
                                doFinBoC = doFinBoC + CDbl(selSqlDtRd("conbo_credito"))
                                doTotNetoC = doTotNetoC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))
                                doFinBoImp = doFinBoImp + CDbl(selSqlDtRd("conbo_impuestos"))
                                doTotNetoImp = doTotNetoImp + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))
                                doFinBoTC = doFinBoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                doTotNetoTC = doTotNetoTC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))
                                doFinBoCom = doFinBoCom + CDbl(selSqlDtRd("conbo_comision"))
                                doTotNetoCom = doTotNetoCom + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                If strPais = "COSTA RICA" Then

                                    doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_otro_uno"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                Else

                                    doFinBoIC = doFinBoIC + CDbl(selSqlDtRd("conbo_iva_comision"))
                                    doTotNetoIC = doTotNetoIC + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                End If
                                doFinBoRe = doFinBoRe + CDbl(selSqlDtRd("conbo_otro_uno"))
                                doTotNetoRe = doTotNetoRe + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))
                                doFinBoNeto = doFinBoNeto + CDbl(selSqlDtRd("conbo_neto"))
                                doTotNetoNeto = doTotNetoNeto + CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                        End Select

                        ' Same CustomStyle2 as the BSP-only lines, so both kinds of unmatched line
                        ' look alike.
                        Dim rngCellTwo As CellRange = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                        rngCellTwo.Style = fgCat.Styles("CustomStyle2")

                    End If

                End While

                ' The last reader is closed before the totals are written. The connections are
                ' closed after the Try.
                selSqlDtRd.Close()

                ' Row 1 receives the totals of all three reads. Each difference total equals the
                ' BSP total minus the back-office total over the loaded lines. Example: a paired
                ' ticket with contado 500/480, a BSP-only 300 and a back-office-only 200 give 800
                ' in column 9, 680 in column 10 and 20 + 300 - 200 = 120 in column 11.
                fgCat.SetData(1, 9, doIniBsp)
                fgCat.SetData(1, 10, doFinBo)
                fgCat.SetData(1, 11, doTotNeto)
                fgCat.SetData(1, 12, doIniBspC)
                fgCat.SetData(1, 13, doFinBoC)
                fgCat.SetData(1, 14, doTotNetoC)
                fgCat.SetData(1, 15, doIniBspImp)
                fgCat.SetData(1, 16, doFinBoImp)
                fgCat.SetData(1, 17, doTotNetoImp)
                fgCat.SetData(1, 18, doIniBspTC)
                fgCat.SetData(1, 19, doFinBoTC)
                fgCat.SetData(1, 20, doTotNetoTC)
                fgCat.SetData(1, 23, doIniBspCom)
                fgCat.SetData(1, 24, doFinBoCom)
                fgCat.SetData(1, 25, doTotNetoCom)
                fgCat.SetData(1, 26, doIniBspIC)
                fgCat.SetData(1, 27, doFinBoIC)
                fgCat.SetData(1, 28, doTotNetoIC)
                fgCat.SetData(1, 29, doIniBspRe)
                fgCat.SetData(1, 30, doFinBoRe)
                fgCat.SetData(1, 31, doTotNetoRe)

                ' The totals row follows the same per-country layout as the lines. Colombia fills
                ' the three extra groups and the net group through column 43, and every other
                ' country places net at 32-34.
                Select Case strPais
                    Case "COLOMBIA"
                        fgCat.SetData(1, 32, doIniBspBAD)
                        fgCat.SetData(1, 33, doFinBoBAD)
                        fgCat.SetData(1, 34, doTotNetoBAD)
                        fgCat.SetData(1, 35, doIniBspDI)
                        fgCat.SetData(1, 36, doFinBoDI)
                        fgCat.SetData(1, 37, doTotNetoDI)
                        fgCat.SetData(1, 38, doIniBspDA)
                        fgCat.SetData(1, 39, doFinBoDA)
                        fgCat.SetData(1, 40, doTotNetoDA)
                        fgCat.SetData(1, 41, doIniBspNeto)
                        fgCat.SetData(1, 42, doFinBoNeto)
                        fgCat.SetData(1, 43, doTotNetoNeto)

                    Case Else
                        fgCat.SetData(1, 32, doIniBspNeto)
                        fgCat.SetData(1, 33, doFinBoNeto)
                        fgCat.SetData(1, 34, doTotNetoNeto)

                End Select

                'Resaltando totales
                Dim rngCellTot As CellRange = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                ' CustomStyle1 is applied to row 1 across every column once the totals are
                ' written, so the totals line is drawn differently from the data lines.
                rngCellTot.Style = fgCat.Styles("CustomStyle1")

                ' Column widths are fitted once, after every line and the totals are in place.
                fgCat.AutoSizeCols()

            Catch errBps As Exception

                ' Shows the error in the language chosen by intIdioma: 1 Spanish, 2 English, 3
                ' Portuguese. Any other value shows no message, but the connections are still
                ' closed below.
                Select Case intIdioma

                    Case 1

                        MessageBox.Show("Ocurrió el siguiente error: " & "'" & errBps.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Case 2

                        MessageBox.Show("The following error has occurred: " & "'" & errBps.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Case 3

                        MessageBox.Show("O seguinte erro ocurriu: " & "'" & errBps.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                ' Both connections are closed here because Exit Sub skips the normal close at the
                ' end. updDbConn is tested for Nothing; selDbConn was already checked before the
                ' Try.
                selDbConn.Close()
                If Not updDbConn Is Nothing Then updDbConn.Close()

                Exit Sub

            End Try

            ' Normal end, reached after all three readers have been closed and the totals written.
            selDbConn.Close()
            If Not updDbConn Is Nothing Then updDbConn.Close()

        End If

    End Sub

End Class

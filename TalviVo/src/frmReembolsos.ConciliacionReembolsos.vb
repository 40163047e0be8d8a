' Runs the refund reconciliation tab: it lays out the grid, fills both airline combos, lets the
' user tick IATA nodes, and starts a background worker that checks each refund in a date range
' against the BSP sale of its ticket. The worker cannot touch controls, so it gets its filters by
' invoking FiltrosCR on the UI thread. It then runs one parameterised query and rebuilds the rows
' into a 27-column table whose order matches ConfiguraCR. It hands that table back as the worker's
' result. ValorCR reads the selected grid row for the two context-menu items, which open the
' refund or the ticket.
Imports System.Data.SqlClient

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region "Conciliar"
    ''' <summary>
    ''' With bLimpiar the grid is unbound and reset to 27 columns and two rows. Captions and formats
    ''' are set in every case, so a DataTable bound later keeps these headers. Columns 4 to 24 come
    ''' in groups of three (refund, ticket, difference), so amount i sits at 4+3i, 5+3i and 6+3i.
    ''' Columns 25 and 26 hold the IATA and statement id that bgwCR_DoWork adds last.
    ''' </summary>
    Private Sub ConfiguraCR(ByVal bLimpiar As Boolean)
        With fgCR
            If bLimpiar Then
                .DataSource = Nothing
                .Cols.Count = 27
                .Rows.Count = 2
            End If
            .Cols(0).Caption = "Reembolso"
            .Cols(1).Caption = "Boleto"
            .Cols(2).Caption = "Fecha Emisión Reembolso"
            .Cols(3).Caption = "Fecha Emisión Boleto"
            .Cols(4).Caption = "Contado Reembolso"
            .Cols(4).DataType = GetType(Double)
            .Cols(4).Format = "n"
            .Cols(5).Caption = "Contado Boleto"
            .Cols(5).DataType = GetType(Double)
            .Cols(5).Format = "n"
            .Cols(6).Caption = "Dif. Contado"
            .Cols(6).DataType = GetType(Double)
            .Cols(6).Format = "n"
            .Cols(7).Caption = "Crédito Reembolso"
            .Cols(7).DataType = GetType(Double)
            .Cols(7).Format = "n"
            .Cols(8).Caption = "Crédito Boleto"
            .Cols(8).DataType = GetType(Double)
            .Cols(8).Format = "n"
            .Cols(9).Caption = "Dif. Crédito"
            .Cols(9).DataType = GetType(Double)
            .Cols(9).Format = "n"
            .Cols(10).Caption = "Impuestos Reembolso"
            .Cols(10).DataType = GetType(Double)
            .Cols(10).Format = "n"
            .Cols(11).Caption = "Impuestos Boleto"
            .Cols(11).DataType = GetType(Double)
            .Cols(11).Format = "n"
            .Cols(12).Caption = "Dif. Impuestos"
            .Cols(12).DataType = GetType(Double)
            .Cols(12).Format = "n"
            .Cols(13).Caption = "% Comisión Reembolso"
            .Cols(13).DataType = GetType(Double)
            .Cols(13).Format = "n"
            .Cols(14).Caption = "% Comisión Boleto"
            .Cols(14).DataType = GetType(Double)
            .Cols(14).Format = "n"
            .Cols(15).Caption = "Dif. % Comisión"
            .Cols(15).DataType = GetType(Double)
            .Cols(15).Format = "n"
            .Cols(16).Caption = "Comisión Reembolso"
            .Cols(16).DataType = GetType(Double)
            .Cols(16).Format = "n"
            .Cols(17).Caption = "Comisión Boleto"
            .Cols(17).DataType = GetType(Double)
            .Cols(17).Format = "n"
            .Cols(18).Caption = "Dif. Comisión"
            .Cols(18).DataType = GetType(Double)
            .Cols(18).Format = "n"
            .Cols(19).Caption = "I.V.A. Comisión Reembolso"
            .Cols(19).DataType = GetType(Double)
            .Cols(19).Format = "n"
            .Cols(20).Caption = "I.V.A. Comisión Boleto"
            .Cols(20).DataType = GetType(Double)
            .Cols(20).Format = "n"
            .Cols(21).Caption = "Dif. I.V.A. Comisión"
            .Cols(21).DataType = GetType(Double)
            .Cols(21).Format = "n"
            .Cols(22).Caption = "Neto Reembolso"
            .Cols(22).DataType = GetType(Double)
            .Cols(22).Format = "n"
            .Cols(23).Caption = "Neto Boleto"
            .Cols(23).DataType = GetType(Double)
            .Cols(23).Format = "n"
            .Cols(24).Caption = "Dif. Neto"
            .Cols(24).DataType = GetType(Double)
            .Cols(24).Format = "n"
            .Cols(25).Visible = False
            .Cols(26).Visible = False
            .AutoSizeCols()
        End With
    End Sub
    ''' <summary>
    ''' The options panel is only toggled, so bMuestraOpcionesCR has to start out matching the
    ''' panel's real collapsed state, or the first click does nothing visible.
    ''' </summary>
    Private Sub tsbCROpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCROpciones.Click
        If bMuestraOpcionesCR Then
            SplitContainer2.Panel1Collapsed = True
            bMuestraOpcionesCR = False
        Else
            SplitContainer2.Panel1Collapsed = False
            bMuestraOpcionesCR = True
        End If
    End Sub
    ''' <summary>
    ''' intConsulta picks what the combos show: 1 the airline description, 2 its clave_la, 3 the
    ''' code itself. Cases 1 and 2 drop blank values, while case 3 lists every code.
    ''' </summary>
    Private Sub LineasAereas(ByVal intConsulta As Integer)
        Dim cnBSP As SqlConnection
        Dim cmdBSP As SqlCommand
        Dim daBSP As SqlDataAdapter
        Dim dsBSP As DataSet
        Dim drBSP As SqlDataReader
        Dim strSQL As String

        cnBSP = DbConn()
        If Not cnBSP Is Nothing Then
            cmdBSP = New SqlCommand
            cmdBSP.Connection = cnBSP
            ''''Select de Lineas Aereas
            Select Case intIdioma
                Case 1
                    strSQL = "SELECT "
                    strSQL += "'TODAS' AS codbsp_codigo, "
                    strSQL += "'TODAS' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
                Case 2
                    strSQL = "SELECT "
                    strSQL += "'ALL' AS codbsp_codigo, "
                    strSQL += "'ALL' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
                Case 3
                    strSQL = "SELECT "
                    strSQL += "'TODAS' AS codbsp_codigo, "
                    strSQL += "'TODAS' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
            End Select
            strSQL += "UNION "
            strSQL += "SELECT "
            strSQL += "codbsp_codigo, "
            Select Case intConsulta
                Case 1
                    strSQL += "codbsp_descripcion AS descripcion "
                Case 2
                    strSQL += "codbsp_clave_la AS descripcion "
                Case 3
                    strSQL += "codbsp_codigo AS descripcion "
            End Select
            strSQL += "FROM "
            strSQL += "tsr_codigo_bsp "
            Select Case intConsulta
                Case 1
                    strSQL += "WHERE codbsp_descripcion <>'' "
                Case 2
                    strSQL += "WHERE codbsp_clave_la <> '' "
            End Select
            ' ORDER BY sorts the literal row in among the real descriptions, so it is not
            ' necessarily first.
            strSQL += "ORDER BY "
            strSQL += "descripcion ASC"
            cmdBSP.CommandText = strSQL
            daBSP = New SqlDataAdapter
            daBSP.SelectCommand = cmdBSP
            dsBSP = New DataSet
            daBSP.Fill(dsBSP, "La")
            cmbLA.ValueMember = "codbsp_codigo"
            cmbLA.DisplayMember = "descripcion"
            ' Both combos show the same DataTable, but the listing combo binds through its own
            ' BindingSource, so each keeps its own position.
            cmbLA.DataSource = dsBSP.Tables("La")
            cmbLisLA.ValueMember = "codbsp_codigo"
            cmbLisLA.DisplayMember = "descripcion"
            cmbLisLA.DataSource = New BindingSource(dsBSP.Tables("La"), Nothing)
            Select Case intIdioma
                Case 1
                    cmbLA.Text = "TODAS"
                    cmbLA.SelectedValue = "TODAS"
                Case 2
                    cmbLA.Text = "ALL"
                    cmbLA.SelectedValue = "ALL"
                Case 3
                    cmbLA.Text = "TODAS"
                    cmbLA.SelectedValue = "TODAS"
            End Select
            ' The listing combo is set to the same index, not the same value, so the two agree
            ' only because both draw on one table.
            cmbLisLA.SelectedIndex = cmbLA.SelectedIndex

            ' The same query is run again through a reader. strLa therefore also contains the
            ' TODAS or ALL literal, not only real codes. On an error strLa keeps whatever was read
            ' before it.
            Try
                strLa = ""
                drBSP = cmdBSP.ExecuteReader
                While drBSP.Read
                    ' strLa is a form field, cleared above, and is built here as a quoted comma
                    ' list such as 'X','Y'.
                    If Len(strLa) > 0 Then
                        strLa += ",'" & drBSP.Item("codbsp_codigo") & "'"
                    Else
                        strLa = "'" & drBSP.Item("codbsp_codigo") & "'"
                    End If
                End While
                drBSP.Close()
            Catch ex As Exception
                If Not drBSP Is Nothing Then drBSP.Close()
                cnBSP.Close()
                Exit Sub
            End Try
            cnBSP.Close()
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on the button being cleared as well as on the one being set. The
    ''' Checked test makes the query run once per switch.
    ''' </summary>
    Private Sub rbLaNombre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaNombre.CheckedChanged
        If rbLaNombre.Checked Then
            LineasAereas(1)
        End If
    End Sub
    Private Sub rbLaClave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaClave.CheckedChanged
        If rbLaClave.Checked Then
            LineasAereas(2)
        End If
    End Sub
    Private Sub rbLaCodigo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaCodigo.CheckedChanged
        If rbLaCodigo.Checked Then
            LineasAereas(3)
        End If
    End Sub
    ''' <summary>
    ''' Only the root nodes of tvIata are touched. bCheckedIata remembers the last toggle, not the
    ''' real state, so after nodes are ticked by hand the first click may clear them all.
    ''' </summary>
    Private Sub tsbMarcarIatas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcarIatas.Click
        Dim tn As TreeNode
        For Each tn In tvIata.Nodes
            If bCheckedIata Then
                tn.Checked = False
            Else
                tn.Checked = True
            End If
        Next
        If bCheckedIata Then
            bCheckedIata = False
        Else
            bCheckedIata = True
        End If
    End Sub
    ''' <summary>
    ''' Builds a quoted, comma-separated list from the Tags of the checked root nodes, for example
    ''' 'A','B'. It returns "" when nothing is checked.
    ''' </summary>
    Private Function IatasConsulta() As String
        Dim tn As TreeNode
        Dim strIATAs As String = ""
        For Each tn In tvIata.Nodes
            If tn.Checked Then
                If Len(strIATAs) > 0 Then
                    strIATAs += ",'" & tn.Tag & "'"
                Else
                    strIATAs = "'" & tn.Tag & "'"
                End If
            End If
        Next
        Return strIATAs
    End Function
    ''' <summary>
    ''' The IsBusy test stops a second query from starting while one is still running.
    ''' </summary>
    Private Sub tsbConciliar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbConciliar.Click
        If bgwCR.IsBusy Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        pbCRCargando.BringToFront()
        pbCRCargando.Visible = True
        bgwCR.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Filters of the reconciliation screen, read on the UI thread for the worker: dates, DOM/INT,
    ''' airline, the IATAs of tvIata (Nothing when the tree has none) and which rows to see.
    ''' </summary>
    Private Function FiltrosCR() As Object()
        ' lstIatas stays Nothing when the tree is empty, so no IATA filter is applied. If the tree
        ' has nodes but none are checked, it becomes an empty list, which bgwCR_DoWork turns into
        ' a filter that matches nothing.
        Dim lstIatas As List(Of String) = Nothing
        If tvIata.Nodes.Count > 0 Then
            lstIatas = New List(Of String)
            For Each tn As TreeNode In tvIata.Nodes
                If tn.Checked Then lstIatas.Add(CStr(tn.Tag))
            Next
        End If
        Dim strLaCR As String = ""
        If Not cmbLA.SelectedValue Is Nothing Then strLaCR = CStr(cmbLA.SelectedValue)
        ' The "all airlines" literal turns into "", which bgwCR_DoWork reads as no airline filter.
        If strLaCR = "TODAS" Or strLaCR = "ALL" Then strLaCR = ""
        ' The array order is what bgwCR_DoWork reads by index: 0 and 1 the dates, 2 the DOM/INT
        ' index, 3 the airline, 4 the IATAs, 5 the view (1 reconciled, 2 not reconciled, 0 all).
        Return New Object() {dtFecIni.Value.Date, dtFecFin.Value.Date, cmbDomInt.SelectedIndex, strLaCR, lstIatas, IIf(rbConcil.Checked, 1, IIf(rbSConcil.Checked, 2, 0))}
    End Function

    ''' <summary>
    ''' Puts each refund of the period against the ticket it refunds: the refund (bsp.dbo.tsr_reembolso
    ''' and its _boleto row) beside the sale of that ticket in the BSP statements of the same IATA
    ''' (tsr_conciliacion_bsp, refund rows left out), in the 27 columns ConfiguraCR names: refund,
    ''' ticket, both dates, then refund amount, ticket amount and difference for cash, credit, taxes,
    ''' % commission, commission, VAT on commission and net; hidden IATA and statement id. A refund
    ''' whose ticket is in no statement is not reconciled and shows its ticket amounts empty.
    ''' </summary>
    Private Sub bgwCR_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCR.DoWork
        ' Invoke blocks the worker until FiltrosCR has finished on the UI thread.
        Dim f() As Object = CType(Me.Invoke(New Func(Of Object())(AddressOf FiltrosCR)), Object())
        Dim cnn As SqlConnection = DbConn()
        ' Without a connection the worker ends with e.Result left as Nothing.
        If cnn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("", cnn)
        ' The LEFT JOIN keeps every refund. A sale only matches when its statement belongs to the
        ' refund's IATA and its type does not contain REEMB; a null type counts as not a refund.
        ' If a ticket matches in several statements, the refund comes out once per match.
        Dim strSQL As String = "SELECT a.reemb_id, b.reembol_boleto, a.reemb_fecha_emision, c.conbsp_fecha_emision, " & _
            "a.reemb_monto_cash, a.reemb_monto_tc_uno + a.reemb_monto_tc_dos AS reemb_credito, a.reemb_impuestos, a.reemb_pct_comision, a.reemb_comision, a.reemb_iva_comision, " & _
            "c.conbsp_contado, c.conbsp_credito, c.conbsp_impuestos, c.conbsp_pct_comision, c.conbsp_comision, c.conbsp_iva_comision, c.conbsp_neto, a.iata, c.concil_id " & _
            "FROM bsp.dbo.tsr_reembolso a " & _
            "INNER JOIN bsp.dbo.tsr_reembolso_boleto b ON b.reemb_id = a.reemb_id AND b.iata = a.iata " & _
            "LEFT OUTER JOIN tsr_conciliacion_bsp c ON c.conbsp_boleto = b.reembol_boleto AND ISNULL(c.conbsp_tipo_boleto, '') NOT LIKE '%REEMB%' " & _
            "AND c.concil_id IN (SELECT d.concil_id FROM tsr_conciliacion d WHERE d.iata = a.iata) " & _
            "WHERE a.reemb_fecha_emision BETWEEN @fec_ini AND @fec_fin "
        ' Dates go in as yyyyMMdd strings, a form SQL Server reads the same whatever its language
        ' setting. BETWEEN includes both ends.
        cmd.Parameters.AddWithValue("@fec_ini", Format(CDate(f(0)), "yyyyMMdd"))
        cmd.Parameters.AddWithValue("@fec_fin", Format(CDate(f(1)), "yyyyMMdd"))
        ' Index 0 filters DOM and index 1 filters INT; any other index leaves both in.
        Select Case CInt(f(2))
            Case 0 : strSQL &= "AND a.reemb_domint LIKE 'DOM%' "
            Case 1 : strSQL &= "AND a.reemb_domint LIKE 'INT%' "
        End Select
        If Len(f(3)) > 0 Then
            strSQL &= "AND a.reemb_codigo = @la "
            cmd.Parameters.AddWithValue("@la", f(3))
        End If
        If Not f(4) Is Nothing Then
            Dim lstIatas As List(Of String) = f(4)
            ' strIn starts as NULL, so an empty list gives IN (NULL), which no row satisfies. With
            ' two IATAs the loop builds @iata0, then @iata0,@iata1, and binds each as its own
            ' parameter.
            Dim strIn As String = "NULL"
            For i As Integer = 0 To lstIatas.Count - 1
                strIn = IIf(i = 0, "", strIn & ",") & "@iata" & i
                cmd.Parameters.AddWithValue("@iata" & i, lstIatas(i))
            Next
            strSQL &= "AND a.iata IN (" & strIn & ") "
        End If
        ' A reconciled row is one where the join found a sale; the IS NULL test picks out the
        ' refunds with no sale.
        Select Case CInt(f(5))
            Case 1 : strSQL &= "AND c.conbsp_boleto IS NOT NULL "
            Case 2 : strSQL &= "AND c.conbsp_boleto IS NULL "
        End Select
        cmd.CommandText = strSQL & "ORDER BY a.reemb_fecha_emision, a.reemb_id, b.reembol_boleto"
        Dim dtSQL As New DataTable
        ' Finally closes the connection even when Fill throws. The exception then ends the worker,
        ' and BackgroundWorker passes it on as the completion's Error.
        Try
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dtSQL)
        Finally
            cnn.Close()
        End Try

        ' The column order is 4 key columns, 7 triples and 2 hidden ones, 27 in all, matching
        ' ConfiguraCR.
        Dim dt As New DataTable
        dt.Columns.Add("reembolso", GetType(Double))
        dt.Columns.Add("boleto", GetType(Double))
        dt.Columns.Add("fecha_reemb", GetType(Date))
        dt.Columns.Add("fecha_bol", GetType(Date))
        Dim strMontos() As String = {"contado", "credito", "impuestos", "pct_comision", "comision", "iva_comision", "neto"}
        For Each strM As String In strMontos
            dt.Columns.Add(strM & "_reemb", GetType(Double))
            dt.Columns.Add(strM & "_bol", GetType(Double))
            dt.Columns.Add("dif_" & strM, GetType(Double))
        Next
        dt.Columns.Add("iata", GetType(String))
        dt.Columns.Add("concil_id", GetType(Double))
        For Each dr As DataRow In dtSQL.Rows
            Dim drCR As DataRow = dt.NewRow
            drCR(0) = dr("reemb_id")
            drCR(1) = dr("reembol_boleto")
            drCR(2) = dr("reemb_fecha_emision")
            drCR(3) = dr("conbsp_fecha_emision")
            ' The refund's net is its cash less the commission and its VAT, as the BSP net of a sale.
            Dim dblReemb() As Double = {Val(dr("reemb_monto_cash") & ""), Val(dr("reemb_credito") & ""), Val(dr("reemb_impuestos") & ""), Val(dr("reemb_pct_comision") & ""), Val(dr("reemb_comision") & ""), Val(dr("reemb_iva_comision") & ""), 0}
            ' For example, cash 1000, commission 90 and VAT 14.4 give a net of 895.6. Credit does
            ' not enter the net.
            dblReemb(6) = dblReemb(0) - (dblReemb(4) + dblReemb(5))
            ' i indexes strMontos and dblReemb together. For i = 2 (taxes) the cells are 10, 11
            ' and 12, and the ticket value comes from conbsp_impuestos.
            For i As Integer = 0 To 6
                drCR(4 + i * 3) = dblReemb(i)
                ' When no sale matched, the ticket and difference cells stay DBNull, so those rows
                ' show them empty.
                If Not IsDBNull(dr("concil_id")) Then
                    drCR(5 + i * 3) = Val(dr("conbsp_" & strMontos(i)) & "")
                    ' The difference is refund minus ticket: refund taxes of 120 against ticket
                    ' taxes of 150 give -30.
                    drCR(6 + i * 3) = dblReemb(i) - CDbl(drCR(5 + i * 3))
                End If
            Next
            drCR(25) = dr("iata")
            drCR(26) = dr("concil_id")
            dt.Rows.Add(drCR)
        Next
        ' The worker does not bind the table to the grid; it only returns it.
        e.Result = dt
    End Sub

    ''' <summary>
    ''' The value of the current record row in column intCol (0 refund, 1 ticket); 0 when no record
    ''' row is chosen.
    ''' </summary>
    Private Function ValorCR(ByVal intCol As Integer) As Double
        ' Returns 0 when the cursor is on a header row or past the last row. An empty cell also
        ' gives 0, so callers treat 0 as no selection.
        If fgCR.Row < fgCR.Rows.Fixed Or fgCR.Row >= fgCR.Rows.Count Then Return 0
        Return Val(fgCR.GetData(fgCR.Row, intCol) & "")
    End Function

    ' The refund of the row, as the listing's Detalles shows it.
    Private Sub miConcilReemb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miConcilReemb.Click
        If ValorCR(0) = 0 Then Exit Sub
        DetalleRegistro(1, ValorCR(0))
    End Sub

    ' The ticket of the row in the ticket information report (its BSP and back-office data).
    Private Sub miConcilBol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miConcilBol.Click
        ' The ticket form opens non-modally as a child of this form's MDI parent, so both stay
        ' open side by side.
        If ValorCR(1) = 0 Then Exit Sub
        Dim frm As New frmInfoBoletos
        frm.BolInfo = ValorCR(1)
        bBusqueda = True
        frm.MdiParent = Me.MdiParent
        frm.Show()
    End Sub
#End Region
End Class

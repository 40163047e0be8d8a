Imports System.Reflection
Imports NPOI.HSSF.UserModel

' Reportes › Reportes (frmReportes) over stored reconciliation rows: the ticket listing and its totals, its export to a
' spreadsheet, the market chart; and the ticket information screen (frmInfoBoletos) with its filter and report.
Public Class ReportesTests
    ''' <summary>
    ''' These fixed keys tie Sembrar to Limpiar, so cleanup deletes exactly the rows the seed
    ''' inserted.
    ''' </summary>
    Private Const Iata As String = "8600001"
    Private Const IdConcil As Integer = 96001
    Private Const Codigo As String = "961"
    ''' <summary>
    ''' The seeded period runs from 1 to 15 March 2024 and is captured on its last day.
    ''' </summary>
    Private Shared ReadOnly Inicio As New Date(2024, 3, 1)
    Private Shared ReadOnly Fin As New Date(2024, 3, 15)

    ''' <summary>
    ''' One IATA of the session's country with one captured period: two domestic tickets and one international one.
    ''' </summary>
    Private Shared Sub Sembrar()
        ' Limpiar runs first, so rows left by an interrupted earlier run don't clash with the
        ' fixed keys inserted below.
        Limpiar()
        Ejecuta("INSERT INTO tsr_iata (iata, iata_pais, iata_razon_social) VALUES (@p0, @p1, @p2)", Iata, strPais, "AGENCIA DE PRUEBA")
        Ejecuta("INSERT INTO tsr_codigo_bsp (codbsp_codigo, codbsp_clave_la, codbsp_descripcion) VALUES (@p0, @p1, @p2)", Codigo, "ZZ", "LINEA DE PRUEBA")
        Ejecuta("INSERT INTO tsr_conciliacion (concil_id, iata, concil_nombre, concil_periodo_bsp, concil_fecha_inicia, concil_fecha_termina, concil_fecha_captura, usr_id) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)", IdConcil, Iata, "PRUEBA REPORTES", "2024-03-1", Inicio, Fin, Fin, "ADMIN")
        ' Domestic tickets total fares 1000+2000=3000, taxes 160+320=480 and commissions
        ' 100+200=300. The international ticket adds 5000, 800 and 450, so all three fares total
        ' 8000.
        InsertaBSP(1, 9610000001, "DOMESTICO", 1000, 160, 100)
        InsertaBSP(2, 9610000002, "DOMESTICO", 2000, 320, 200)
        InsertaBSP(3, 9610000003, "INTERNACIONAL", 5000, 800, 450)
        ' A single back-office row matches ticket 9610000001 with the same 1000/160/100 amounts.
        ' The ticket number is passed as a Double like the BSP rows.
        Ejecuta("INSERT INTO tsr_conciliacion_backoffice (concil_id, conbo_id, conbo_boleto, conbo_codigo, conbo_fecha_emision, conbo_contado, conbo_impuestos, conbo_comision, conbo_seriefac, conbo_numfac) " &
                "VALUES (@p0, 1, @p1, @p2, @p3, 1000, 160, 100, 'A', 501)", IdConcil, 9610000001.0, Codigo, Inicio.AddDays(1))
    End Sub

    Private Shared Sub InsertaBSP(ByVal id As Integer, ByVal boleto As Double, ByVal domint As String, ByVal contado As Double, ByVal impuestos As Double, ByVal comision As Double)
        ' The emission date is Inicio plus id days, so the tickets fall on 2, 3 and 4 March,
        ' inside the period. Commission VAT is 16% rounded to cents, and net is fare minus
        ' commission with VAT. For ticket 1 that gives 16 and 1000 − 116 = 884.
        Ejecuta("INSERT INTO tsr_conciliacion_bsp (concil_id, conbsp_id, conbsp_boleto, conbsp_codigo, conbsp_fecha_emision, conbsp_tipo_boleto, conbsp_domint, " &
                "conbsp_contado, conbsp_impuestos, conbsp_pct_comision, conbsp_comision, conbsp_iva_comision, conbsp_neto, conbsp_estatus, conbsp_concil_num, conbsp_concil_cant) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, 'TKTT', @p5, @p6, @p7, 10, @p8, @p9, @p10, 'CONCILIADO', 1, 1)",
                IdConcil, id, boleto, Codigo, Inicio.AddDays(id), domint, contado, impuestos, comision, Math.Round(comision * 0.16, 2), contado - comision * 1.16)
    End Sub

    Private Shared Sub Limpiar()
        ' Rows keyed by the reconciliation are deleted before the tsr_conciliacion row itself.
        For Each t In {"tsr_conciliacion_bsp", "tsr_conciliacion_backoffice", "tsr_conciliacion"}
            Ejecuta("DELETE FROM " & t & " WHERE concil_id = @p0", IdConcil)
        Next
        Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo = @p0", Codigo)
        Ejecuta("DELETE FROM tsr_iata WHERE iata = @p0", Iata)
    End Sub

    ''' <summary>Opens Reportes as the menu does, with only the seeded IATA checked, and returns the window it shows.</summary>
    Private Shared Function AbreReportes() As frmReportes
        Dim mdi = Principal()
        Llama(mdi, "tsmiReportes_Click", mdi, EventArgs.Empty)
        Espera(300)
        ' Single fails if the menu click left no Reportes window, or more than one.
        Dim frm = mdi.MdiChildren.OfType(Of frmReportes)().Single()
        Dim tvIata = M(Of TreeView)(frm, "tvIata")
        ' Only the seeded IATA stays checked, as the user's clicks leave it; each click reloads the periods.
        For Each n As TreeNode In tvIata.Nodes
            ' The two sides differ only when a node's checked state disagrees with whether it is
            ' the seeded IATA. Only those nodes are toggled and passed to the AfterCheck handler
            ' as a mouse action.
            If n.Checked <> (CStr(n.Tag) = Iata) Then
                n.Checked = Not n.Checked
                Llama(frm, "tvIata_AfterCheck", tvIata, New TreeViewEventArgs(n, TreeViewAction.ByMouse))
            End If
        Next
        Return frm
    End Function

    ''' <summary>Clicks the report's node in the tree and then Ver Reporte.</summary>
    Private Shared Sub VerReporte(ByVal frm As frmReportes, ByVal strRepId As String)
        Dim tvRep = M(Of TreeView)(frm, "tvRep")
        ' Find with searchAllChildren True matches node keys anywhere in the tree, and Single
        ' requires exactly one node with that key.
        Dim nodo = tvRep.Nodes.Find(strRepId, True).Single()
        Llama(frm, "tvRep_NodeMouseClick", tvRep, New TreeNodeMouseClickEventArgs(nodo, MouseButtons.Left, 1, 0, 0))
        M(Of ToolStripButton)(frm, "tsbVerReporte").PerformClick()
        Espera(200)
    End Sub

    Private Shared Function Suma(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As Integer) As Double
        Dim total As Double = 0
        ' Summing starts at Rows.Fixed, so the header rows are left out of the total.
        For r As Integer = fg.Rows.Fixed To fg.Rows.Count - 1
            total += CDbl(fg.GetData(r, col))
        Next
        Return total
    End Function

    <Fact>
    Public Sub ListadoDeBoletosDaLosTotalesDelPeriodoYMercado()
        Sesion()
        Sembrar()
        Try
            Dim frm = AbreReportes()
            ' After AbreReportes, the period combo must already show March 2024.
            Assert.Contains(Format(Inicio, "yyyy-MM"), M(Of ComboBox)(frm, "cmbPeriodos").Text)
            ' Setting the text to DOMESTICO restricts the listing to tickets 1 and 2.
            M(Of ComboBox)(frm, "cmbDomInt").Text = "DOMESTICO"
            VerReporte(frm, "gridListado")
            Dim fg = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgRep")
            ' Only the two domestic tickets should appear as data rows.
            Assert.Equal(2, fg.Rows.Count - fg.Rows.Fixed)
            ' Sales before taxes are the fares (cash + credit); the ticket amount adds the taxes (160 + 320).
            Assert.Equal(3000.0, Suma(fg, 15))
            ' The ticket amount is 3000 in fares plus 480 in taxes, giving 3480.
            Assert.Equal(3480.0, Suma(fg, 17))
            ' The commissions of the two domestic tickets are 100 + 200.
            Assert.Equal(300.0, Suma(fg, 19))
            Assert.Empty(Mensajes)
            frm.MdiParent.Close()
        Finally
            Limpiar()
        End Try
        Assert.Empty(Errores)
    End Sub

    <Fact>
    Public Sub ListadoSeExportaAHojaDeCalculo()
        Sesion()
        Sembrar()
        ' A fresh GUID in the file name keeps this export from meeting any file left by another
        ' run.
        Dim archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "reportes2-" & Guid.NewGuid().ToString("N") & ".xls")
        Try
            Dim frm = AbreReportes()
            VerReporte(frm, "gridListado")
            ' The dialog opens in a folder that exists (Mono's starts in the Desktop, which this machine lacks).
            M(Of SaveFileDialog)(frm, "sfdExcel").InitialDirectory = IO.Path.GetDirectoryName(archivo)
            Dim bGuardado As Boolean = False
            ' This handler is reset to Nothing after the export, so later dialogs are not answered
            ' by it.
            AlAbrir = Sub(f)
                          ' A dialog still open after Save was pressed is cancelled, so a refusal fails the test instead of hanging it.
                          If bGuardado Then f.DialogResult = DialogResult.Cancel Else bGuardado = ContestaArchivo(f, archivo)
                      End Sub
            M(Of ToolStripButton)(frm, "tsbExcel").PerformClick()
            AlAbrir = Nothing
            Assert.True(IO.File.Exists(archivo), String.Join(vbLf, Mensajes))
            Using fs As New IO.FileStream(archivo, IO.FileMode.Open, IO.FileAccess.Read)
                Dim hoja = New HSSFWorkbook(fs).GetSheet("REPORTE")
                Assert.Equal("Boleto", hoja.GetRow(0).GetCell(1).StringCellValue)
                Dim total As Double = 0
                ' Data is read from row 2 on, so rows 0 and 1 are not summed.
                For r As Integer = 2 To hoja.LastRowNum
                    total += hoja.GetRow(r).GetCell(15).NumericCellValue
                Next
                ' LastRowNum is the zero-based index of the last row. Rows 2 to 4 hold the
                ' tickets, so 4 − 1 = 3.
                Assert.Equal(3, hoja.LastRowNum - 1)
                ' No domestic/international filter is set in this test, so all three fares are
                ' exported: 1000+2000+5000.
                Assert.Equal(8000.0, total)
            End Using
            frm.MdiParent.Close()
        Finally
            Limpiar()
            If IO.File.Exists(archivo) Then IO.File.Delete(archivo)
        End Try
        Assert.Empty(Errores)
    End Sub

    <Fact>
    Public Sub GraficaDeIngresosTieneUnPuntoPorMercado()
        Sesion()
        Sembrar()
        Try
            Dim frm = AbreReportes()
            VerReporte(frm, "chartIngMercado")
            Dim cht = M(Of Dundas.Charting.WinControl.Chart)(frm, "chtRep")
            ' The chart has one point per IATA. The Nacional value is the domestic commission
            ' total, 100 + 200.
            Assert.Equal(1, cht.Series("Nacional").Points.Count)
            Assert.Equal(Iata, cht.Series("Nacional").Points(0).AxisLabel)
            Assert.Equal(300.0, cht.Series("Nacional").Points(0).YValue)
            Assert.Equal(1, cht.Series("Internacional").Points.Count)
            ' The Internacional value is the single international commission of 450.
            Assert.Equal(450.0, cht.Series("Internacional").Points(0).YValue)
            Assert.Empty(Mensajes)
            frm.MdiParent.Close()
        Finally
            Limpiar()
        End Try
        Assert.Empty(Errores)
    End Sub

    ''' <summary>A point of the chart's series where the chart drew it, found as the mouse would (HitTest).</summary>
    Private Shared Function PuntoDe(ByVal cht As Dundas.Charting.WinControl.Chart, ByVal strSerie As String) As Drawing.Point
        ' Every fourth pixel in each direction is hit-tested, column by column. The first position
        ' over a data point of the named series is returned.
        For x As Integer = 0 To cht.Width - 1 Step 4
            For y As Integer = 0 To cht.Height - 1 Step 4
                Dim h = cht.HitTest(x, y)
                If h.ChartElementType = Dundas.Charting.WinControl.ChartElementType.DataPoint AndAlso h.Series.Name = strSerie Then Return New Drawing.Point(x, y)
            Next
        Next
        ' Reached only when no scanned pixel lands on that series.
        Throw New InvalidOperationException("The chart drew no point of " & strSerie)
    End Function

    <Fact>
    Public Sub GraficaBajaDelMercadoALasLineasAereasYASusBoletos()
        Sesion()
        Sembrar()
        Try
            Dim frm = AbreReportes()
            VerReporte(frm, "chartIngMercado")
            Dim cht = M(Of Dundas.Charting.WinControl.Chart)(frm, "chtRep")
            Dim pt = PuntoDe(cht, "Nacional")
            ' A mouse-down at the found pixel makes the chart drill from the market down to its
            ' airlines.
            Llama(frm, "chtRep_MouseDown", cht, New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0))
            Espera(300)
            ' One airline point is expected, labelled with the seeded code and description and
            ' carrying the same 300 domestic commission.
            Assert.Equal(1, cht.Series("LA").Points.Count)
            Assert.StartsWith(Codigo & " LINEA DE PRUEBA", cht.Series("LA").Points(0).AxisLabel)
            Assert.Equal(300.0, cht.Series("LA").Points(0).YValue)

            ' A second hit on the airline point drills down to its tickets in the grid.
            pt = PuntoDe(cht, "LA")
            Llama(frm, "chtRep_MouseDown", cht, New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0))
            Dim fg = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgRep")
            ' Ticket numbers are read as displayed text from column 1. Only the two domestic
            ' tickets of that airline are expected.
            Assert.Equal({"9610000001", "9610000002"}, Enumerable.Range(fg.Rows.Fixed, fg.Rows.Count - fg.Rows.Fixed).Select(Function(r) CStr(fg.GetDataDisplay(r, 1))).ToArray())
            Assert.Empty(Mensajes)
            frm.MdiParent.Close()
        Finally
            Limpiar()
        End Try
        Assert.Empty(Errores)
    End Sub

    ''' <summary>A saved report reopened through frmConsultaReporte, and the ticket listing run again after it.</summary>
    <Fact>
    Public Sub ReporteGuardadoSeReabreYElListadoVuelveACorrer()
        Sesion()
        Sembrar()
        ' A saved report row for the seeded IATA is what frmConsultaReporte lists. It is removed
        ' in Finally before Limpiar runs.
        Ejecuta("INSERT INTO tsr_industry_cwt (iata, indcwt_nombre) VALUES (@p0, @p1)", Iata, "GUARDADO DE PRUEBA")
        Try
            Dim frm = AbreReportes()
            AlAbrir = Sub(f)
                          ' Dialogs other than frmConsultaReporte are ignored. If the IATA box
                          ' doesn't show the seeded IATA yet, it is selected; otherwise row 1 is
                          ' double-clicked to open the saved report.
                          If Not TypeOf f Is frmConsultaReporte Then Return
                          Dim cmb = M(Of ToolStripComboBox)(f, "tscmbIata")
                          If cmb.Text <> Iata Then
                              cmb.SelectedItem = Iata
                          Else
                              Dim fgCat = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgCat")
                              fgCat.Row = 1
                              Llama(f, "fgCat_DoubleClick", fgCat, EventArgs.Empty)
                          End If
                      End Sub
            Dim tvRep = M(Of TreeView)(frm, "tvRep")
            Llama(frm, "tvRep_NodeMouseClick", tvRep, New TreeNodeMouseClickEventArgs(tvRep.Nodes.Find("consultaReporte", True).Single(), MouseButtons.Left, 1, 0, 0))
            AlAbrir = Nothing
            ' The report label joins the saved name with its IATA in parentheses.
            Assert.Equal("GUARDADO DE PRUEBA (IATA " & Iata & ")", M(Of ToolStripLabel)(frm, "tslRepNom").Text)

            VerReporte(frm, "gridListado")
            Dim fg = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgRep")
            ' After the saved report, the listing has no DOMESTICO filter, so all three tickets
            ' and their 8000 in fares appear.
            Assert.Equal(3, fg.Rows.Count - fg.Rows.Fixed)
            Assert.Equal(8000.0, Suma(fg, 15))
            Assert.Empty(Mensajes)
            frm.MdiParent.Close()
        Finally
            Ejecuta("DELETE FROM tsr_industry_cwt WHERE iata = @p0", Iata)
            Limpiar()
        End Try
        Assert.Empty(Errores)
    End Sub

    <Fact>
    Public Sub InfoBoletosEncuentraElBoletoPorSuFiltroYMuestraSuReporte()
        Sesion()
        Sembrar()
        Try
            Dim rep = AbreReportes()
            ' Searching this ticket number from Reportes opens frmInfoBoletos as another child of
            ' the same main window.
            M(Of ToolStripTextBox)(rep, "tstxtBoleto").Text = "9610000001"
            M(Of ToolStripButton)(rep, "tsbBoleto").PerformClick()
            Espera(300)
            Dim frm = rep.MdiParent.MdiChildren.OfType(Of frmInfoBoletos)().Single()
            Dim crv = M(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)(frm, "crvRep")
            ' The viewer must hold exactly one DataGridView, which shows the report rows.
            Dim dgv = crv.Controls.OfType(Of DataGridView)().Single()
            Assert.Equal(1, dgv.Rows.Count)

            ' The filter field "Boleto" dragged into the conditions, "=" and the international ticket's number.
            Dim tvFil = M(Of TreeView)(frm, "tvFil")
            tvFil.SelectedNode = tvFil.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Boleto")
            ' The drag data is Nothing, so the private field a drag would set is filled by
            ' reflection with the node's Tag before the drop handler runs.
            frm.GetType().GetField("strFilDrag", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, CStr(tvFil.SelectedNode.Tag))
            Dim fgCon = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgCon")
            Llama(frm, "fgCon_DragDrop", fgCon, New DragEventArgs(Nothing, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            ' Row 1 of the conditions grid gets the operator in column 1 and the value in column
            ' 2.
            fgCon.SetData(1, 1, "=")
            fgCon.SetData(1, 2, 9610000003.0)
            M(Of ToolStripButton)(frm, "tsbBoletos").PerformClick()
            Dim tvBol = M(Of TreeView)(frm, "tvBol")
            ' Only the international ticket matches Boleto = 9610000003.
            Assert.Equal({"9610000003"}, tvBol.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())

            ' Clicking the found ticket's node reloads the report with just that ticket.
            Llama(frm, "tvBol_NodeMouseClick", tvBol, New TreeNodeMouseClickEventArgs(tvBol.Nodes(0), MouseButtons.Left, 1, 0, 0))
            Assert.Equal(1, dgv.Rows.Count)
            Assert.Equal("9610000003", CStr(dgv.Rows(0).Cells("Boleto").FormattedValue))
            Assert.Equal("INTERNACIONAL", CStr(dgv.Rows(0).Cells("Dom/Int").Value))
            Assert.Empty(Mensajes)
            rep.MdiParent.Close()
        Finally
            Limpiar()
        End Try
        Assert.Empty(Errores)
    End Sub
End Class

' Refunds, ADMs and ACMs: the listing the Reembolsos menu opens (frmListado, Origen 1), its detail, delete and
' export, the manual capture (frmManual) and the refund reconciliation of the refunds module (frmReembolsos, bgwCR).
Public Class ReembolsosTests
    ''' <summary>
    ''' Every refund, statement and IATA row the tests write carries this IATA, which is how Limpia
    ''' finds them again.
    ''' </summary>
    Private Const IATA As String = "T0REEMB"
    ''' <summary>
    ''' Every listing is filtered to this single day, so rows dated a day later fall outside it.
    ''' </summary>
    Private ReadOnly Fecha As New Date(2031, 3, 10)

    ''' <summary>A refund of the test IATA with one ticket, as the captures write them.</summary>
    Private Sub Reembolso(ByVal id As Integer, ByVal fecha As Date, ByVal pasajero As String, ByVal boleto As Double, ByVal contado As Double, ByVal comision As Double, Optional ByVal codigo As String = "AM")
        ' The trailing arguments line up with @p0 to @p6 by position. So codigo, passed last,
        ' binds to @p6 even though reemb_codigo comes earlier in the column list. The period is
        ' written empty and the status as 1.
        Ejecuta("INSERT INTO tsr_reembolso (reemb_id, iata, reemb_fecha_emision, reemb_folio_bsplink, reemb_domint, reemb_codigo, reemb_pasajero, reemb_periodo, reemb_monto_cash, reemb_comision, reemb_estatus) " &
                "VALUES (@p0, @p1, @p2, 0, 'DOM', @p6, @p3, '', @p4, @p5, 1)", id, IATA, fecha, pasajero, contado, comision, codigo)
        ' The ticket row shares reemb_id and iata with its refund and takes the same emission
        ' date.
        Ejecuta("INSERT INTO tsr_reembolso_boleto (reemb_id, iata, reembol_boleto, reembol_fecha_emision) VALUES (@p0, @p1, @p2, @p3)", id, IATA, boleto, fecha)
    End Sub

    ''' <summary>
    ''' Runs before and after each test, so leftovers from an interrupted run never reach the
    ''' asserts. Rows that point to others go first: tickets before refunds, BSP lines before their
    ''' statement, and statements before the IATA.
    ''' </summary>
    Private Sub Limpia()
        Ejecuta("DELETE FROM tsr_reembolso_boleto WHERE iata = @p0", IATA)
        Ejecuta("DELETE FROM tsr_reembolso WHERE iata = @p0", IATA)
        Ejecuta("DELETE FROM tsr_conciliacion_bsp WHERE concil_id IN (SELECT concil_id FROM tsr_conciliacion WHERE iata = @p0)", IATA)
        Ejecuta("DELETE FROM tsr_conciliacion WHERE iata = @p0", IATA)
        Ejecuta("DELETE FROM tsr_iata WHERE iata = @p0", IATA)
        ' The airline codes carry no IATA, so they are matched by the description suffix the
        ' general-report test gives them.
        Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_descripcion LIKE '% PRUEBA REEMB'")
    End Sub

    ''' <summary>Reembolsos › Conciliación Reembolsos of the main window: the refunds module, as its child.</summary>
    Private Function Modulo() As frmReembolsos
        ' The module is opened through the menu's click handler, passed to Abre by name. The
        ' assert then checks that it lands as a child of the main window.
        Dim mdi As mdiTalviVo = Principal()
        Dim f As frmReembolsos = Abre(Of frmReembolsos)(mdi, "tsmReembConciliacion_Click")
        Assert.Same(mdi, f.MdiParent)
        Return f
    End Function

    ''' <summary>The refunds listing as the menu opens it, listed for the test date.</summary>
    Private Function Listado() As frmListado
        ' Origen is set before Show, so the form's load sees it. The range is then narrowed to the
        ' one test day, and tsbVerRep runs the query.
        Dim f As New frmListado()
        f.Origen = 1
        f.Show()
        f.dtFecIni.Value = Fecha
        f.dtFecFin.Value = Fecha
        f.tsbVerRep.PerformClick()
        Return f
    End Function

    ''' <summary>
    ''' Returns the first non-fixed grid row whose id equals id, or -1 if there is none. Appending
    ''' "" turns a null cell into an empty string, which Val reads as 0.
    ''' </summary>
    Private Function FilaDe(ByVal f As frmListado, ByVal id As Integer) As Integer
        For r As Integer = f.fgLis.Rows.Fixed To f.fgLis.Rows.Count - 1
            If Val(f.fgLis(r, "id") & "") = id Then Return r
        Next
        Return -1
    End Function

    <Fact>
    Public Sub ElListadoPorFechasMuestraLosReembolsosDelRango()
        Sesion()
        Limpia()
        Try
            ' One refund falls on the test day and one a day later, so the second proves the end
            ' date is honoured.
            Reembolso(980001, Fecha, "PASAJERO EN RANGO", 1234567001, 100, 0)
            Reembolso(980002, Fecha.AddDays(1), "PASAJERO FUERA", 1234567002, 100, 0)
            Dim f = Listado()
            ' If this fails, the messages shown while listing become the assert's text.
            Assert.True(FilaDe(f, 980001) >= f.fgLis.Rows.Fixed, String.Join(" | ", Mensajes))
            Assert.Equal("PASAJERO EN RANGO", CStr(f.fgLis(FilaDe(f, 980001), "pasajero")))
            Assert.Equal(-1, FilaDe(f, 980002))
            f.Dispose()
        Finally
            Limpia()
        End Try
    End Sub

    <Fact>
    Public Sub DetalleYEliminacionDeUnRegistro()
        Sesion()
        Limpia()
        Try
            Reembolso(980003, Fecha, "PASAJERO DETALLE", 1234567003, 250, 0)
            Dim f = Listado()
            ' The refund's row is selected before the click, so tsbLisDetalles shows it, and the
            ' newest frmManual is taken as that detail.
            f.fgLis.Row = FilaDe(f, 980003)
            f.tsbLisDetalles.PerformClick()
            Dim det = Application.OpenForms.OfType(Of frmManual)().Last()
            Assert.Equal("PASAJERO DETALLE", det.txtPax.Text)
            Assert.Equal("1234567003", det.txtBoleto.Text)
            ' The detail opens only for viewing, with its Guardar button hidden.
            Assert.False(det.tsbGuardar.Visible)
            det.Close()

            ' Respuesta is set to Yes before the click, as the answer to the delete's
            ' confirmation.
            Respuesta = DialogResult.Yes
            f.tsbEliminar.PerformClick()
            Assert.Equal(0, Consulta("SELECT reemb_id FROM tsr_reembolso WHERE reemb_id = @p0", 980003).Rows.Count)
            Assert.Equal(0, Consulta("SELECT reemb_id FROM tsr_reembolso_boleto WHERE reemb_id = @p0", 980003).Rows.Count)
            ' The deleted refund must also leave the grid, not only both tables.
            Assert.Equal(-1, FilaDe(f, 980003))
            f.Dispose()
        Finally
            Limpia()
        End Try
    End Sub

    <Fact>
    Public Sub ElListadoSeExportaAUnaHojaDeCalculo()
        Sesion()
        Limpia()
        ' The temp path is fixed and deleted first, so an old file cannot satisfy the Exists
        ' check.
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "reembolsos-prueba.xls")
        IO.File.Delete(ruta)
        Try
            Reembolso(980004, Fecha, "PASAJERO EXCEL", 1234567004, 100, 0)
            Dim f = Listado()
            ' GuardarComo receives the path before tsbExcel is clicked, and the check below
            ' expects the export to land there.
            GuardarComo(ruta)
            f.tsbExcel.PerformClick()
            Assert.True(IO.File.Exists(ruta), String.Join(" | ", Mensajes))
            Using s = IO.File.OpenRead(ruta)
                Dim hoja = New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0)
                ' The column is found by the grid's own caption, so the check does not depend on
                ' column order in the sheet.
                Dim col = hoja.GetRow(0).Cells.First(Function(x) x.StringCellValue = f.fgLis.Cols("pasajero").Caption).ColumnIndex
                ' The grid row number is reused as the sheet row number. This holds only while the
                ' sheet keeps the grid's header rows and row order.
                Assert.Equal("PASAJERO EXCEL", hoja.GetRow(FilaDe(f, 980004)).GetCell(col).ToString())
            End Using
            f.Dispose()
        Finally
            Limpia()
            IO.File.Delete(ruta)
        End Try
    End Sub

    <Fact>
    Public Sub LaCapturaManualSeLeeEnElListado()
        Sesion()
        Limpia()
        Try
            Dim m As New frmManual()
            m.Origen = 7
            m.Show()
            m.cmbIata.Text = IATA
            m.dtFecEmision.Value = Fecha
            m.txtLa.Text = "AM"
            m.txtPax.Text = "PASAJERO MANUAL"
            m.txtBoleto.Text = "1234567005"
            m.txtContado.Text = "300"
            ' The capture is saved through the form, not through Reembolso, so the listing must
            ' read back what frmManual writes.
            m.tsbGuardar.PerformClick()
            Assert.Contains("La captura se guardó correctamente!", Mensajes)
            Dim f = Listado()
            ' The row is searched by passenger, since the save gives the id. Assert.Single then
            ' rules out a duplicate row.
            Dim fila = Enumerable.Range(f.fgLis.Rows.Fixed, f.fgLis.Rows.Count - f.fgLis.Rows.Fixed).Where(Function(r) CStr(f.fgLis(r, "pasajero")) = "PASAJERO MANUAL").ToList()
            Assert.Single(fila)
            ' The 300 typed as Contado must appear as the listing's monto.
            Assert.Equal(300.0, CDbl(f.fgLis(fila(0), "monto")))
            f.Dispose()
        Finally
            Limpia()
        End Try
    End Sub

    <Fact>
    Public Sub LaCapturaManualSinPasajeroSeRechaza()
        Sesion()
        Limpia()
        Try
            ' The passenger is the only field left blank, while IATA, airline and ticket are
            ' filled, so the passenger check is the one expected to fail.
            Dim m As New frmManual()
            m.Show()
            m.cmbIata.Text = IATA
            m.txtLa.Text = "AM"
            m.txtBoleto.Text = "1234567006"
            m.tsbGuardar.PerformClick()
            Assert.Contains("Capture el pasajero.", Mensajes)
            ' After the refusal, nothing may be written for the test IATA.
            Assert.Equal(0, Consulta("SELECT reemb_id FROM tsr_reembolso WHERE iata = @p0", IATA).Rows.Count)
            m.Dispose()
        Finally
            Limpia()
        End Try
    End Sub

    <Fact>
    Public Sub LaConciliacionPoneElReembolsoFrenteASuBoleto()
        Sesion()
        Limpia()
        Try
            ' Statement 980100 holds ticket 1234567007, sold 20 days before the refund with cash
            ' 1200, commission 100 and net 1100.
            Ejecuta("INSERT INTO tsr_iata (iata, iata_pais) VALUES (@p0, 'MEXICO')", IATA)
            Ejecuta("INSERT INTO tsr_conciliacion (concil_id, iata, concil_fecha_inicia, concil_fecha_termina) VALUES (980100, @p0, @p1, @p1)", IATA, Fecha.AddDays(-20))
            Ejecuta("INSERT INTO tsr_conciliacion_bsp (concil_id, conbsp_id, conbsp_tipo_boleto, conbsp_boleto, conbsp_fecha_emision, conbsp_contado, conbsp_comision, conbsp_neto) " &
                    "VALUES (980100, 1, 'BOLETO', 1234567007, @p0, 1200, 100, 1100)", Fecha.AddDays(-20))
            ' 980007 refunds that ticket with 1000 cash and 90 commission; 980008 refunds a ticket
            ' that is in no statement.
            Reembolso(980007, Fecha, "PASAJERO CONCILIADO", 1234567007, 1000, 90)
            Reembolso(980008, Fecha, "PASAJERO SIN BOLETO", 1234567008, 500, 0)
            Dim f = Modulo()
            f.tsmiConciliacionReembolsos.PerformClick()
            f.dtFecIni.Value = Fecha
            f.dtFecFin.Value = Fecha
            f.tsbConciliar.PerformClick()
            ' bgwCR fills the grid in the background. The test polls for up to 15 seconds until
            ' the worker stops and the loading bar hides.
            Dim fin = Now.AddSeconds(15)
            Do While (f.bgwCR.IsBusy OrElse f.pbCRCargando.Visible) AndAlso Now < fin
                Espera(100)
            Loop
            Assert.True(TypeOf f.fgCR.DataSource Is DataTable, String.Join(" | ", Mensajes.Concat(Errores.Select(Function(x) x.ToString()))))
            Dim filas = Enumerable.Range(f.fgCR.Rows.Fixed, f.fgCR.Rows.Count - f.fgCR.Rows.Fixed)
            ' Column 0 holds the refund id, and Val reads a null cell as 0.
            Dim r = filas.Single(Function(x) Val(f.fgCR.GetData(x, 0) & "") = 980007)
            Assert.Equal(1234567007.0, CDbl(f.fgCR.GetData(r, 1)))
            Assert.Equal(1000.0, CDbl(f.fgCR.GetData(r, 4)))     ' cash of the refund
            Assert.Equal(1200.0, CDbl(f.fgCR.GetData(r, 5)))     ' cash of the ticket sold
            ' -200 is the refund's cash less the ticket's cash: 1000 - 1200.
            Assert.Equal(-200.0, CDbl(f.fgCR.GetData(r, 6)))
            Assert.Equal(910.0, CDbl(f.fgCR.GetData(r, 22)))     ' refund net: cash less commission
            Assert.Equal(980100.0, CDbl(f.fgCR.GetData(r, 26)))  ' the statement that holds the ticket
            Dim s = filas.Single(Function(x) Val(f.fgCR.GetData(x, 0) & "") = 980008)
            ' A refund with no matching ticket leaves the ticket-cash column empty, which is
            ' accepted as either DBNull or Nothing.
            Assert.True(IsDBNull(f.fgCR.GetData(s, 5)) OrElse f.fgCR.GetData(s, 5) Is Nothing)
            ' The row's menu shows the refund behind it.
            f.fgCR.Row = r
            f.miConcilReemb.PerformClick()
            Dim det = Application.OpenForms.OfType(Of frmManual)().Last()
            Assert.Equal("PASAJERO CONCILIADO", det.txtPax.Text)
            det.Close()
            ' Closing the main window also closes the module and any other MDI children.
            f.MdiParent.Close()
        Finally
            Limpia()
        End Try
    End Sub

    <Fact>
    Public Sub ListadoCartaYReporteGeneralDeTodasLasAerolineas()
        Sesion()
        Limpia()
        Try
            ' Two airlines: the report's airline list sorts one of them before TODAS.
            Ejecuta("INSERT INTO tsr_codigo_bsp (codbsp_codigo, codbsp_clave_la, codbsp_descripcion, codbsp_predeterminado) VALUES ('139', 'AM', 'AEROMEXICO PRUEBA REEMB', 0), ('057', 'AF', 'AIR FRANCE PRUEBA REEMB', 0)")
            Ejecuta("INSERT INTO tsr_iata (iata, iata_pais) VALUES (@p0, 'MEXICO')", IATA)
            ' The last argument fills reemb_codigo with a BSP code, tying each refund to one of
            ' the two airlines.
            Reembolso(980009, Fecha, "PASAJERO AM", 1234567009, 100, 0, "139")
            Reembolso(980010, Fecha, "PASAJERO AF", 1234567010, 200, 0, "057")
            Dim f = Modulo()
            f.tsmiListado.PerformClick()
            f.dtLisFecIni.Value = Fecha
            f.dtLisFecFin.Value = Fecha
            f.tsbLisFiltrar.PerformClick()
            ' Every filtered row is selected, so the letter covers both refunds.
            f.tsbLisSelTodos.PerformClick()
            f.tsbLisGenerarCarta.PerformClick()
            ' The letter must open as exactly one new MDI child of the main window.
            Dim carta = f.MdiParent.MdiChildren.OfType(Of frmCartaReembolso)().Single()
            ' Reads the Pasajero column of the single DataGridView inside a viewer control, in row
            ' order, so one check serves both the letter and the report.
            Dim pasajeros = Function(v As Object) CType(v, Control).Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Pasajero").Value)).ToList()
            ' The expected order lists the passenger of the code 139 refund first, then the code
            ' 057 one.
            Assert.Equal({"PASAJERO AM", "PASAJERO AF"}, pasajeros(M(carta, "crvRep")))

            f.tsbReportes.PerformClick()
            ' Picks the first second-level report node whose Tag is "10"; First throws if the tree
            ' has no such node.
            f.tvRep.SelectedNode = f.tvRep.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) CStr(n.Tag) = "10")
            f.dtRepFecIni.Value = Fecha
            f.dtRepFecFin.Value = Fecha
            f.tsbVerReporte.PerformClick()
            ' The general report must list the same two passengers in the same order as the
            ' letter.
            Assert.Equal({"PASAJERO AM", "PASAJERO AF"}, pasajeros(f.crvRep))
            Assert.Empty(Errores)
            f.MdiParent.Close()
        Finally
            Limpia()
        End Try
    End Sub
End Class

' Conciliación (frmConciliacion) as the menu opens it, on a stored period seeded through the import's own writers.
Imports System.Data.SqlClient

Public Class ConciliacionTests
    Private Const Iata As String = "7777771"
    Private Const IdConcil As Integer = 97001
    Private Const IdProveedor As Integer = 9701

#Region "Preparación"

    ''' <summary>
    ''' January 5 of the current year; the period runs from here to Inicio.AddDays(6), and every
    ''' seeded line is issued on Inicio.AddDays(1), so each ticket falls inside both the stored
    ''' period and the date range that RangoDeFechasAlcanzaLosBoletosDelIata queries.
    ''' </summary>
    Private Shared ReadOnly Property Inicio As Date
        Get
            Return New Date(Today.Year, 1, 5)
        End Get
    End Property

    ''' <summary>A BSP line written as the import writes it (InsertaBSP, still to be reconciled: concil_num/cant 2).</summary>
    Private Shared Sub InsertaBSP(ByVal id As Integer, ByVal boleto As Double, ByVal contado As Double, ByVal impuestos As Double, ByVal pct As Double, ByVal comision As Double)
        ' Each call opens its own connection with no transaction, so the row stays in the database
        ' until Limpiar removes it, even when a test fails.
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            cn.Open()
            Dim cmd As New SqlCommand("InsertaBSP", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@concil_id", IdConcil)
            cmd.Parameters.AddWithValue("@conbsp_id", id)
            cmd.Parameters.AddWithValue("@conbsp_boleto", boleto)
            cmd.Parameters.AddWithValue("@conbsp_codigo", "139")
            cmd.Parameters.AddWithValue("@conbsp_fecha_emision", Inicio.AddDays(1))
            cmd.Parameters.AddWithValue("@conbsp_tipo_boleto", "TKTT")
            cmd.Parameters.AddWithValue("@conbsp_contado", contado)
            cmd.Parameters.AddWithValue("@conbsp_impuestos", impuestos)
            cmd.Parameters.AddWithValue("@conbsp_pct_comision", pct)
            cmd.Parameters.AddWithValue("@conbsp_comision", comision)
            ' Worked example for ticket 1: a commission of 50 gives IVA 8.00 and neto 1000 + 160 -
            ' 58 = 1102.
            cmd.Parameters.AddWithValue("@conbsp_iva_comision", Math.Round(comision * 0.16, 2))
            cmd.Parameters.AddWithValue("@conbsp_neto", contado + impuestos - comision * 1.16)
            ' The Números Boleto test reads back 1 or 0 here, so seeding 2 shows that those values
            ' come from the reconciliation and not from the seed.
            cmd.Parameters.AddWithValue("@conbsp_concil_num", 2)
            cmd.Parameters.AddWithValue("@conbsp_concil_cant", 2)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A back-office line written as the import writes it (InsertaBO).</summary>
    Private Shared Sub InsertaBO(ByVal id As Integer, ByVal boleto As Double, ByVal contado As Double, ByVal impuestos As Double, ByVal pct As Double, ByVal comision As Double)
        Using cn As New SqlConnection("data source=" & Servidor & ";initial catalog=ant;user id=ant;password=x")
            cn.Open()
            Dim cmd As New SqlCommand("InsertaBO", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@concil_id", IdConcil)
            cmd.Parameters.AddWithValue("@conbo_id", id)
            cmd.Parameters.AddWithValue("@conbo_boleto", boleto)
            cmd.Parameters.AddWithValue("@conbo_codigo", "139")
            cmd.Parameters.AddWithValue("@conbo_fecha_emision", Inicio.AddDays(1))
            cmd.Parameters.AddWithValue("@conbo_contado", contado)
            cmd.Parameters.AddWithValue("@conbo_impuestos", impuestos)
            cmd.Parameters.AddWithValue("@conbo_pct_comision", pct)
            cmd.Parameters.AddWithValue("@conbo_comision", comision)
            cmd.Parameters.AddWithValue("@conbo_seriefac", "A")
            cmd.Parameters.AddWithValue("@conbo_numfac", 500 + id)
            cmd.Parameters.AddWithValue("@conbo_concil_num", 2)
            cmd.Parameters.AddWithValue("@conbo_concil_cant", 2)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' One stored period of IATA 7777771 as the import leaves it: ticket ...001 agrees on both sides, ...002
    ''' differs in the fare and the commission rate, ...003 is only in BSP, ...004 only in the back office.
    ''' </summary>
    Private Shared Sub Sembrar()
        ' Starting with Limpiar clears rows that an interrupted earlier run may have left, which
        ' would otherwise collide with the fixed concil_id and IATA.
        Limpiar()
        Ejecuta("INSERT INTO tsr_iata (iata, iata_pais, iata_razon_social) VALUES (@p0, @p1, @p2)", Iata, "MEXICO", "AGENCIA DE PRUEBA")
        ' The period belongs to user ADMIN, the same user whose saved views Limpiar deletes, and
        ' covers seven days from Inicio.
        Ejecuta("INSERT INTO tsr_conciliacion (concil_id, concil_nombre, iata, concil_fecha_inicia, concil_fecha_termina, concil_fecha_captura, concil_bo, usr_id, concil_periodo_bsp) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, @p6, @p7)", IdConcil, "PERIODO DE PRUEBA", Iata, Inicio, Inicio.AddDays(6), Now, "ADMIN", "P01")
        ' BSP side: three tickets at 5%, with commissions 50 + 100 + 150 = 300 and 300 * 0.16 =
        ' 48, the figures the Facturar Comisiones test expects on the invoice.
        InsertaBSP(1, 1000000001, 1000, 160, 5, 50)
        InsertaBSP(2, 1000000002, 2000, 320, 5, 100)
        InsertaBSP(3, 1000000003, 3000, 480, 5, 150)
        InsertaBO(1, 1000000001, 1000, 160, 5, 50)
        ' Ticket 2 in the back office differs in fare (1800 against 2000), rate (4 against 5) and
        ' commission (72 against 100), while taxes agree at 320; ticket 4 exists on this side
        ' only.
        InsertaBO(2, 1000000002, 1800, 320, 4, 72)
        InsertaBO(4, 1000000004, 700, 100, 5, 35)
    End Sub

    ''' <summary>
    ''' Deletes detail rows before the rows they hang on: invoice service lines, then FCB documents,
    ''' then the provider and its type, then the period's tables, with tsr_conciliacion last, and
    ''' the IATA row at the end.
    ''' </summary>
    Private Shared Sub Limpiar()
        Ejecuta("DELETE FROM documento_servicio WHERE prov_id = @p0", IdProveedor)
        ' Removes every FCB document left with no service line, not only the one the commission
        ' test created, so it must follow the delete of that test's service lines.
        Ejecuta("DELETE FROM documento WHERE tipdoc_id = 'FCB' AND doc_folio NOT IN (SELECT doc_folio FROM documento_servicio WHERE tipdoc_id = 'FCB')")
        Ejecuta("DELETE FROM proveedor WHERE prov_id = @p0", IdProveedor)
        Ejecuta("DELETE FROM tipo_proveedor WHERE tiprov_id = @p0", IdProveedor)
        ' Drops every saved view of ADMIN, so PersonalizarVistaOcultaLaColumna starts from the
        ' seeded column catalog and its single stored row can be read back.
        Ejecuta("DELETE FROM tsr_conciliacion_vista WHERE usr_id = @p0", "ADMIN")
        ' The list ends with tsr_conciliacion so that its detail tables are emptied before the
        ' period row itself.
        For Each t In {"tsr_conciliacion_bsp", "tsr_conciliacion_backoffice", "tsr_ajuste_backoffice", "tsr_contabilizacion", "tsr_conciliacion_consulta", "tsr_conciliacion"}
            Ejecuta("DELETE FROM " & t & " WHERE concil_id = @p0", IdConcil)
        Next
        Ejecuta("DELETE FROM tsr_iata WHERE iata = @p0", Iata)
    End Sub

#End Region

#Region "Recorrido de la ventana"

    ''' <summary>
    ''' frmConciliacion, frmConsulta, frmVista and frmBitacoraAjustes all hold their grid under the
    ''' name fgCat, so this one helper serves all four.
    ''' </summary>
    Private Shared Function Grid(ByVal frm As Form) As C1.Win.C1FlexGrid.C1FlexGrid
        Return M(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "fgCat")
    End Function

    ''' <summary>Opens Conciliación as the menu does (mdiTalviVo, Conciliación) and returns the window it shows.</summary>
    Private Shared Function AbreConciliacion() As frmConciliacion
        ' A new MDI parent is created for each test, and Cierra disposes it.
        Dim mdi As New mdiTalviVo()
        Llama(mdi, "nbpConciliacion_Click", mdi, EventArgs.Empty)
        ' The wait gives the child window time to appear before MdiChildren is read; Single fails
        ' the test if no Conciliación window, or more than one, is open.
        Espera(300)
        Return mdi.MdiChildren.OfType(Of frmConciliacion)().Single()
    End Function

    ''' <summary>Seleccionar Info.: frmConsulta with the IATA ticked and the period double-clicked in the listing.</summary>
    Private Shared Sub EligePeriodo(ByVal frm As frmConciliacion)
        ' The callback is registered before the tvCap click that opens frmConsulta, so it runs on
        ' the dialog as soon as it shows.
        AlAbrirUna(Of frmConsulta)(Sub(f)
                                         ' Single fails if no IATA node, or more than one, carries
                                         ' this Tag.
                                         M(Of TreeView)(f, "tvIata").Nodes.Cast(Of TreeNode)().Single(Function(n) CStr(n.Tag) = Iata).Checked = True
                                         Dim fg = Grid(f)
                                         ' Starts at row 1 to skip the header row; if several rows
                                         ' hold IdConcil the last one is selected, and if none
                                         ' does, the current row stays selected.
                                         For r As Integer = 1 To fg.Rows.Count - 1
                                             If CInt(fg.GetData(r, 5)) = IdConcil Then fg.Row = r
                                         Next
                                         Llama(f, "fgCat_DoubleClick", fg, EventArgs.Empty)
                                     End Sub)
        ' Node 2 of tvCap is Seleccionar Info., whose click opens the frmConsulta handled above.
        Clic(frm, "tvCap", "2")
        ' Cleared so that later dialogs in the same test are not handled by this callback.
        AlAbrir = Nothing
    End Sub

    ''' <summary>
    ''' Order matters: a session first, then the seeded period, then the window, then the choice of
    ''' period that fills the grid.
    ''' </summary>
    Private Shared Function PeriodoElegido() As frmConciliacion
        Sesion()
        Sembrar()
        Dim frm = AbreConciliacion()
        EligePeriodo(frm)
        Return frm
    End Function

    ''' <summary>
    ''' The parent is read before the child is closed and disposed; clearing AlAbrir and calling
    ''' Limpiar here, from each test's Finally, leaves the database without seeded rows even when an
    ''' assertion fails.
    ''' </summary>
    Private Shared Sub Cierra(ByVal frm As Form)
        Dim mdi = frm.MdiParent
        frm.Close()
        frm.Dispose()
        If mdi IsNot Nothing Then mdi.Dispose()
        AlAbrir = Nothing
        Limpiar()
    End Sub

    ''' <summary>A click on the node of a tree whose Tag is the given value.</summary>
    Private Shared Sub Clic(ByVal frm As Form, ByVal arbol As String, ByVal tag As String)
        ' Depth-first search with a stack, stopping at the first node whose Tag matches; if none
        ' matches, nodo stays Nothing and is still passed in the event arguments.
        Dim tv = M(Of TreeView)(frm, arbol)
        Dim pila As New Stack(Of TreeNode)(tv.Nodes.Cast(Of TreeNode)())
        Dim nodo As TreeNode = Nothing
        Do While pila.Count > 0 AndAlso nodo Is Nothing
            Dim n = pila.Pop()
            If CStr(n.Tag) = tag Then nodo = n
            For Each h As TreeNode In n.Nodes
                pila.Push(h)
            Next
        Loop
        ' The handler name is the tree's name followed by _NodeMouseClick, raised as a single left
        ' click at position 0,0.
        Llama(frm, arbol & "_NodeMouseClick", tv, New TreeNodeMouseClickEventArgs(nodo, MouseButtons.Left, 1, 0, 0))
        Espera(50)
    End Sub

    ''' <summary>The ticket numbers of the visible rows, read from column c.</summary>
    Private Shared Function Boletos(ByVal frm As Form, Optional ByVal c As Integer = 0) As List(Of Double)
        ' Starts at row 2, skipping the two rows above the data; hidden rows and non-numeric cells
        ' such as blanks or check boxes are left out, so the list keeps grid order.
        Dim fg = Grid(frm)
        Dim l As New List(Of Double)
        For i As Integer = 2 To fg.Rows.Count - 1
            If fg.Rows(i).Visible AndAlso IsNumeric(fg.GetData(i, c)) Then l.Add(CDbl(fg.GetData(i, c)))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Unlike Boletos, this also matches hidden rows and reads column 0 only; it returns the first
    ''' match or -1, which the adjustment test rejects with r &gt; 0.
    ''' </summary>
    Private Shared Function Fila(ByVal frm As Form, ByVal boleto As Double) As Integer
        Dim fg = Grid(frm)
        For i As Integer = 2 To fg.Rows.Count - 1
            If IsNumeric(fg.GetData(i, 0)) AndAlso CDbl(fg.GetData(i, 0)) = boleto Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A query with no rows yields Nothing, which CInt turns into 0 and CStr into Nothing in the
    ''' assertions that use it.
    ''' </summary>
    Private Shared Function Valor(ByVal sql As String, ByVal ParamArray valores() As Object) As Object
        Dim dt = Consulta(sql, valores)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Fails on any recorded exception, and on any message containing "error" in any letter case,
    ''' since the text is lowercased before the check.
    ''' </summary>
    Private Shared Sub SinErrores()
        Assert.True(Errores.Count = 0, String.Join(vbLf, Errores.Select(Function(x) x.ToString())))
        Assert.False(Mensajes.Any(Function(m) m.ToLower().Contains("error")), String.Join(vbLf, Mensajes))
    End Sub

#End Region

    ' Seleccionar Info.: the period chosen in frmConsulta fills the grid with its BSP tickets (Sólo BSP).
    <Fact>
    Public Sub ElegirUnPeriodoMuestraSusBoletosBSP()
        Dim frm = PeriodoElegido()
        Try
            ' The status label shows the chosen period's name as written by Sembrar.
            Assert.Equal("PERIODO DE PRUEBA", M(Of ToolStripItem)(frm, "tslRepNom").Text)
            ' Ticket 1000000004 is missing because it exists only in the back office.
            Assert.Equal(New Double() {1000000001, 1000000002, 1000000003}, Boletos(frm).ToArray())
            SinErrores()
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Números Boleto: the pairs found by ticket number are stored as reconciled by number (concil_num 1) on
    ' both sides, the tickets of one side only as not (0).
    <Fact>
    Public Sub ConciliarPorNumeroDeBoletoGuardaLasMarcas()
        Dim frm = PeriodoElegido()
        Try
            ' Node 1 of tvConcil is Números Boleto, which matches the two sides by ticket number
            ' alone.
            Clic(frm, "tvConcil", "1")
            SinErrores()
            Dim bsp = Consulta("SELECT conbsp_concil_num FROM tsr_conciliacion_bsp WHERE concil_id = @p0 ORDER BY conbsp_boleto", IdConcil)
            ' Ordered by ticket: 1 and 2 pair up by number and get 1, while 3 has no partner and
            ' gets 0; the back office side (1, 2, 4) reads the same.
            Assert.Equal(New Integer() {1, 1, 0}, bsp.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(0))).ToArray())
            Dim bo = Consulta("SELECT conbo_concil_num FROM tsr_conciliacion_backoffice WHERE concil_id = @p0 ORDER BY conbo_boleto", IdConcil)
            Assert.Equal(New Integer() {1, 1, 0}, bo.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(0))).ToArray())
            ' Node 2 then lists only the two pairs.
            Clic(frm, "tvConcil", "2")
            Assert.Equal(New Double() {1000000001, 1000000002}, Boletos(frm).ToArray())
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' BSP y BackOffice: the Marcar box and the remark of a pair are saved with Guardar, and the pair then shows
    ' under "ver sólo marcados".
    <Fact>
    Public Sub MarcarYGuardarQuedaEnLaBase()
        Dim frm = PeriodoElegido()
        Try
            ' In the BSP y BackOffice view, column 2 is the Marcar box and column 3 the remark.
            Clic(frm, "tvVis", "2")
            Dim r = Fila(frm, 1000000001)
            Grid(frm).SetData(r, 2, True)
            Grid(frm).SetData(r, 3, "REVISADO")
            M(Of ToolStripButton)(frm, "tsbGuardar").PerformClick()
            Espera(100)
            SinErrores()
            ' The mark is saved on both sides of the pair, while ticket 2, left untouched, keeps
            ' 0.
            Assert.Equal(1, CInt(Valor("SELECT conbsp_marcar FROM tsr_conciliacion_bsp WHERE concil_id = @p0 AND conbsp_boleto = @p1", IdConcil, 1000000001)))
            Assert.Equal("REVISADO", CStr(Valor("SELECT conbsp_observaciones FROM tsr_conciliacion_bsp WHERE concil_id = @p0 AND conbsp_boleto = @p1", IdConcil, 1000000001)))
            Assert.Equal(1, CInt(Valor("SELECT conbo_marcar FROM tsr_conciliacion_backoffice WHERE concil_id = @p0 AND conbo_boleto = @p1", IdConcil, 1000000001)))
            Assert.Equal(0, CInt(Valor("SELECT conbsp_marcar FROM tsr_conciliacion_bsp WHERE concil_id = @p0 AND conbsp_boleto = @p1", IdConcil, 1000000002)))
            ' Node 3 of tvVis is "ver sólo marcados", which shows only ticket 1.
            Clic(frm, "tvVis", "3")
            Assert.Equal(New Double() {1000000001}, Boletos(frm).ToArray())
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Facturar Comisiones: frmFacturasComision lists the airline's BSP commission of the period and
    ' GeneraFacturaComisionBSP turns it into a back-office invoice.
    <Fact>
    Public Sub FacturarComisionesGeneraLaFactura()
        Dim frm = PeriodoElegido()
        Try
            ' A provider type flagged as BSP and a provider whose BSP code is 139, the code on
            ' every seeded line, so the period's commission has an airline to invoice.
            Ejecuta("INSERT INTO tipo_proveedor (tiprov_id, tiprov_nombre, tiprov_bsp) VALUES (@p0, 'AEROLINEAS BSP', 1)", IdProveedor)
            Ejecuta("INSERT INTO proveedor (prov_id, tiprov_id, prov_codigo_bsp, prov_razon_social) VALUES (@p0, @p0, '139', 'AEROLINEA DE PRUEBA')", IdProveedor)
            Dim filas As Integer = -1
            ' Yes is set before the click, so the confirmation raised during generation receives
            ' that answer.
            Respuesta = DialogResult.Yes
            AlAbrirUna(Of frmFacturasComision)(Sub(f)
                                                     ' Rows.Count - 1 leaves out the header row; the test
                                                     ' expects one airline row.
                                                     filas = M(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fgCom").Rows.Count - 1
                                                     M(Of ToolStripButton)(f, "tsbGenerarFacturas").PerformClick()
                                                     f.Close()
                                                 End Sub)
            ' Node 15 of tvConcil is Facturar Comisiones.
            Clic(frm, "tvConcil", "15")
            SinErrores()
            Assert.Equal(1, filas)
            Dim fac = Consulta("SELECT docserv_comision_agencia, docserv_ivacom FROM documento_servicio WHERE prov_id = @p0", IdProveedor)
            Assert.Equal(1, fac.Rows.Count)
            ' 300 and 48 come from the BSP commissions only (50 + 100 + 150, and 16% of that); the
            ' back office commissions of 72 and 35 play no part.
            Assert.Equal(300D, CDec(fac.Rows(0)(0)))
            Assert.Equal(48D, CDec(fac.Rows(0)(1)))
            Assert.Contains(Mensajes, Function(m) m.Contains("generaron correctamente"))
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Ajuste Comisiones: the ticked ticket takes the BSP commission rate in the back office, and the change is
    ' logged in tsr_ajuste_backoffice and shown in frmBitacoraAjustes.
    <Fact>
    Public Sub AjustarComisionQuedaEnLaBitacora()
        Dim frm = PeriodoElegido()
        Try
            ' Node 9 of tvConcil is Ajuste Comisiones, which lists ticket 2, whose rates differ (5
            ' against 4); column 7 is its tick box.
            Clic(frm, "tvConcil", "9")
            Dim r = Fila(frm, 1000000002)
            Assert.True(r > 0)
            Grid(frm).SetData(r, 7, True)
            Dim enBitacora As Integer = -1
            AlAbrirUna(Of frmBitacoraAjustes)(Sub(f)
                                                    ' Rows.Count - 2 counts data rows below the two top
                                                    ' rows, so one logged adjustment gives 1.
                                                    enBitacora = Grid(f).Rows.Count - 2
                                                    f.Close()
                                                End Sub)
            M(Of ToolStripButton)(frm, "tsbAjustar").PerformClick()
            SinErrores()
            Assert.Equal(1, enBitacora)
            Dim aj = Consulta("SELECT ajbo_boleto, ajbo_pct_comision_anterior, ajbo_pct_comision_ajustado FROM tsr_ajuste_backoffice WHERE concil_id = @p0", IdConcil)
            Assert.Equal(1, aj.Rows.Count)
            Assert.Equal(1000000002D, CDec(aj.Rows(0)(0)))
            ' The previous rate is the back office's 4, the adjusted one is BSP's 5, and that 5 is
            ' then stored on the back office line.
            Assert.Equal(4D, CDec(aj.Rows(0)(1)))
            Assert.Equal(5D, CDec(aj.Rows(0)(2)))
            Assert.Equal(5D, CDec(Valor("SELECT conbo_pct_comision FROM tsr_conciliacion_backoffice WHERE concil_id = @p0 AND conbo_boleto = @p1", IdConcil, 1000000002)))
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Otros Ajustes: the back office takes the BSP taxes, and a part already posted (Contabilizar) cannot be
    ' ticked again.
    <Fact>
    Public Sub OtrosAjustesAjustaYBloqueaLoContabilizado()
        Dim frm = PeriodoElegido()
        Try
            ' Sets a back office tax of 999 on ticket 1 so that, after the adjustment, reading 160
            ' shows the BSP value was copied over.
            Ejecuta("UPDATE tsr_conciliacion_backoffice SET conbo_impuestos = 999 WHERE concil_id = @p0 AND conbo_boleto = @p1", IdConcil, 1000000001)
            Respuesta = DialogResult.Yes
            Dim bloqueado As Boolean = False
            AlAbrirUna(Of frmOtrosAjustes)(Sub(f)
                                                 M(Of CheckBox)(f, "chbImpuestos").Checked = True
                                                 M(Of CheckBox)(f, "chbComision").Checked = True
                                                 M(Of ToolStripButton)(f, "tsbAjustar").PerformClick()
                                                 ' The adjustment runs on a background worker; the
                                                 ' loop waits for it to finish, and the extra 300 ms
                                                 ' lets its completion work run before the box is
                                                 ' ticked again.
                                                 Dim bgw = M(Of System.ComponentModel.BackgroundWorker)(f, "bgwAjustes")
                                                 Do While bgw.IsBusy
                                                     Espera(50)
                                                 Loop
                                                 Espera(300)
                                                 ' After commissions are posted, re-ticking
                                                 ' chbComision is expected to be undone by the form,
                                                 ' so bloqueado becomes True only if the box ends up
                                                 ' unchecked.
                                                 M(Of CheckBox)(f, "chbComision").Checked = False
                                                 M(Of CheckBox)(f, "chbComision").Checked = True
                                                 bloqueado = Not M(Of CheckBox)(f, "chbComision").Checked
                                                 f.Close()
                                             End Sub)
            ' Node 14 of tvConcil is Otros Ajustes.
            Clic(frm, "tvConcil", "14")
            SinErrores()
            Assert.Equal(160D, CDec(Valor("SELECT conbo_impuestos FROM tsr_conciliacion_backoffice WHERE concil_id = @p0 AND conbo_boleto = @p1", IdConcil, 1000000001)))
            ' tsrcont_comisiones set to 1 records that the commission part of the period was
            ' posted.
            Assert.Equal(1D, CDec(Valor("SELECT tsrcont_comisiones FROM tsr_contabilizacion WHERE concil_id = @p0", IdConcil)))
            Assert.Contains(Mensajes, Function(m) m.Contains("correctamente"))
            Assert.True(bloqueado)
            Assert.Contains(Mensajes, Function(m) m.Contains("ya fue contabilizada"))
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' The rule the process tree rests on: a ticket whose amounts differ is "sin conciliar", not "conciliado";
    ' the tickets of one side only are "sin conciliar" too.
    <Fact>
    Public Sub BoletoConImportesDistintosQuedaSinConciliar()
        Dim frm = PeriodoElegido()
        Try
            Clic(frm, "tvConcil", "7")
            Assert.Equal(New Double() {1000000001}, Boletos(frm).ToArray())
            Clic(frm, "tvConcil", "8")
            SinErrores()
            Assert.Equal(New Double() {1000000002, 1000000003}, Boletos(frm).ToArray())
            ' Column 2 holds the back office ticket numbers: ticket 4, found only there, appears,
            ' and the reconciled ticket 1 does not.
            Assert.Contains(1000000004, Boletos(frm, 2))
            Assert.DoesNotContain(1000000001, Boletos(frm, 2))
            ' Marked as reconciled by hand, it shows in Conciliados Todos with the differences' highlight.
            Ejecuta("UPDATE tsr_conciliacion_backoffice SET conbo_concil_num = 1, conbo_concil_cant = 1 WHERE conbo_boleto = 1000000002")
            Clic(frm, "tvConcil", "7")
            ' Only the row whose amounts differ gets the CustomStyle2 highlight in column 0.
            Assert.Same(Grid(frm).Styles("CustomStyle2"), Grid(frm).GetCellRange(Fila(frm, 1000000002), 0).Style)
            Assert.NotSame(Grid(frm).Styles("CustomStyle2"), Grid(frm).GetCellRange(Fila(frm, 1000000001), 0).Style)
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' BSP y BackOffice after a Números Boleto view: the BO ticket column holds the ticket numbers, not check boxes.
    <Fact>
    Public Sub TrasNumerosBoletoLaVistaBSPyBOMuestraElBoletoBO()
        Dim frm = PeriodoElegido()
        Try
            Clic(frm, "tvConcil", "1")
            Clic(frm, "tvVis", "2")
            SinErrores()
            ' Both tickets read as numbers from column 1, which Boletos would skip if that column
            ' held check boxes.
            Assert.Contains(1000000001.0, Boletos(frm, 1))
            Assert.Contains(1000000002.0, Boletos(frm, 1))
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Seleccionar Info. closed with the window's X chooses nothing: the view shown stays as it was.
    <Fact>
    Public Sub CerrarSeleccionarInfoSinElegirDejaLaVista()
        Dim frm = PeriodoElegido()
        Try
            Clic(frm, "tvConcil", "8")
            Dim titulo = M(Of ToolStripItem)(frm, "tslConsulta").Text
            ' The dialog is closed directly, so no IATA or period is chosen.
            AlAbrirUna(Of frmConsulta)(Sub(f) f.Close())
            Clic(frm, "tvCap", "2")
            ' Both the title and the rows of the sin conciliar view from before are kept.
            Assert.Equal(titulo, M(Of ToolStripItem)(frm, "tslConsulta").Text)
            Assert.Equal(New Double() {1000000002, 1000000003}, Boletos(frm).ToArray())
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Personalizar vista: a column of the seeded catalog left out in frmVista is no longer shown in that view.
    <Fact>
    Public Sub PersonalizarVistaOcultaLaColumna()
        Dim frm = PeriodoElegido()
        Try
            Clic(frm, "tvConcil", "8")
            Dim fg = Grid(frm)
            ' The column count is taken before customizing, so the test can check that exactly one
            ' column fewer is shown.
            Dim antes = fg.Cols.Count
            AlAbrirUna(Of frmVista)(Sub(f)
                                          Dim g = Grid(f)
                                          ' The row is found by caption in column 0 of frmVista's
                                          ' grid, with + 1 turning Columna's list position into a
                                          ' grid row; setting column 1 to False unticks that
                                          ' column, and Guardar stores the choice.
                                          g.SetData(Columna(g, 0).IndexOf("Dif. Contado") + 1, 1, False)
                                          M(Of ToolStripButton)(f, "tsbGuardar").PerformClick()
                                      End Sub)
            ' The handler that opens frmVista is invoked directly, after the callback above is
            ' registered.
            Llama(frm, "tsmiPersonalizarVista_Click", frm, EventArgs.Empty)
            SinErrores()
            Assert.Equal(11, CInt(Valor("SELECT convis_columna FROM tsr_conciliacion_vista WHERE usr_id = 'ADMIN' AND convis_modulo = 10")))
            ' The grid of the current view loses that one column without a new period being
            ' chosen.
            Assert.Equal(antes - 1, fg.Cols.Count)
            Assert.DoesNotContain("Dif. Contado", Enumerable.Range(0, fg.Cols.Count).Select(Function(c) CStr(fg.Cols(c).Caption)))
        Finally
            Cierra(frm)
        End Try
    End Sub

    ' Excel: the grid of the view is written to the .xls chosen in the save dialog.
    <Fact>
    Public Sub ExportarEscribeElLibro()
        Dim frm = PeriodoElegido()
        ' A fixed file in the temp folder, deleted before the test and in Finally, so a leftover
        ' file cannot pass the check.
        Dim ruta = IO.Path.Combine(IO.Path.GetTempPath(), "concil_prueba.xls")
        If IO.File.Exists(ruta) Then IO.File.Delete(ruta)
        Try
            Clic(frm, "tvVis", "1")
            ' The path is set before the Excel click, so the save dialog that the click opens
            ' receives it as the chosen file.
            GuardarComo(ruta)
            Llama(frm, "tsbExcel_Click", frm, EventArgs.Empty)
            SinErrores()
            Assert.Contains(Mensajes, Function(m) m.Contains("guardó correctamente"))
            ' An .xls workbook is an OLE2 compound file.
            Dim cabecera = IO.File.ReadAllBytes(ruta).Take(4).ToArray()
            Assert.Equal(New Byte() {&HD0, &HCF, &H11, &HE0}, cabecera)
        Finally
            Cierra(frm)
            If IO.File.Exists(ruta) Then IO.File.Delete(ruta)
        End Try
    End Sub
    ' A date range instead of a stored period (frmConsulta, Rango de fechas): the views reach the chosen IATA's
    ' tickets issued in the range, the commission adjustment view too; the forms that work on one period refuse.
    <Fact>
    Public Sub RangoDeFechasAlcanzaLosBoletosDelIata()
        ' Does not use PeriodoElegido, because the IATA and the dates are chosen in frmConsulta
        ' instead of a stored period.
        Sesion()
        Sembrar()
        Dim frm = AbreConciliacion()
        Try
            AlAbrirUna(Of frmConsulta)(Sub(f)
                                             M(Of TreeView)(f, "tvIata").Nodes.Cast(Of TreeNode)().Single(Function(n) CStr(n.Tag) = Iata).Checked = True
                                             M(Of ToolStripButton)(f, "tsbRangoFechas").PerformClick()
                                             ' The range Inicio to Inicio.AddDays(6) covers the
                                             ' issue date Inicio.AddDays(1) of every seeded line.
                                             M(Of DateTimePicker)(f, "dtFecIni").Value = Inicio
                                             M(Of DateTimePicker)(f, "dtFecFin").Value = Inicio.AddDays(6)
                                             M(Of ToolStripButton)(f, "tsbConsultar").PerformClick()
                                         End Sub)
            Clic(frm, "tvCap", "2")
            Assert.Equal(New Double() {1000000001, 1000000002, 1000000003}, Boletos(frm).ToArray())
            Clic(frm, "tvConcil", "9")
            SinErrores()
            ' Ajuste Comisiones works over the range too, listing ticket 2, the one whose rates
            ' differ.
            Assert.Equal(New Double() {1000000002}, Boletos(frm).ToArray())
            Clic(frm, "tvConcil", "15")
            ' Facturar Comisiones needs a single period, so with a date range it refuses with this
            ' message instead of opening its dialog.
            Assert.Contains("Seleccione un solo periodo.", Mensajes)
        Finally
            Cierra(frm)
        End Try
    End Sub
End Class

Imports System.Data.SqlClient
Imports TalviVo.ConstantesGlobales
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.Win
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Navegación"
    ''' <summary>
    ''' Load prepares dtDocumentos, a table with one numeric column "numdocto" that both memo ticket
    ''' grids bind to. It also sets intListadoDe to 1, so the listing starts on refunds; the delete,
    ''' details and letter handlers read that value.
    ''' </summary>
    Private Sub frmReembolsos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyDTFI = Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        dtDocumentos = New DataTable
        dtDocumentos.Columns.Add("numdocto", GetType(Double))
        intListadoDe = 1
        ' Airline and IATA lists of the capture and listing screens.
        LineasAereas(1)
        ' Each capture combo gets its own Copy of the airline table filled into cmbLA. This keeps
        ' a selection in one combo from moving the others. The TypeOf test skips this step when
        ' cmbLA was left without a DataTable.
        If TypeOf cmbLA.DataSource Is DataTable Then
            For Each cmb As ComboBox In New ComboBox() {cmbCMLa, cmbADLa, cmbACLa}
                cmb.ValueMember = "codbsp_codigo"
                cmb.DisplayMember = "descripcion"
                cmb.DataSource = CType(cmbLA.DataSource, DataTable).Copy()
            Next
        End If
        ' DbConn is used as it comes back, already open. When it returns Nothing, the IATA combos
        ' and trees stay empty and no error is shown.
        Dim cnn As SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Try
                ' One reader row feeds four combos and two trees. Every IATA list therefore gets
                ' the same codes in the same ascending order.
                Dim rd As SqlDataReader = New SqlCommand("SELECT iata FROM tsr_iata ORDER BY iata", cnn).ExecuteReader()
                While rd.Read()
                    For Each cmb As ComboBox In New ComboBox() {cmbCMIata, cmbADIata, cmbACIata, cmbLisIata}
                        cmb.Items.Add(rd.Item("iata") & "")
                    Next
                    ' The IATA trees of the reconciliation and the reports start all checked.
                    For Each tv As TreeView In New TreeView() {tvIata, tvIataRep}
                        ' The node Tag holds the IATA text. tsbVerReporte_Click joins the Tags of
                        ' the checked nodes into the report filter.
                        tv.Nodes.Add(rd.Item("iata") & "").Tag = rd.Item("iata") & ""
                        tv.Nodes(tv.Nodes.Count - 1).Checked = True
                    Next
                    ' These flags are set inside the loop, so they become True only if at least
                    ' one IATA was read. They record that every node is checked, which the
                    ' mark-all button later flips.
                    bCheckedIata = True
                    bRepCheckedIata = True
                End While
                rd.Close()
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' The reader is closed inside the Try, but the connection is closed after the Catch,
            ' so it is closed on both the success and the error path.
            cnn.Close()
        End If
    End Sub

    ' Shows one of the module's screens and hides the others.
    Private Sub MuestraPanel(ByVal pnl As Panel)
        ' Each of the five panels is visible only when it is the argument. Passing Nothing hides
        ' all five and shows Panel1. tsbBLRegresar is hidden on every call, so any code that needs
        ' it must show it again after calling this.
        For Each p As Panel In New Panel() {pnlReportes, pnlListado, pnlConcilReemb, pnlBSPLink, pnlManual}
            p.Visible = (p Is pnl)
        Next
        Panel1.Visible = (pnl Is Nothing)
        tsbBLRegresar.Visible = False
    End Sub

    Private Sub tsmiListado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiListado.Click
        MuestraPanel(pnlListado)
    End Sub

    Private Sub tsmiRManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRManual.Click
        ' The refund capture is reset before the panel appears. The ADM and ACM subpanels are
        ' hidden because tsbGuardarCerrar and tsbNuevo choose the capture type by testing pnlMADM
        ' and pnlMACM visibility.
        NuevaCapturaReemb()
        MuestraPanel(pnlManual)
        pnlMADM.Visible = False
        pnlMACM.Visible = False
        pnlMReemb.Visible = True
    End Sub

    Private Sub tsmiConciliacionReembolsos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiConciliacionReembolsos.Click
        ' ConfiguraCR is called with True before the panel shows. bgwCR_RunWorkerCompleted calls
        ' it with False once data is bound.
        ConfiguraCR(True)
        MuestraPanel(pnlConcilReemb)
    End Sub

    Private Sub tsbReportes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReportes.Click
        MuestraPanel(pnlReportes)
    End Sub

    ' Back from a capture taken from BSPLink to the portal page it came from.
    Private Sub tsbBLRegresar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBLRegresar.Click
        MuestraPanel(pnlBSPLink)
    End Sub

    Private Sub tsbMRegresar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMRegresar.Click
        ' Nothing hides every module panel and leaves Panel1 as the starting screen.
        MuestraPanel(Nothing)
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

    Private Sub tsbOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpciones.Click
        ' The same click both shows and hides the options. tsReembolsos is visible exactly while
        ' bMuestraOpciones is False.
        bMuestraOpciones = Not bMuestraOpciones
        tsReembolsos.Visible = Not bMuestraOpciones
    End Sub

    Private Sub tsbLisOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisOpciones.Click
        bMuestraOpcionesLis = Not bMuestraOpcionesLis
        ' Panel1 of the split container is collapsed exactly while the flag is True, so each click
        ' switches between the two states.
        SplitContainer3.Panel1Collapsed = bMuestraOpcionesLis
    End Sub

    Private Sub tsbOpcionesRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpcionesRep.Click
        bMuestraOpcionesRep = Not bMuestraOpcionesRep
        SplitContainer6.Panel1Collapsed = bMuestraOpcionesRep
    End Sub

    ' Progress window for a BSPLink run; wbBSPLink itself stays on the UI thread.
    Private Sub bgwNavegando_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwNavegando.DoWork
        ' ShowDialog does not return until frmNav is closed. DoWork therefore lasts as long as the
        ' progress window stays open.
        Dim frmNav As New frmNavegando
        frmNav.Leyenda = "Consultando BSPLink..."
        frmNav.Nota = "Espere un momento por favor."
        frmNav.ShowDialog()
    End Sub
#End Region

#Region "Captura manual"
    ''' <summary>
    ''' MontoCM strips percent signs, then parses with currency rules in the current culture. With a
    ''' peso or dollar culture, "$1,234.50" gives 1234.5 and "15%" gives 15, not 0.15. Nothing
    ''' becomes "" through &amp; "", and empty or unparsable text returns 0.
    ''' </summary>
    Private Function MontoCM(ByVal strMonto As String) As Double
        Dim dbl As Double
        ' NumberStyles.Currency accepts the currency symbol, group separators and parentheses, so
        ' "($10.00)" reads as -10.
        If Double.TryParse(Replace(strMonto & "", "%", ""), Globalization.NumberStyles.Currency, Globalization.CultureInfo.CurrentCulture, dbl) Then Return dbl
        Return 0
    End Function

    Private Sub NuevaCapturaReemb()
        ' Text fields are emptied; the money fields below get a formatted zero instead, so MontoCM
        ' reads them back as 0.
        For Each txt As TextBox In New TextBox() {txtCMIdCte, txtCMSolicita, txtCMPax, txtCMOtroMotivo, txtCMNumTcUno, txtCMNumTcDos, txtCMBuscarBol}
            txt.Text = ""
        Next
        For Each txt As TextBox In New TextBox() {txtCMContado, txtCMCredUno, txtCMCredDos, txtCMTotCredCont, txtCMTarifa, txtCMTarifaUsada, txtCMTarifaReemb, txtCMMontoCom, txtCMImpuestos, txtCMPenalidad, txtCMTotReemb}
            ' Format(0, "c") writes zero in the current culture's currency format, the same format
            ' MontoCM parses.
            txt.Text = Format(0, "c")
        Next
        txtCMComision.Text = Format(0, "p")
        ' The save handler reads this label back with IsDate and falls back to Today when the text
        ' does not parse.
        lblCMFechaEmi.Text = Format(Today, "dd/MM/yyyy")
        ' Val("0") makes the saved BSPLink folio 0 for a manual capture.
        lblCMFolioBSPLink.Text = "0"
        lblCMPeriodo.Text = ""
        cmbCMTipReemb.Text = "TOTAL"
        cmbCMEstatus.Text = "PENDIENTE"
        ' Clearing the checkboxes fires their CheckedChanged handlers only if they were ticked.
        ' Those handlers disable the amount boxes and zero them.
        chbCMContado.Checked = False
        chbCMTc.Checked = False
        With fgCMBol
            ' The grid is cut down to the header plus one ticket row. Row 1 is nulled, so the save
            ' check fails until a ticket number is entered.
            .Rows.Count = 2
            For intCol As Integer = 1 To .Cols.Count - 1
                .SetData(1, intCol, Nothing)
            Next
        End With
        dblReembId = 0
    End Sub

    Private Sub NuevaCapturaAD()
        For Each txt As TextBox In New TextBox() {txtADIdCte, txtADAgente, txtADRazon, txtADPax, txtADBuscarBol, txtADImpuestos, txtADTotal, txtADIvaCom, txtADComision, txtADTarifa}
            txt.Text = ""
        Next
        ' ADM and ACM share dtDocumentos, so starting either capture empties the ticket list of
        ' both. The grid is then rebound to the empty table.
        dtDocumentos.Rows.Clear()
        ConfiguraADBol(True)
        LimpiaCalc(fgADCalc)
        dblAdmId = 0
    End Sub

    Private Sub NuevaCapturaAC()
        For Each txt As TextBox In New TextBox() {txtACIdCte, txtACAgente, txtACRazon, txtACPax, txtACBuscarBol, txtACImpuestos, txtACTotal, txtACIvaCom, txtACComision, txtACTarifa}
            txt.Text = ""
        Next
        dtDocumentos.Rows.Clear()
        ConfiguraACBol(True)
        LimpiaCalc(fgACCalc)
        dblAcmId = 0
    End Sub

    ' Rows 1 and 2, columns 1 to 5 of the memo calculation grids hold the airline and agency amounts.
    Private Sub LimpiaCalc(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Math.Min keeps the loops inside smaller grids. A calculation grid with a single data row
        ' has only row 1 zeroed, and no error is raised.
        For intRow As Integer = 1 To Math.Min(2, fg.Rows.Count - 1)
            For intCol As Integer = 1 To Math.Min(5, fg.Cols.Count - 1)
                fg.SetData(intRow, intCol, 0)
            Next
        Next
    End Sub

    ' The memo ticket grids are bound to dtDocumentos; column 0 is the ticket number.
    Private Sub ConfiguraADBol(ByVal bLimpiar As Boolean)
        ConfiguraBolMemo(fgADBol, bLimpiar)
    End Sub

    Private Sub ConfiguraACBol(ByVal bLimpiar As Boolean)
        ConfiguraBolMemo(fgACBol, bLimpiar)
    End Sub

    Private Sub ConfiguraBolMemo(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bLimpiar As Boolean)
        ' Setting DataSource to Nothing and then back to dtDocumentos makes the grid rebuild its
        ' columns from the table.
        With fg
            If bLimpiar Then
                .DataSource = Nothing
                .DataSource = dtDocumentos
            End If
            ' An unbound grid with no columns skips the caption. Format "0" shows the Double
            ' ticket number as plain digits, without decimals or exponent.
            If .Cols.Count > 0 Then
                .Cols(0).Caption = "Boleto"
                .Cols(0).Format = "0"
            End If
            .AutoSizeCols()
        End With
    End Sub

    ' Total paid back in cash and cards.
    Private Sub CalculaCredCont()
        ' Unticked methods add nothing even if their boxes still hold text. Example: cash ticked
        ' with 100 and card unticked with 50 gives 100.
        Dim dblTotal As Double = 0
        If chbCMContado.Checked Then dblTotal += MontoCM(txtCMContado.Text)
        If chbCMTc.Checked Then dblTotal += MontoCM(txtCMCredUno.Text) + MontoCM(txtCMCredDos.Text)
        txtCMTotCredCont.Text = Format(dblTotal, "c")
    End Sub

    ' Refund to passenger = refundable fare (fare - fare used) + taxes - penalty, as BSPLink shows it.
    Private Sub CalculaTotReemb()
        ' Example: fare 1000, fare used 300, taxes 150 and penalty 50 give a refundable fare of
        ' 700 and a refund of 800.
        Dim dblTarifaReemb As Double = MontoCM(txtCMTarifa.Text) - MontoCM(txtCMTarifaUsada.Text)
        txtCMTarifaReemb.Text = Format(dblTarifaReemb, "c")
        txtCMTotReemb.Text = Format(dblTarifaReemb + MontoCM(txtCMImpuestos.Text) - MontoCM(txtCMPenalidad.Text), "c")
    End Sub

    Private Sub chbCMContado_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbCMContado.CheckedChanged
        ' The cash box is editable only while ticked. Unticking zeroes it, so the saved cash
        ' amount is 0 and the total drops it.
        txtCMContado.Enabled = chbCMContado.Checked
        If Not chbCMContado.Checked Then txtCMContado.Text = Format(0, "c")
        CalculaCredCont()
    End Sub

    Private Sub chbCMTc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbCMTc.CheckedChanged
        ' The card types, numbers and amounts for both cards follow the checkbox together.
        For Each c As Control In New Control() {cmbCMTipoTcUno, txtCMNumTcUno, txtCMCredUno, cmbCMTipoTcDos, txtCMNumTcDos, txtCMCredDos}
            c.Enabled = chbCMTc.Checked
        Next
        If Not chbCMTc.Checked Then
            txtCMCredUno.Text = Format(0, "c")
            txtCMCredDos.Text = Format(0, "c")
        End If
        CalculaCredCont()
    End Sub

    ' A total refund has no fare used.
    Private Sub cmbCMTipReemb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCMTipReemb.SelectedIndexChanged
        ' Only "PARCIAL" enables the fare-used box, and only "TOTAL" zeroes it. Any other text
        ' disables the box but keeps its amount.
        txtCMTarifaUsada.Enabled = (cmbCMTipReemb.Text = "PARCIAL")
        If cmbCMTipReemb.Text = "TOTAL" Then txtCMTarifaUsada.Text = Format(0, "c")
        CalculaTotReemb()
    End Sub

    ' Ticket row: column 1 ticket number, 2 to 5 coupons, 6 travel date.
    Private Sub fgCMBol_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCMBol.BeforeEdit
        ' The header row, the fixed column 0 and any column past 6 cannot be edited.
        If e.Row < 1 Or e.Col < 1 Or e.Col > 6 Then e.Cancel = True
    End Sub

    Private Sub fgCMBol_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCMBol.AfterEdit
        ' Only a numeric ticket typed into column 1 starts a lookup. Its value is copied into the
        ' search box so both show the same number.
        If e.Col = 1 And IsNumeric(fgCMBol.GetData(e.Row, 1)) Then
            txtCMBuscarBol.Text = CStr(fgCMBol.GetData(e.Row, 1))
            BuscaClienteBoleto(CDbl(fgCMBol.GetData(e.Row, 1)))
        End If
    End Sub

    Private Sub btnCMBuscarBol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCMBuscarBol.Click
        ' Non-numeric search text is ignored without a message. A number is written into row 1,
        ' column 1, the cell the save handler reads.
        If Not IsNumeric(txtCMBuscarBol.Text) Then Exit Sub
        fgCMBol.SetData(1, 1, CDbl(txtCMBuscarBol.Text))
        BuscaClienteBoleto(CDbl(txtCMBuscarBol.Text))
    End Sub

    ' Client and requester of a ticket from the back office, as the BSPLink capture reads them.
    Private Sub BuscaClienteBoleto(ByVal dblBoleto As Double)
        ' This lookup uses the DbSoldaRix connection, not DbConn. When none is returned, the
        ' client fields stay as they are.
        Dim Conexion As SqlConnection = DbSoldaRix()
        If Conexion Is Nothing Then Exit Sub
        ' One command serves both queries. @boleto stays bound and only CommandText changes.
        ' Documents are joined to service lines by type, folio and branch, keeping only
        ' doc_estatus = 1.
        Dim da As New SqlCommand("SELECT DISTINCT a.cte_clave_reservacion FROM documento a, documento_servicio b WHERE b.tipdoc_id = a.tipdoc_id AND b.doc_folio = a.doc_folio AND b.suc_id = a.suc_id AND a.doc_estatus = 1 AND b.fv_numero = @boleto", Conexion)
        da.Parameters.AddWithValue("@boleto", dblBoleto)
        Try
            ' When no document matches, ExecuteScalar gives Nothing and & "" empties the box. With
            ' several distinct values, ExecuteScalar keeps the first row.
            txtCMIdCte.Text = CStr(da.ExecuteScalar) & ""
            da.CommandText = "SELECT DISTINCT c.con_nombre FROM documento a, documento_servicio b, contacto c WHERE b.tipdoc_id = a.tipdoc_id AND b.doc_folio = a.doc_folio AND b.suc_id = a.suc_id AND a.con_id_titular = c.con_id AND a.doc_estatus = 1 AND b.fv_numero = @boleto"
            txtCMSolicita.Text = CStr(da.ExecuteScalar) & ""
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Conexion.Close()
    End Sub

    ' Status codes as the BSPLink capture stores them: 1 pending, 2 applied, 3 modified,
    ' 4 rejected, 5 under investigation.
    Private Function EstatusCM(ByVal strEstatus As String) As Integer
        ' Any text not listed, including "PENDIENTE" and an empty string, maps to 1. Two spellings
        ' map to 5.
        Select Case strEstatus
            Case "APLICADO" : Return 2
            Case "MODIFICADO" : Return 3
            Case "RECHAZADO" : Return 4
            Case "BAJO INVESTIGACION", "BAJO REVISIÓN" : Return 5
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Saves the capture on screen (refund, ADM or ACM) into the bsp tables with the columns the
    ''' BSPLink capture writes, then closes the capture screen.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        ' Panel visibility decides the type: ADM (2) wins over ACM (3), and refund (1) is the
        ' default. Choose uses this 1-based index to pick the controls for that type. Example:
        ' with pnlMADM visible, it picks fgADBol, column 0 and cmbADIata.
        Dim intTipo As Integer = IIf(pnlMADM.Visible, 2, IIf(pnlMACM.Visible, 3, 1))
        Dim fgBol As C1.Win.C1FlexGrid.C1FlexGrid = Choose(intTipo, fgCMBol, fgADBol, fgACBol)
        ' The refund grid keeps the ticket in column 1 because column 0 is fixed. The memo grids
        ' bound to dtDocumentos keep it in column 0.
        Dim intColBol As Integer = IIf(intTipo = 1, 1, 0)
        Dim strIata As String = Trim(Choose(intTipo, cmbCMIata.Text, cmbADIata.Text, cmbACIata.Text))
        Dim cmbLaCap As ComboBox = Choose(intTipo, cmbCMLa, cmbADLa, cmbACLa)
        Dim strPax As String = Trim(Choose(intTipo, txtCMPax.Text, txtADPax.Text, txtACPax.Text))
        ' Or and OrElse share a precedence level and run left to right. GetData on row 1 is
        ' therefore reached only when every earlier test is False, including the row count. For
        ' memos only row 1 is checked, but the tickets saved come from dtDocumentos.
        If Len(strIata) = 0 Or cmbLaCap.SelectedValue Is Nothing Or Len(strPax) = 0 Or fgBol.Rows.Count < 2 OrElse Not IsNumeric(fgBol.GetData(1, intColBol)) Then
            MessageBox.Show("Capture IATA, línea aérea, pasajero y boleto.", "DATOS INCOMPLETOS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' p is the column prefix, such as "adm" in "adm_id". The ticket rows go to strTabla &
        ' "_boleto".
        Dim p As String = Choose(intTipo, "reemb", "adm", "acm")
        Dim strTabla As String = "bsp.dbo.tsr_" & Choose(intTipo, "reembolso", "adm", "acm")
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        ' The header and its ticket rows are written in one transaction, so they are committed or
        ' rolled back together.
        Dim trn As SqlTransaction = cnn.BeginTransaction()
        ' The new id is the table's highest id plus one, so an empty table starts at 1. It is read
        ' inside the same transaction.
        Dim cmd As New SqlCommand("SELECT ISNULL(MAX(" & p & "_id), 0) + 1 FROM " & strTabla, cnn, trn)
        Try
            Dim dblId As Double = cmd.ExecuteScalar()
            ' These parameters sit on the command whose SELECT has already run. The INSERT that
            ' follows in either branch uses them.
            cmd.Parameters.AddWithValue("@id", dblId)
            cmd.Parameters.AddWithValue("@iata", strIata)
            cmd.Parameters.AddWithValue("@codigo", CStr(cmbLaCap.SelectedValue))
            cmd.Parameters.AddWithValue("@pasajero", strPax)
            If intTipo = 1 Then
                Dim dblTarifa As Double = MontoCM(txtCMTarifa.Text), dblUsada As Double = MontoCM(txtCMTarifaUsada.Text), dblComision As Double = MontoCM(txtCMMontoCom.Text)
                ' IIf evaluates both arms, but the label text is converted to a Date only in the
                ' IsDate case that uses it.
                Dim dtFecha As Date = IIf(IsDate(lblCMFechaEmi.Text), lblCMFechaEmi.Text, Today)
                cmd.CommandText = "INSERT INTO " & strTabla & "(reemb_id, iata, reemb_fecha_emision, reemb_folio_bsplink, reemb_domint, reemb_codigo, reemb_id_cliente, reemb_pasajero, reemb_descripcion_razon, reemb_solicita, reemb_periodo, reemb_pago_cash, reemb_monto_cash, reemb_pago_tc, reemb_tipo_tc_uno, reemb_numero_tc_uno, reemb_monto_tc_uno, reemb_tipo_tc_dos, reemb_numero_tc_dos, reemb_monto_tc_dos, reemb_tipo, reemb_tarifa, reemb_tarifa_usada, reemb_pct_comision, reemb_comision, reemb_impuestos, reemb_penalidad, reemb_impuesto_penalidad, reemb_estatus, reemb_iva_comision) " & _
                    "VALUES(@id, @iata, @fecha, @folio, @domint, @codigo, @cliente, @pasajero, @razon, @solicita, @periodo, @pago_cash, @monto_cash, @pago_tc, @tipo_tc_uno, @numero_tc_uno, @monto_tc_uno, @tipo_tc_dos, @numero_tc_dos, @monto_tc_dos, @tipo, @tarifa, @tarifa_usada, @pct_comision, @comision, @impuestos, @penalidad, 0, @estatus, 0)"
                ' Dates are stored as eight-digit year-month-day text, so text comparison orders
                ' them like dates, as the report BETWEEN filters need.
                cmd.Parameters.AddWithValue("@fecha", Format(dtFecha, "yyyyMMdd"))
                cmd.Parameters.AddWithValue("@folio", Val(lblCMFolioBSPLink.Text))
                cmd.Parameters.AddWithValue("@domint", cmbCMDomInt.Text)
                cmd.Parameters.AddWithValue("@cliente", Trim(txtCMIdCte.Text))
                ' Apostrophes are removed from the reason text before it is stored.
                cmd.Parameters.AddWithValue("@razon", Replace(Trim(txtCMOtroMotivo.Text), "'", ""))
                cmd.Parameters.AddWithValue("@solicita", Trim(txtCMSolicita.Text))
                cmd.Parameters.AddWithValue("@periodo", Trim(lblCMPeriodo.Text))
                cmd.Parameters.AddWithValue("@pago_cash", IIf(chbCMContado.Checked, 1, 0))
                cmd.Parameters.AddWithValue("@monto_cash", MontoCM(txtCMContado.Text))
                cmd.Parameters.AddWithValue("@pago_tc", IIf(chbCMTc.Checked, 1, 0))
                cmd.Parameters.AddWithValue("@tipo_tc_uno", cmbCMTipoTcUno.Text)
                cmd.Parameters.AddWithValue("@numero_tc_uno", Trim(txtCMNumTcUno.Text))
                cmd.Parameters.AddWithValue("@monto_tc_uno", MontoCM(txtCMCredUno.Text))
                cmd.Parameters.AddWithValue("@tipo_tc_dos", cmbCMTipoTcDos.Text)
                cmd.Parameters.AddWithValue("@numero_tc_dos", Trim(txtCMNumTcDos.Text))
                cmd.Parameters.AddWithValue("@monto_tc_dos", MontoCM(txtCMCredDos.Text))
                ' "PARCIAL" is stored as "P"; any other type text is stored as "T".
                cmd.Parameters.AddWithValue("@tipo", IIf(cmbCMTipReemb.Text = "PARCIAL", "P", "T"))
                cmd.Parameters.AddWithValue("@tarifa", dblTarifa)
                cmd.Parameters.AddWithValue("@tarifa_usada", dblUsada)
                ' The commission percentage is taken over the refundable fare. Example: fare 1000,
                ' used 200 and commission 80 give 80 / 800 × 100 = 10. IIf runs the division even
                ' at zero, but a Double division yields Infinity or NaN rather than an error, and
                ' 0 is stored.
                cmd.Parameters.AddWithValue("@pct_comision", IIf(dblTarifa - dblUsada <> 0, dblComision / (dblTarifa - dblUsada) * 100, 0))
                cmd.Parameters.AddWithValue("@comision", dblComision)
                cmd.Parameters.AddWithValue("@impuestos", MontoCM(txtCMImpuestos.Text))
                cmd.Parameters.AddWithValue("@penalidad", MontoCM(txtCMPenalidad.Text))
                cmd.Parameters.AddWithValue("@estatus", EstatusCM(cmbCMEstatus.Text))
                cmd.ExecuteNonQuery()
                ' The header parameters are cleared so they cannot clash with the ticket insert.
                ' @id and @iata are then added again with the same values.
                cmd.Parameters.Clear()
                ' A manual refund saves exactly one ticket, row 1 of fgCMBol. It is stored as type
                ' 'B' with an empty document type and folio 0.
                cmd.CommandText = "INSERT INTO " & strTabla & "_boleto(reemb_id, iata, reembol_boleto, reembol_tipo_boleto, reembol_cuno, reembol_cdos, reembol_ctres, reembol_ccuatro, reembol_fecha_emision, reembol_tipdoc_id, reembol_doc_folio) VALUES(@id, @iata, @boleto, 'B', @c1, @c2, @c3, @c4, @fecha, '', 0)"
                cmd.Parameters.AddWithValue("@id", dblId)
                cmd.Parameters.AddWithValue("@iata", strIata)
                cmd.Parameters.AddWithValue("@boleto", CDbl(fgCMBol.GetData(1, 1)))
                For intCup As Integer = 1 To 4
                    ' Grid columns 2 to 5 become @c1 to @c4. Nothing or DBNull gives 0 and a
                    ' ticked cell gives 1. Example: ticking column 3 sets @c2 to 1.
                    cmd.Parameters.AddWithValue("@c" & intCup, IIf(CBool(IIf(IsDBNull(fgCMBol.GetData(1, intCup + 1)) Or fgCMBol.GetData(1, intCup + 1) Is Nothing, False, fgCMBol.GetData(1, intCup + 1))), 1, 0))
                Next
                ' The travel date in column 6 is used when it is a valid date; otherwise the issue
                ' date is stored.
                cmd.Parameters.AddWithValue("@fecha", Format(IIf(IsDate(fgCMBol.GetData(1, 6)), fgCMBol.GetData(1, 6), dtFecha), "yyyyMMdd"))
                cmd.ExecuteNonQuery()
            Else
                ' Row 1 of the calculation grid holds the airline amounts, row 2 the agency ones;
                ' columns 1 to 4 are fare, taxes, commission and VAT on commission.
                Dim fgCalc As C1.Win.C1FlexGrid.C1FlexGrid = IIf(intTipo = 2, fgADCalc, fgACCalc)
                ' The status label and domestic/international combo are picked by type, like the
                ' other per-type controls.
                Dim lblEst As Label = IIf(intTipo = 2, lblADEstatus, lblACEstatus)
                Dim cmbDI As ComboBox = IIf(intTipo = 2, cmbADDomInt, cmbACDomInt)
                ' The column list is built from the prefix. Only the party column differs:
                ' adm_debita or acm_acredita. The folio is fixed at 0 and the period at ''.
                cmd.CommandText = "INSERT INTO " & strTabla & "(" & p & "_id, iata, " & p & "_fecha_emision, " & p & "_folio_bsplink, " & p & "_domint, " & p & "_codigo, " & p & "_id_cliente, " & p & "_pasajero, " & p & "_descripcion_razon, " & IIf(intTipo = 2, "adm_debita", "acm_acredita") & ", " & p & "_periodo, " & _
                    p & "_tarifa_la, " & p & "_tarifa_ag, " & p & "_impuestos_la, " & p & "_impuestos_ag, " & p & "_comision_la, " & p & "_comision_ag, " & p & "_iva_comision_la, " & p & "_iva_comision_ag, " & p & "_estatus) " & _
                    "VALUES(@id, @iata, @fecha, 0, @domint, @codigo, @cliente, @pasajero, @razon, @agente, '', @t1, @t2, @i1, @i2, @c1, @c2, @v1, @v2, @estatus)"
                ' Memos are dated today, while refunds take the issue date from the label.
                cmd.Parameters.AddWithValue("@fecha", Format(Today, "yyyyMMdd"))
                cmd.Parameters.AddWithValue("@domint", cmbDI.Text)
                cmd.Parameters.AddWithValue("@cliente", Trim(IIf(intTipo = 2, txtADIdCte.Text, txtACIdCte.Text)))
                cmd.Parameters.AddWithValue("@razon", Replace(Trim(IIf(intTipo = 2, txtADRazon.Text, txtACRazon.Text)), "'", ""))
                cmd.Parameters.AddWithValue("@agente", Trim(IIf(intTipo = 2, txtADAgente.Text, txtACAgente.Text)))
                Dim strNom() As String = {"t", "i", "c", "v"}
                For intCol As Integer = 1 To 4
                    For intRow As Integer = 1 To 2
                        ' Parameter names come from the letter for the column and the number of
                        ' the row. Example: column 2, row 1 gives @i1, the airline taxes. An empty
                        ' cell gives "" and MontoCM turns it into 0.
                        cmd.Parameters.AddWithValue("@" & strNom(intCol - 1) & intRow, MontoCM(CStr(fgCalc.GetData(intRow, intCol)) & ""))
                    Next
                Next
                cmd.Parameters.AddWithValue("@estatus", EstatusCM(lblEst.Text))
                cmd.ExecuteNonQuery()
                ' One ticket row is inserted per dtDocumentos row. An empty table saves only the
                ' header.
                For Each dr As DataRow In dtDocumentos.Rows
                    cmd.Parameters.Clear()
                    cmd.CommandText = "INSERT INTO " & strTabla & "_boleto(" & p & "_id, iata, " & p & "_boleto) VALUES(@id, @iata, @boleto)"
                    cmd.Parameters.AddWithValue("@id", dblId)
                    cmd.Parameters.AddWithValue("@iata", strIata)
                    cmd.Parameters.AddWithValue("@boleto", dr("numdocto"))
                    cmd.ExecuteNonQuery()
                Next
            End If
            ' The commit comes only after the header and every ticket insert have succeeded.
            trn.Commit()
        Catch ex As Exception
            ' On any error the whole capture is rolled back and the handler exits. The success
            ' message and the panel switch are skipped, and the entered data stays on screen.
            trn.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        cnn.Close()
        MessageBox.Show("La captura se guardó correctamente!", "CAPTURA GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' The capture fields are not cleared here; tsmiRManual_Click resets them the next time
        ' capture opens.
        MuestraPanel(Nothing)
    End Sub

    ' The reconciliation worker is done: the grid is bound and formatted, the indicator hidden.
    Private Sub bgwCR_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCR.RunWorkerCompleted
        ' The indicator and cursor are reset on every outcome. A result that is not a DataTable
        ' and has no error leaves the grid unchanged, with no message.
        pbCRCargando.Visible = False
        Me.Cursor = Cursors.Default
        If e.Error Is Nothing AndAlso TypeOf e.Result Is DataTable Then
            fgCR.DataSource = e.Result
            ConfiguraCR(False)
        ElseIf Not e.Error Is Nothing Then
            MessageBox.Show("Ocurrió el siguiente error: '" & e.Error.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
        ' The same visibility test as in tsbGuardarCerrar picks which capture is reset.
        If pnlMADM.Visible Then
            NuevaCapturaAD()
        ElseIf pnlMACM.Visible Then
            NuevaCapturaAC()
        Else
            NuevaCapturaReemb()
        End If
    End Sub
#End Region

#Region "Listado"
    Private Sub rbLisReemb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLisReemb.CheckedChanged
        ' Each radio handler runs on both check and uncheck, but only the newly checked one
        ' changes intListadoDe. The letter button stays enabled only for refunds.
        If rbLisReemb.Checked Then intListadoDe = 1
        tsbLisGenerarCarta.Enabled = (intListadoDe = 1)
    End Sub

    Private Sub rbLisADM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLisADM.CheckedChanged
        If rbLisADM.Checked Then intListadoDe = 2
        tsbLisGenerarCarta.Enabled = (intListadoDe = 1)
    End Sub

    Private Sub rbLisACM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLisACM.CheckedChanged
        If rbLisACM.Checked Then intListadoDe = 3
        tsbLisGenerarCarta.Enabled = (intListadoDe = 1)
    End Sub

    Private Sub tsbLisFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisFiltrar.Click
        ListadoReembolsos()
    End Sub

    ' The listing of the legacy bsp database, with a selection column at the end.
    Private Sub ListadoReembolsos()
        Me.Cursor = Cursors.WaitCursor
        Dim strLaLis As String = ""
        If Not cmbLisLA.SelectedValue Is Nothing Then strLaLis = CStr(cmbLisLA.SelectedValue)
        ' "TODAS" and "ALL" are the all-airlines entries, one per language. They become an empty
        ' filter string.
        If strLaLis = "TODAS" Or strLaLis = "ALL" Then strLaLis = ""
        ' The IATA filter is passed only when the combo text is numeric; otherwise the empty
        ' string is sent.
        Dim dt As DataTable = frmListado.ConsultaListado(intListadoDe, "bsp.dbo.", dtLisFecIni.Value.Date, dtLisFecFin.Value.Date, chbLisDom.Checked, chbLisInt.Checked, IIf(IsNumeric(cmbLisIata.Text), cmbLisIata.Text, ""), strLaLis, cmbLisFiltrar.SelectedIndex)
        ' The added "sel" column is last, so ColSel returns it and ColSel() - 1 is read as the
        ' record id. DefaultValue covers only rows added later, so the loop sets the rows already
        ' loaded.
        dt.Columns.Add("sel", GetType(Boolean)).DefaultValue = False
        For Each dr As DataRow In dt.Rows
            dr("sel") = False
        Next
        fgLis.DataSource = dt
        fgLis.AllowEditing = True
        fgLis.AutoSizeCols()
        ' The flag is reset with each new listing, so the first select-all click ticks every row.
        bLisSelTodos = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Function ColSel() As Integer
        ' The grid's column count includes the fixed column, so Count - 1 is the last data column,
        ' "sel".
        Return fgLis.Cols.Count - 1
    End Function

    ' Only the selection column is edited.
    Private Sub fgLis_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLis.BeforeEdit
        If e.Col <> ColSel() Then e.Cancel = True
    End Sub

    Private Sub tsbLisSelTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisSelTodos.Click
        bLisSelTodos = Not bLisSelTodos
        ' The loop starts at Rows.Fixed to skip the header rows.
        For i As Integer = fgLis.Rows.Fixed To fgLis.Rows.Count - 1
            fgLis.SetData(i, ColSel(), bLisSelTodos)
        Next
    End Sub

    ' Ids of the rows ticked in the listing, comma separated.
    Private Function IdsSeleccionados() As String
        Dim strIds As String = ""
        ' A listing with only header rows returns "".
        If fgLis.Rows.Count <= fgLis.Rows.Fixed Then Return ""
        For i As Integer = fgLis.Rows.Fixed To fgLis.Rows.Count - 1
            ' A Nothing or DBNull cell counts as unticked.
            If CBool(IIf(IsDBNull(fgLis.GetData(i, ColSel())) Or fgLis.GetData(i, ColSel()) Is Nothing, False, fgLis.GetData(i, ColSel()))) Then
                ' Example: ticking the rows with ids 12 and 15 gives "12,15".
                strIds &= IIf(Len(strIds) > 0, ",", "") & CStr(CLng(fgLis.GetData(i, ColSel() - 1)))
            End If
        Next
        Return strIds
    End Function

    Private Sub tsbLisEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisEliminar.Click
        Dim strIds As String = IdsSeleccionados()
        If Len(strIds) = 0 Then Exit Sub
        If MessageBox.Show("¿Desea eliminar los registros seleccionados?", "ELIMINAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        ' Choose picks the prefix and table from intListadoDe, so deletes go to the type shown in
        ' the listing.
        Dim p As String = Choose(intListadoDe, "reemb", "adm", "acm")
        Dim strTabla As String = "bsp.dbo.tsr_" & Choose(intListadoDe, "reembolso", "adm", "acm")
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("", cnn)
        Try
            ' Each id has its ticket rows deleted first, then its header. No transaction is used:
            ' an error stops the loop at that id, ids already done stay deleted, and the listing
            ' reloads anyway.
            For Each strId As String In strIds.Split(","c)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@id", CDbl(strId))
                cmd.CommandText = "DELETE FROM " & strTabla & "_boleto WHERE " & p & "_id = @id"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DELETE FROM " & strTabla & " WHERE " & p & "_id = @id"
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cnn.Close()
        ListadoReembolsos()
    End Sub

    ' The record of the current row of the listing.
    Private Sub tsbLisDetalles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisDetalles.Click
        ' fgLis.Row is below Rows.Fixed when no data row is current; in that case nothing opens.
        If fgLis.Row < fgLis.Rows.Fixed Or fgLis.Row >= fgLis.Rows.Count Then Exit Sub
        ' Val of the id text, with & "" for Nothing, gives 0 for an empty cell.
        DetalleRegistro(intListadoDe, Val(fgLis.GetData(fgLis.Row, ColSel() - 1) & ""))
    End Sub

    ' Shows a refund (1), ADM (2) or ACM (3) of the bsp tables in the capture form, read only.
    Private Sub DetalleRegistro(ByVal intTipo As Integer, ByVal dblId As Double)
        Dim frmDet As New frmManual
        ' frmManual opens modeless under the same MDI parent and is told which type, id and
        ' database to load.
        frmDet.Origen = 3
        frmDet.Tipo = intTipo
        frmDet.Id = dblId
        frmDet.BD = "bsp.dbo."
        frmDet.MdiParent = Me.MdiParent
        frmDet.Show()
    End Sub

    ' The letter report takes the selected refunds as "AND a.reemb_id IN (...)".
    Private Sub tsbLisGenerarCarta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisGenerarCarta.Click
        Dim strIds As String = IdsSeleccionados()
        ' The letter is only for refunds with at least one ticked row.
        If intListadoDe <> 1 Or Len(strIds) = 0 Then Exit Sub
        Dim frmCarta As New frmCartaReembolso
        ' IdsSeleccionados builds the list from CLng values, so it holds only digits and commas,
        ' for example "AND a.reemb_id IN (12,15)".
        frmCarta.Query = "AND a.reemb_id IN (" & strIds & ")"
        frmCarta.MdiParent = Me.MdiParent
        frmCarta.Show()
    End Sub

    Private Sub tsbLisExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisExcel.Click
        GuardaExcel(fgLis)
    End Sub

    Private Sub tsbCRExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCRExcel.Click
        GuardaExcel(fgCR)
    End Sub

    Private Sub GuardaExcel(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1
        sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        sfdExcel.AddExtension = True
        ' FileName is reset so that a cancelled dialog leaves it empty and nothing is saved.
        sfdExcel.FileName = ""
        sfdExcel.ShowDialog()
        If Len(sfdExcel.FileName) > 0 Then
            ' IncludeFixedCells exports the header row too. The sheet is named "ANT TSR".
            fg.SaveExcel(sfdExcel.FileName, "ANT TSR", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

#Region "Reportes"
    Private Sub LineasAereasRep(ByVal intConsulta As Integer)
        ' The airlines are requeried with the chosen intConsulta and copied into the report combo.
        ' The all-airlines entry matching intIdioma is then selected: "ALL" for 2, "TODAS"
        ' otherwise.
        LineasAereas(intConsulta)
        If TypeOf cmbLA.DataSource Is DataTable Then
            cmbLaRep.ValueMember = "codbsp_codigo"
            cmbLaRep.DisplayMember = "descripcion"
            cmbLaRep.DataSource = CType(cmbLA.DataSource, DataTable).Copy()
            cmbLaRep.SelectedValue = If(intIdioma = 2, "ALL", "TODAS")
        End If
    End Sub

    Private Sub rbLaNombreRep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaNombreRep.CheckedChanged
        If rbLaNombreRep.Checked Then LineasAereasRep(1)
    End Sub

    Private Sub rbLaClaveRep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaClaveRep.CheckedChanged
        If rbLaClaveRep.Checked Then LineasAereasRep(2)
    End Sub

    Private Sub rbLaCodigoRep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaCodigoRep.CheckedChanged
        If rbLaCodigoRep.Checked Then LineasAereasRep(3)
    End Sub

    Private Sub tsbRepMarcarIatas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRepMarcarIatas.Click
        ' Every node is set to the opposite of the flag, then the flag flips. The flag tracks the
        ' last bulk action, not single ticks.
        For Each tn As TreeNode In tvIataRep.Nodes
            tn.Checked = Not bRepCheckedIata
        Next
        bRepCheckedIata = Not bRepCheckedIata
    End Sub

    ''' <summary>
    ''' Ver Reporte: the node's Tag gives the records (under 100 refunds, under 200 ADMs, else ACMs)
    ''' and the report: x10 the general report (Crystal, Reportes\rptReembolsos.rpt), x20, x30 and x40
    ''' the amounts and number of records grouped by airline, IATA and client or party charged (chart).
    ''' </summary>
    Private Sub tsbVerReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbVerReporte.Click
        ' Nodes without a Tag, such as group headings, cannot be run.
        If tvRep.SelectedNode Is Nothing OrElse tvRep.SelectedNode.Tag Is Nothing Then
            AvisoRep("Seleccione un reporte.", "Select a report.", "Selecione um relatório.")
            Exit Sub
        End If
        Dim strIatas As String = ""
        For Each tn As TreeNode In tvIataRep.Nodes
            ' Each checked IATA adds a leading comma, and the call adds a trailing one. Checking
            ' 1234 and 5678 gives ",1234,5678,". The LIKE '%,' + iata + ',%' test then matches
            ' whole codes only, so "123" does not match.
            If tn.Checked Then strIatas &= "," & CStr(tn.Tag)
        Next
        If Len(strIatas) = 0 Then
            AvisoRep("Marque al menos una IATA.", "Check at least one IATA.", "Marque pelo menos uma IATA.")
            Exit Sub
        End If
        ' Example: Tag 120 gives intTipo = 120 \ 100 + 1 = 2 (ADM). 120 Mod 100 is 20, not 10, so
        ' the grouped report runs with intGrupo = 20 \ 10 = 2, by airline. Tag 10 gives the
        ' general refund report.
        Dim intTag As Integer = CInt(tvRep.SelectedNode.Tag)
        Dim intTipo As Integer = intTag \ 100 + 1
        Dim strLaRep As String = ""
        If Not cmbLaRep.SelectedValue Is Nothing Then strLaRep = CStr(cmbLaRep.SelectedValue)
        If strLaRep = "TODAS" Or strLaRep = "ALL" Then strLaRep = ""
        ' With SelectedIndex + 2, no selection (-1) gives "%". Item 0 gives "DOM%", item 1 gives
        ' "INT%" and item 2 gives "%".
        Dim strDomInt As String = Choose(cmbRepDomInt.SelectedIndex + 2, "%", "DOM%", "INT%", "%")
        Me.Cursor = Cursors.WaitCursor
        Try
            If intTag Mod 100 = 10 Then
                ReporteGeneral(intTipo, strDomInt, strLaRep, strIatas & ",")
            Else
                ' The chart title joins the parent node's text with the chosen node's text.
                ReporteAgrupado(intTipo, (intTag Mod 100) \ 10, tvRep.SelectedNode.Parent.Text & " - " & tvRep.SelectedNode.Text, strDomInt, strLaRep, strIatas & ",")
            End If
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AvisoRep(ByVal strEspanol As String, ByVal strIngles As String, ByVal strPortugues As String)
        ' Languages 1 to 3 pick Spanish, English or Portuguese. Any other value falls back to
        ' Spanish.
        MessageBox.Show(Choose(IIf(intIdioma >= 1 And intIdioma <= 3, intIdioma, 1), strEspanol, strIngles, strPortugues), "ANT TSR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ' The general report of the records in the Crystal viewer.
    Private Sub ReporteGeneral(ByVal intTipo As Integer, ByVal strDomInt As String, ByVal strLaRep As String, ByVal strIatas As String)
        ' The logon targets database "ant" on server strODBC with the user and password from
        ' settings. It is applied to every table of the report.
        Dim crConInfo As New ConnectionInfo()
        crConInfo.DatabaseName = "ant"
        crConInfo.UserID = My.Settings.UsuarioBD
        crConInfo.Password = My.Settings.PasswordBD
        crConInfo.ServerName = strODBC
        Dim crRep As New ReportDocument()
        crRep.Load(Application.StartupPath & "\Reportes\rptReembolsos.rpt")
        ' The names must match the report's parameter fields, and the values follow in the same
        ' order. Dates are sent as eight-digit text.
        Dim strNombres() As String = {"tipo", "fecini", "fecfin", "domint", "la", "iatas"}
        Dim objValores() As Object = {intTipo, Format(dtRepFecIni.Value, "yyyyMMdd"), Format(dtRepFecFin.Value, "yyyyMMdd"), strDomInt, strLaRep, strIatas}
        For i As Integer = 0 To strNombres.Length - 1
            Dim pVals As New ParameterValues
            pVals.AddValue(objValores(i))
            crRep.DataDefinition.ParameterFields(strNombres(i)).ApplyCurrentValues(pVals)
        Next
        For Each crTabla As CrystalDecisions.CrystalReports.Engine.Table In crRep.Database.Tables
            Dim crLogon As TableLogOnInfo = crTabla.LogOnInfo
            crLogon.ConnectionInfo = crConInfo
            crTabla.ApplyLogOnInfo(crLogon)
        Next
        ' The chart and grid toolbars and the grid are hidden so that only the Crystal viewer
        ' shows on pnlVReportes.
        tsRepChart.Visible = False
        tsGrid.Visible = False
        fgRep.Visible = False
        crvRep.Visible = True
        crvRep.ReportSource = crRep
        pnlVReportes.BringToFront()
    End Sub

    ' Amount (first series) and number of records (second series) per airline (2), IATA (3) or client/party (4).
    Private Sub ReporteAgrupado(ByVal intTipo As Integer, ByVal intGrupo As Integer, ByVal strTitulo As String, ByVal strDomInt As String, ByVal strLaRep As String, ByVal strIatas As String)
        Dim p As String = Choose(intTipo, "reemb", "adm", "acm")
        ' intGrupo 2 groups by airline code, 3 by IATA and 4 by client (refunds), party charged
        ' (ADM) or party credited (ACM).
        Dim strGrupo As String = Choose(intGrupo - 1, "a." & p & "_codigo", "a.iata", Choose(intTipo, "a.reemb_id_cliente", "a.adm_debita", "a.acm_acredita"))
        ' A refund's amount is its cash plus both cards. An ADM is the airline net minus the
        ' agency net, and an ACM the reverse. ADM example: airline 1000 + 100 - 50 - 8 = 1042,
        ' agency 900 + 100 - 45 - 7.2 = 947.8, amount 94.2.
        Dim strMonto As String = Choose(intTipo, "a.reemb_monto_cash + a.reemb_monto_tc_uno + a.reemb_monto_tc_dos", "(a.adm_tarifa_la + a.adm_impuestos_la - a.adm_comision_la - a.adm_iva_comision_la) - (a.adm_tarifa_ag + a.adm_impuestos_ag - a.adm_comision_ag - a.adm_iva_comision_ag)", "(a.acm_tarifa_ag + a.acm_impuestos_ag - a.acm_comision_ag - a.acm_iva_comision_ag) - (a.acm_tarifa_la + a.acm_impuestos_la - a.acm_comision_la - a.acm_iva_comision_la)")
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        ' Table and column names come from fixed strings, and user values go in as parameters. An
        ' empty @la skips the airline test. Null groups are merged under ''.
        Dim cmd As New SqlCommand("SELECT ISNULL(" & strGrupo & ", '') AS grupo, SUM(" & strMonto & ") AS monto, COUNT(*) AS registros " & _
            "FROM bsp.dbo.tsr_" & Choose(intTipo, "reembolso", "adm", "acm") & " a " & _
            "WHERE a." & p & "_fecha_emision BETWEEN @fec_ini AND @fec_fin AND a." & p & "_domint LIKE @domint " & _
            "AND (@la = '' OR a." & p & "_codigo = @la) AND @iatas LIKE '%,' + a.iata + ',%' " & _
            "GROUP BY ISNULL(" & strGrupo & ", '') ORDER BY grupo", cnn)
        cmd.Parameters.AddWithValue("@fec_ini", Format(dtRepFecIni.Value, "yyyyMMdd"))
        cmd.Parameters.AddWithValue("@fec_fin", Format(dtRepFecFin.Value, "yyyyMMdd"))
        cmd.Parameters.AddWithValue("@domint", strDomInt)
        cmd.Parameters.AddWithValue("@la", strLaRep)
        cmd.Parameters.AddWithValue("@iatas", strIatas)
        Dim dt As New DataTable
        Try
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            cnn.Close()
        End Try
        chtRep.Titles.Clear()
        chtRep.Titles.Add(strTitulo)
        ' Both series bind to the same rows, so each group's amount and record count share one x
        ' category.
        chtRep.Series(0).Type = Dundas.Charting.WinControl.SeriesChartType.Column
        chtRep.Series(0).ShowLabelAsValue = True
        chtRep.Series(0).LabelFormat = "c"
        chtRep.Series(0).Points.DataBindXY(dt.Rows, "grupo", dt.Rows, "monto")
        chtRep.Series(1).Type = Dundas.Charting.WinControl.SeriesChartType.Column
        chtRep.Series(1).ShowLabelAsValue = True
        chtRep.Series(1).Points.DataBindXY(dt.Rows, "grupo", dt.Rows, "registros")
        ' The chart panel is brought forward over the Crystal viewer panel.
        pnlVChart.BringToFront()
    End Sub
#End Region


End Class

Imports System.Data.SqlClient
Imports TalviVo.ConstantesGlobales
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.Win

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Navegación"
    Private Sub frmReembolsos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyDTFI = Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        dtDocumentos = New DataTable
        dtDocumentos.Columns.Add("numdocto", GetType(Double))
        intListadoDe = 1
    End Sub

    ' Shows one of the module's screens and hides the others.
    Private Sub MuestraPanel(ByVal pnl As Panel)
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
        NuevaCapturaReemb()
        MuestraPanel(pnlManual)
        pnlMADM.Visible = False
        pnlMACM.Visible = False
        pnlMReemb.Visible = True
    End Sub

    Private Sub tsmiConciliacionReembolsos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiConciliacionReembolsos.Click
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
        MuestraPanel(Nothing)
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

    Private Sub tsbOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpciones.Click
        bMuestraOpciones = Not bMuestraOpciones
        tsReembolsos.Visible = Not bMuestraOpciones
    End Sub

    Private Sub tsbLisOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisOpciones.Click
        bMuestraOpcionesLis = Not bMuestraOpcionesLis
        SplitContainer3.Panel1Collapsed = bMuestraOpcionesLis
    End Sub

    Private Sub tsbOpcionesRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpcionesRep.Click
        bMuestraOpcionesRep = Not bMuestraOpcionesRep
        SplitContainer6.Panel1Collapsed = bMuestraOpcionesRep
    End Sub

    ' Progress window for a BSPLink run; wbBSPLink itself stays on the UI thread.
    Private Sub bgwNavegando_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwNavegando.DoWork
        Dim frmNav As New frmNavegando
        frmNav.Leyenda = "Consultando BSPLink..."
        frmNav.Nota = "Espere un momento por favor."
        frmNav.ShowDialog()
    End Sub
#End Region

#Region "Captura manual"
    Private Function MontoCM(ByVal strMonto As String) As Double
        Dim dbl As Double
        If Double.TryParse(Replace(strMonto & "", "%", ""), Globalization.NumberStyles.Currency, Globalization.CultureInfo.CurrentCulture, dbl) Then Return dbl
        Return 0
    End Function

    Private Sub NuevaCapturaReemb()
        For Each txt As TextBox In New TextBox() {txtCMIdCte, txtCMSolicita, txtCMPax, txtCMOtroMotivo, txtCMNumTcUno, txtCMNumTcDos, txtCMBuscarBol}
            txt.Text = ""
        Next
        For Each txt As TextBox In New TextBox() {txtCMContado, txtCMCredUno, txtCMCredDos, txtCMTotCredCont, txtCMTarifa, txtCMTarifaUsada, txtCMTarifaReemb, txtCMMontoCom, txtCMImpuestos, txtCMPenalidad, txtCMTotReemb}
            txt.Text = Format(0, "c")
        Next
        txtCMComision.Text = Format(0, "p")
        lblCMFechaEmi.Text = Format(Today, "dd/MM/yyyy")
        lblCMFolioBSPLink.Text = "0"
        lblCMPeriodo.Text = ""
        cmbCMTipReemb.Text = "TOTAL"
        cmbCMEstatus.Text = "PENDIENTE"
        chbCMContado.Checked = False
        chbCMTc.Checked = False
        With fgCMBol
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
        With fg
            If bLimpiar Then
                .DataSource = Nothing
                .DataSource = dtDocumentos
            End If
            If .Cols.Count > 0 Then
                .Cols(0).Caption = "Boleto"
                .Cols(0).Format = "0"
            End If
            .AutoSizeCols()
        End With
    End Sub

    ' Total paid back in cash and cards.
    Private Sub CalculaCredCont()
        Dim dblTotal As Double = 0
        If chbCMContado.Checked Then dblTotal += MontoCM(txtCMContado.Text)
        If chbCMTc.Checked Then dblTotal += MontoCM(txtCMCredUno.Text) + MontoCM(txtCMCredDos.Text)
        txtCMTotCredCont.Text = Format(dblTotal, "c")
    End Sub

    ' Refund to passenger = refundable fare (fare - fare used) + taxes - penalty, as BSPLink shows it.
    Private Sub CalculaTotReemb()
        Dim dblTarifaReemb As Double = MontoCM(txtCMTarifa.Text) - MontoCM(txtCMTarifaUsada.Text)
        txtCMTarifaReemb.Text = Format(dblTarifaReemb, "c")
        txtCMTotReemb.Text = Format(dblTarifaReemb + MontoCM(txtCMImpuestos.Text) - MontoCM(txtCMPenalidad.Text), "c")
    End Sub

    Private Sub chbCMContado_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbCMContado.CheckedChanged
        txtCMContado.Enabled = chbCMContado.Checked
        If Not chbCMContado.Checked Then txtCMContado.Text = Format(0, "c")
        CalculaCredCont()
    End Sub

    Private Sub chbCMTc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbCMTc.CheckedChanged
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
        txtCMTarifaUsada.Enabled = (cmbCMTipReemb.Text = "PARCIAL")
        If cmbCMTipReemb.Text = "TOTAL" Then txtCMTarifaUsada.Text = Format(0, "c")
        CalculaTotReemb()
    End Sub

    ' Ticket row: column 1 ticket number, 2 to 5 coupons, 6 travel date.
    Private Sub fgCMBol_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCMBol.BeforeEdit
        If e.Row < 1 Or e.Col < 1 Or e.Col > 6 Then e.Cancel = True
    End Sub

    Private Sub fgCMBol_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCMBol.AfterEdit
        If e.Col = 1 And IsNumeric(fgCMBol.GetData(e.Row, 1)) Then
            txtCMBuscarBol.Text = CStr(fgCMBol.GetData(e.Row, 1))
            BuscaClienteBoleto(CDbl(fgCMBol.GetData(e.Row, 1)))
        End If
    End Sub

    Private Sub btnCMBuscarBol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCMBuscarBol.Click
        If Not IsNumeric(txtCMBuscarBol.Text) Then Exit Sub
        fgCMBol.SetData(1, 1, CDbl(txtCMBuscarBol.Text))
        BuscaClienteBoleto(CDbl(txtCMBuscarBol.Text))
    End Sub

    ' Client and requester of a ticket from the back office, as the BSPLink capture reads them.
    Private Sub BuscaClienteBoleto(ByVal dblBoleto As Double)
        Dim Conexion As SqlConnection = DbSoldaRix()
        If Conexion Is Nothing Then Exit Sub
        Dim da As New SqlCommand("SELECT DISTINCT a.cte_clave_reservacion FROM documento a, documento_servicio b WHERE b.tipdoc_id = a.tipdoc_id AND b.doc_folio = a.doc_folio AND b.suc_id = a.suc_id AND a.doc_estatus = 1 AND b.fv_numero = @boleto", Conexion)
        da.Parameters.AddWithValue("@boleto", dblBoleto)
        Try
            txtCMIdCte.Text = CStr(da.ExecuteScalar) & ""
            da.CommandText = "SELECT DISTINCT c.con_nombre FROM documento a, documento_servicio b, contacto c WHERE b.tipdoc_id = a.tipdoc_id AND b.doc_folio = a.doc_folio AND b.suc_id = a.suc_id AND a.con_id_titular = c.con_id AND a.doc_estatus = 1 AND b.fv_numero = @boleto"
            txtCMSolicita.Text = CStr(da.ExecuteScalar) & ""
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Conexion.Close()
    End Sub

    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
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
        If strLaLis = "TODAS" Or strLaLis = "ALL" Then strLaLis = ""
        Dim dt As DataTable = frmListado.ConsultaListado(intListadoDe, "bsp.dbo.", dtLisFecIni.Value.Date, dtLisFecFin.Value.Date, chbLisDom.Checked, chbLisInt.Checked, IIf(IsNumeric(cmbLisIata.Text), cmbLisIata.Text, ""), strLaLis, cmbLisFiltrar.SelectedIndex)
        dt.Columns.Add("sel", GetType(Boolean)).DefaultValue = False
        For Each dr As DataRow In dt.Rows
            dr("sel") = False
        Next
        fgLis.DataSource = dt
        fgLis.AllowEditing = True
        fgLis.AutoSizeCols()
        bLisSelTodos = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Function ColSel() As Integer
        Return fgLis.Cols.Count - 1
    End Function

    ' Only the selection column is edited.
    Private Sub fgLis_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLis.BeforeEdit
        If e.Col <> ColSel() Then e.Cancel = True
    End Sub

    Private Sub tsbLisSelTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisSelTodos.Click
        bLisSelTodos = Not bLisSelTodos
        For i As Integer = fgLis.Rows.Fixed To fgLis.Rows.Count - 1
            fgLis.SetData(i, ColSel(), bLisSelTodos)
        Next
    End Sub

    ' Ids of the rows ticked in the listing, comma separated.
    Private Function IdsSeleccionados() As String
        Dim strIds As String = ""
        If fgLis.Rows.Count <= fgLis.Rows.Fixed Then Return ""
        For i As Integer = fgLis.Rows.Fixed To fgLis.Rows.Count - 1
            If CBool(IIf(IsDBNull(fgLis.GetData(i, ColSel())) Or fgLis.GetData(i, ColSel()) Is Nothing, False, fgLis.GetData(i, ColSel()))) Then
                strIds &= IIf(Len(strIds) > 0, ",", "") & CStr(CLng(fgLis.GetData(i, ColSel() - 1)))
            End If
        Next
        Return strIds
    End Function

    Private Sub tsbLisEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisEliminar.Click
        Dim strIds As String = IdsSeleccionados()
        If Len(strIds) = 0 Then Exit Sub
        If MessageBox.Show("¿Desea eliminar los registros seleccionados?", "ELIMINAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Dim p As String = Choose(intListadoDe, "reemb", "adm", "acm")
        Dim strTabla As String = "bsp.dbo.tsr_" & Choose(intListadoDe, "reembolso", "adm", "acm")
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("", cnn)
        Try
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

    ' The letter report takes the selected refunds as "AND a.reemb_id IN (...)".
    Private Sub tsbLisGenerarCarta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisGenerarCarta.Click
        Dim strIds As String = IdsSeleccionados()
        If intListadoDe <> 1 Or Len(strIds) = 0 Then Exit Sub
        Dim frmCarta As New frmCartaReembolso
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
        sfdExcel.FileName = ""
        sfdExcel.ShowDialog()
        If Len(sfdExcel.FileName) > 0 Then
            fg.SaveExcel(sfdExcel.FileName, "ANT TSR", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

#Region "Reportes"
    Private Sub LineasAereasRep(ByVal intConsulta As Integer)
        LineasAereas(intConsulta)
        If TypeOf cmbLA.DataSource Is DataTable Then
            cmbLaRep.ValueMember = "codbsp_codigo"
            cmbLaRep.DisplayMember = "descripcion"
            cmbLaRep.DataSource = CType(cmbLA.DataSource, DataTable).Copy()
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
        For Each tn As TreeNode In tvIataRep.Nodes
            tn.Checked = Not bRepCheckedIata
        Next
        bRepCheckedIata = Not bRepCheckedIata
    End Sub
#End Region


End Class

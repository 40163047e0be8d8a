Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values kept in intModulo for the view the grid holds (also stored as convis_modulo). The
    ''' tvVis views keep the numbers tvVis_NodeMouseClick gives them.
    ''' </summary>
    Friend Enum eModulosTalviVo
        BSP = 1
        ''' <summary>
        ''' tsbGuardar_Click saves only while intModulo holds this value, and
        ''' tscmbFueraPeriodo_SelectedIndexChanged sets 2 before it calls ObtieneConcil.
        ''' </summary>
        Conciliacion = 2
        FueraBSP = 3
        Creditos = 4
        Debitos = 5
        ''' <summary>
        ''' tsbExcel_Click compares intModulo with 6, this value, to decide whether to show the
        ''' export filter or to reload refunds.
        ''' </summary>
        Reembolsos = 6
        Series = 7
        ConNumBol = 8
        ConCant = 9
        SConcilTodos = 10
        ConcilTodos = 11
        AjustesNConcil = 12
        ''' <summary>
        ''' tsbSelTodos_Click and tsbAjustar_Click act only in this module, and process-tree tags 9
        ''' and 11 both set it.
        ''' </summary>
        Comisiones = 13
        Ventas = 14
        FueraBO = 15
    End Enum

#Region "Eventos"

    Private Sub frmConciliacion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        tsbConciliacionS.Visible = False
        tsbVisualizacionS.Visible = False
        tsbCapConS.Visible = False
        tscmbFueraPeriodo.Visible = False
        tslblFueraPeriodo.Visible = False
        ' The filter button, like the currency box below, appears only when strPais is ARGENTINA.
        ' The tvConcil and tscmbFueraPeriodo handlers apply the same rule each time they load a
        ' view.
        tsbFiltro.Visible = (strPais = "ARGENTINA")
        ' The currency choice only exists for Argentina, whose loaders read PESOS or DOLARES.
        cmbMoneda.Visible = (strPais = "ARGENTINA")
        If strPais = "ARGENTINA" Then cmbMoneda.Text = "PESOS"
        ' ANT is neither ICAAV-WIN nor ICAAV-PRO, so tscmbBO_SelectedIndexChanged shows none of
        ' the account, user or file fields for it.
        tscmbBO.Text = "ANT"
        Aerolineas()
    End Sub

    ''' <summary>
    ''' Capturar Info. opens the import and Seleccionar Info. the period chooser; both hand back the
    ''' chosen period in the shared Consulta fields, and the BSP view is then loaded. Cargar Info.
    ''' Adicional loads extra ticket data and chooses no period.
    ''' </summary>
    Private Sub tvCap_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvCap.NodeMouseClick
        Dim frmDlg As Form
        ' Tags 1 and 2 pick the dialog that chooses a period. Tag 3 opens the extra-info loader
        ' modally and returns without touching the loaded period. Any other tag does nothing.
        Select Case CInt(e.Node.Tag)
            Case 1 : frmDlg = New frmCaptura
            Case 2 : frmDlg = New frmConsulta
            Case 3
                Dim frmInfo As New frmCargarInfoAdicional
                frmInfo.ShowDialog()
                Exit Sub
            Case Else : Exit Sub
        End Select
        ' The shared id fields are cleared before the dialog so that a value left from an earlier
        ' choice cannot be taken as this one. The dialog fills them again.
        strIdConcilConsulta = ""
        dblIdConcilConsulta = 0
        ' Cancelling keeps strIata, IdConcil, strIdConcil and the grid as they were. Only the two
        ' cleared Consulta id fields stay empty.
        If frmDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' frmConsulta gives a quoted list ('1234567','7654321'), frmCaptura the bare code.
        strIata = If(InStr(strIataConsulta, "'") > 0, strIataConsulta, "'" & strIataConsulta & "'")
        ' One period ticked in the listing comes back alone in strIdConcilConsulta.
        IdConcil = If(dblIdConcilConsulta = 0 AndAlso IsNumeric(strIdConcilConsulta), CDbl(strIdConcilConsulta), dblIdConcilConsulta)
        strIdConcil = strIdConcilConsulta
        tslRepNom.Text = strRepNomConsulta
        ' Calls the view tree's handler directly with a synthesized left click on tvVis's first
        ' node instead of raising the event, so tvVis must hold at least one node.
        tvVis_NodeMouseClick(tvVis, New TreeNodeMouseClickEventArgs(tvVis.Nodes(0), MouseButtons.Left, 1, 0, 0))
    End Sub

    ''' <summary>
    ''' Process tree: each node tag picks its loader, in the way tvVis_NodeMouseClick does for the
    ''' view tree. Tags 14 and 15 open the other-adjustments and commission-invoice forms.
    ''' </summary>
    Private Sub tvConcil_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvConcil.NodeMouseClick
        ' Nothing happens before a period is loaded (strIata empty) or for a node without a Tag.
        If Len(strIata) = 0 Or e.Node.Tag Is Nothing Then Exit Sub
        ' Tags 14 and 15 only open a modal form. They return before the highlight and toolbar
        ' changes below, so the grid and the highlighted node stay as they were.
        Select Case CInt(e.Node.Tag)
            Case 14
                ' These forms work on one reconciliation, so a list or date-range selection stops
                ' here with a message.
                If Not UnPeriodo() Then Exit Sub
                Dim frmOtr As New frmOtrosAjustes
                frmOtr.IdConcil = IdConcil
                frmOtr.ShowDialog()
                Exit Sub
            Case 15
                If Not UnPeriodo() Then Exit Sub
                Dim frmFac As New frmFacturasComision
                frmFac.concilId = IdConcil
                frmFac.ShowDialog()
                Exit Sub
        End Select
        ' Node colours are handled here: the previously clicked node goes back to black on white
        ' before the new one gets the highlight, and nLastSelected remembers the new node for the
        ' next click.
        If Not nLastSelected Is Nothing Then
            nLastSelected.BackColor = Color.White
            nLastSelected.ForeColor = Color.Black
        End If
        e.Node.BackColor = Color.FromArgb(49, 106, 197)
        e.Node.ForeColor = Color.White
        nLastSelected = e.Node
        tscmbFueraPeriodo.Visible = False
        tslblFueraPeriodo.Visible = False
        tsbFiltro.Visible = (strPais = "ARGENTINA")
        ' The adjustment toolbar shows only for tags 9 and 11. These are the two views that set
        ' AjustesNConcil, which tsbSelTodos_Click and tsbAjustar_Click also require.
        tsAjustes.Visible = (CInt(e.Node.Tag) = 9 Or CInt(e.Node.Tag) = 11)
        fgCat.ContextMenuStrip = If(CInt(e.Node.Tag) = 7 Or CInt(e.Node.Tag) = 8, cmDiferencias, Nothing)
        Me.Cursor = Cursors.WaitCursor
        ' Redraw stays off while the loader fills fgCat and is turned back on after the Select, so
        ' the grid paints once.
        fgCat.Redraw = False
        Select Case CInt(e.Node.Tag)
            Case 1
                ' The Spanish title also serves as the key that cmbMoneda_SelectedIndexChanged
                ' uses to reload the view, so it must match that handler's Case text exactly.
                Titulo("Conciliación Por Número de Boleto", "Ticket Number Reconciliation", "Conciliação Por Número de Bilhete")
                intModulo = eModulosTalviVo.ConNumBol
                ObtieneConNumBol()
            Case 2
                Titulo("Conciliación Por Número de Boleto (Conciliados)", "Ticket Number Reconciliation (Reconciled)", "Conciliação Por Número de Bilhete (Conciliados)")
                intModulo = eModulosTalviVo.ConNumBol
                FilConcil(3)
            Case 3
                Titulo("Conciliación Por Número de Boleto (Sin Conciliar)", "Ticket Number Reconciliation (Not Reconciled)", "Conciliação Por Número de Bilhete (Sem Conciliar)")
                intModulo = eModulosTalviVo.ConNumBol
                FilSConcil(3)
            Case 4
                Titulo("Conciliación Por Cantidades", "Amount Reconciliation", "Conciliação Por Valores")
                intModulo = eModulosTalviVo.ConCant
                ObtieneConCant()
            Case 5
                Titulo("Conciliación Por Cantidades (Conciliados)", "Amount Reconciliation (Reconciled)", "Conciliação Por Valores (Conciliados)")
                intModulo = eModulosTalviVo.ConCant
                FilConcil(5)
            Case 6
                Titulo("Conciliación Por Cantidades (Sin Conciliar)", "Amount Reconciliation (Not Reconciled)", "Conciliação Por Valores (Sem Conciliar)")
                intModulo = eModulosTalviVo.ConCant
                FilSConcil(6)
            Case 7
                Titulo("Conciliados Todos", "All Reconciled", "Conciliados Todos")
                intModulo = eModulosTalviVo.ConcilTodos
                ObtieneConcilTodos()
            Case 8
                Titulo("Sin Conciliar Todos", "All Not Reconciled", "Sem Conciliar Todos")
                intModulo = eModulosTalviVo.SConcilTodos
                ObtieneSConcilTodos()
            ' Both tags run the same loader and set the same module; only the title differs.
            ' Neither title appears in cmbMoneda_SelectedIndexChanged, so changing currency or
            ' airline does not reload these views.
            Case 9, 11
                If CInt(e.Node.Tag) = 9 Then
                    Titulo("Ajuste Comisiones (Conciliados)", "Commission Adjustment (Reconciled)", "Ajuste Comissões (Conciliados)")
                Else
                    Titulo("Ajuste Comisiones (Sin Conciliar)", "Commission Adjustment (Not Reconciled)", "Ajuste Comissões (Sem Conciliar)")
                End If
                intModulo = eModulosTalviVo.AjustesNConcil
                ObtieneAjustesNConcil()
            Case 12
                Titulo("Comisiones (Conciliados)", "Commissions (Reconciled)", "Comissões (Conciliados)")
                intModulo = eModulosTalviVo.Comisiones
                ObtieneComisionesConciliados()
            Case 13
                Titulo("Comisiones (Sin Conciliar)", "Commissions (Not Reconciled)", "Comissões (Sem Conciliar)")
                intModulo = eModulosTalviVo.Comisiones
                ObtieneComisionesSConciliar()
        End Select
        fgCat.Redraw = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub tsbConciliacionH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbConciliacionH.Click, tsbConciliacionS.Click
        ' bMostrar is True only when the S button was clicked. H hides the tree and then gives way
        ' to S; S shows it and gives way to H. Load hides every S button, so all trees start
        ' shown.
        MuestraPanel(pnlConciliacion, tsConciliacion, tvConcil, tsbConciliacionH, tsbConciliacionS, sender Is tsbConciliacionS)
    End Sub

    Private Sub tsbVisualizacionH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbVisualizacionH.Click, tsbVisualizacionS.Click
        MuestraPanel(pnlVisualizacion, tsVisualizacion, tvVis, tsbVisualizacionH, tsbVisualizacionS, sender Is tsbVisualizacionS)
    End Sub

    Private Sub tsbCapConH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCapConH.Click, tsbCapConS.Click
        MuestraPanel(pnlCapCon, tsCapCon, tvCap, tsbCapConH, tsbCapConS, sender Is tsbCapConS)
    End Sub

    ''' <summary>
    ''' Mostrar/Ocultar opciones: folds the left-hand panel with the three trees.
    ''' </summary>
    Private Sub tsbOpciones_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbOpciones.Click
        ' Each click flips the state, so the same button both folds and unfolds the panel.
        SplitContainer1.Panel1Collapsed = Not SplitContainer1.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' Selects the first row after the current one whose BSP or BO ticket (columns 0 to 2) equals
    ''' the typed number, starting again from the top when the end is reached.
    ''' </summary>
    Private Sub tsbBoleto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbBoleto.Click
        Dim strBol As String = Trim(tstxtBoleto.Text)
        ' Input that is blank, or only spaces, does nothing.
        If Len(strBol) = 0 Then Exit Sub
        ' Row 0 is the header and row 1 the totals row written by TotalesGrid, so tickets start at
        ' row 2. A cursor on row 1, or no selection (-1), starts the search at the first ticket
        ' row.
        Dim intIni As Integer = Math.Max(fgCat.Row, 1)
        For n As Integer = 1 To fgCat.Rows.Count - 2
            ' Wraps over the Rows.Count - 2 ticket rows, starting just after the cursor and ending
            ' on it. For example, with 7 rows (tickets in rows 2 to 6) and the cursor on row 4, n
            ' = 1 to 5 gives rows 5, 6, 2, 3, 4. With no ticket rows the loop does not run and the
            ' not-found message appears.
            Dim i As Integer = 2 + ((intIni - 2 + n) Mod (fgCat.Rows.Count - 2))
            For c As Integer = 0 To Math.Min(2, fgCat.Cols.Count - 1)
                ' Hidden rows, such as those left by Ver diferencias, are skipped. The match is on
                ' exact text, so the number must be typed as CStr renders the cell.
                If fgCat.Rows(i).Visible AndAlso CStr(fgCat.GetData(i, c)) = strBol Then
                    fgCat.Select(i, 0)
                    Exit Sub
                End If
            Next
        Next
        ' For a language other than 1 to 3, a failed search shows no message.
        Select Case intIdioma
            Case 1 : MessageBox.Show("No se encontró el boleto " & strBol & ".", "BUSCAR BOLETO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case 2 : MessageBox.Show("Ticket " & strBol & " was not found.", "FIND TICKET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case 3 : MessageBox.Show("O bilhete " & strBol & " não foi encontrado.", "PROCURAR BILHETE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub

    ''' <summary>
    ''' Stores the Marcar box and the remarks of the BSP y BackOffice view in conbsp_marcar,
    ''' conbsp_observaciones and conbo_marcar, all in one transaction.
    ''' </summary>
    Private Sub tsbGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        ' Saves only in the BSP y BackOffice view, and only when ticket rows exist below the
        ' header and totals rows.
        If intModulo <> eModulosTalviVo.Conciliacion Or fgCat.Rows.Count <= 2 Then Exit Sub
        Dim cn As SqlConnection = DbConn()
        If cn Is Nothing Then Exit Sub
        ' Colombia's layout has nine more columns before the ids.
        Dim intId As Integer = If(strPais = "COLOMBIA", 51, 42)
        Dim tr As SqlTransaction = cn.BeginTransaction()
        Try
            For i As Integer = 2 To fgCat.Rows.Count - 1
                ' A new command is built for each row. The back-office update below reuses it,
                ' keeping @marcar and @concil, so both tables get the same tick for that row's
                ' period.
                Dim cmd As New SqlCommand("UPDATE tsr_conciliacion_bsp SET conbsp_marcar = @marcar, conbsp_observaciones = @obs WHERE conbsp_id = @id AND concil_id = @concil", cn, tr)
                ' An empty Marcar cell counts as unticked (0), and empty remarks are stored as an
                ' empty string.
                cmd.Parameters.AddWithValue("@marcar", If(CBool(If(fgCat.GetData(i, 2), False)), 1, 0))
                cmd.Parameters.AddWithValue("@obs", If(fgCat.GetData(i, 3), "").ToString)
                cmd.Parameters.AddWithValue("@id", fgCat.GetData(i, intId))
                cmd.Parameters.AddWithValue("@concil", fgCat.GetData(i, intId - 1))
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE tsr_conciliacion_backoffice SET conbo_marcar = @marcar WHERE conbo_id = @idbo AND concil_id = @concil"
                cmd.Parameters.AddWithValue("@idbo", fgCat.GetData(i, intId + 1))
                cmd.ExecuteNonQuery()
            Next
            ' The commit comes only after every row. A failure on any row rolls back all rows,
            ' including those already updated, and no success message is shown.
            tr.Commit()
            Select Case intIdioma
                Case 1 : MessageBox.Show("Los cambios se guardaron correctamente.", "GUARDAR CAMBIOS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 2 : MessageBox.Show("The changes were saved.", "SAVE CHANGES", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 3 : MessageBox.Show("As alterações foram guardadas.", "GUARDAR ALTERAÇÕES", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        Catch ex As Exception
            tr.Rollback()
            MensajeError(ex)
        End Try
        ' Reached after both commit and rollback, so the connection is closed either way.
        cn.Close()
    End Sub

    ''' <summary>
    ''' Shows the fields the chosen back office needs: ICAAV-WIN its user, ICAAV-PRO its database
    ''' file; both take the supplier account.
    ''' </summary>
    Private Sub tscmbBO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscmbBO.SelectedIndexChanged
        Dim bWin As Boolean = (tscmbBO.Text = "ICAAV-WIN")
        Dim bPro As Boolean = (tscmbBO.Text = "ICAAV-PRO")
        tslArchivo.Visible = bPro
        tstxtArchivo.Visible = bPro
        tssCuatro.Visible = bPro
        tsbBuscar.Visible = bPro
        ' The supplier account and its separators show for both ICAAV choices. Any other back
        ' office, such as ANT set at load, hides every field here.
        tssCinco.Visible = bWin Or bPro
        tslCtaProv.Visible = bWin Or bPro
        tstxtCtaProv.Visible = bWin Or bPro
        ToolStripSeparator1.Visible = bWin Or bPro
        tslUsrIcaavWin.Visible = bWin
        tstxtUsrIcaavWin.Visible = bWin
        tslBolConvertidos.Visible = bWin
        tscmbBolConvertidos.Visible = bWin
    End Sub

    Private Sub tsbBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbBuscar.Click
        ofdArchivo.RestoreDirectory = True
        ' Clearing FileName stops the dialog from proposing the previous file. On Cancel,
        ' tstxtArchivo keeps its old path.
        ofdArchivo.FileName = ""
        If ofdArchivo.ShowDialog() = Windows.Forms.DialogResult.OK Then tstxtArchivo.Text = ofdArchivo.FileName
    End Sub

    Private Sub tsbSelTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelTodos.Click
        If intModulo <> eModulosTalviVo.AjustesNConcil Or fgCat.Rows.Count <= 2 Then Exit Sub
        ' Column 7 holds the tick, and the first ticket row decides the action: if it is ticked,
        ' every row is unticked, otherwise every row is ticked. Hidden rows are set too.
        Dim bMarca As Boolean = Not CBool(If(fgCat.GetData(2, 7), False))
        For i As Integer = 2 To fgCat.Rows.Count - 1
            fgCat.SetData(i, 7, bMarca)
        Next
    End Sub

    ''' <summary>
    ''' Ajustar ahora: gives each ticked ticket of the commission-adjustment view the BSP commission
    ''' rate (and, with "Considerar diferencias en comisiones" = SI, the BSP amount as well) in the
    ''' back-office rows, logs every change in tsr_ajuste_backoffice under one new ajbo_id and then
    ''' shows that log.
    ''' </summary>
    Private Sub tsbAjustar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbAjustar.Click
        If intModulo <> eModulosTalviVo.AjustesNConcil Or fgCat.Rows.Count <= 2 Then Exit Sub
        ' With ICAAV-WIN a user name is required. It is also appended to each log row's remarks
        ' below.
        If tscmbBO.Text = "ICAAV-WIN" And Len(Trim(tstxtUsrIcaavWin.Text)) = 0 Then
            Select Case intIdioma
                Case 1 : MessageBox.Show("Escriba el usuario de IcaavWin.", "AJUSTAR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 2 : MessageBox.Show("Type the IcaavWin user.", "ADJUST", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3 : MessageBox.Show("Digite o usuário de IcaavWin.", "AJUSTAR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
            Exit Sub
        End If
        Dim cn As SqlConnection = DbConn()
        If cn Is Nothing Then Exit Sub
        ' SI also copies the BSP amount. Any other choice leaves the back-office amount at its
        ' previous value.
        Dim bMonto As Boolean = (tscmbDifComisiones.Text = "SI")
        ' Kept for the log form. When the scope is a list or a date range (IdConcil 0), it is
        ' taken from the first ticked row.
        Dim dblConcil As Double = IdConcil
        Dim dblAjBo As Double
        Dim tr As SqlTransaction = cn.BeginTransaction()
        Me.Cursor = Cursors.WaitCursor
        Try
            ' One batch number serves the whole run. It is read inside the transaction as the
            ' highest existing ajbo_id plus one, or 1 on an empty table.
            dblAjBo = CDbl(New SqlCommand("SELECT ISNULL(MAX(ajbo_id), 0) + 1 FROM tsr_ajuste_backoffice", cn, tr).ExecuteScalar())
            For i As Integer = 2 To fgCat.Rows.Count - 1
                ' Only ticked rows are adjusted. With none ticked nothing is written, but the
                ' transaction still commits and the log form opens for the unused number.
                If CBool(If(fgCat.GetData(i, 7), False)) Then
                    If dblConcil = 0 Then dblConcil = Num(fgCat.GetData(i, 21))
                    Dim cmd As New SqlCommand("", cn, tr)
                    ' The grid holds rates as fractions and the table holds percentages, so 0.06
                    ' in column 14 is stored as 6.
                    cmd.Parameters.AddWithValue("@pct", Num(fgCat.GetData(i, 14)) * 100)
                    ' Without SI, @com is column 17, the same value logged below as the previous
                    ' amount, so only the rate actually changes.
                    cmd.Parameters.AddWithValue("@com", If(bMonto, Num(fgCat.GetData(i, 16)), Num(fgCat.GetData(i, 17))))
                    cmd.Parameters.AddWithValue("@id", fgCat.GetData(i, 23))
                    cmd.Parameters.AddWithValue("@concil", fgCat.GetData(i, 21))
                    cmd.CommandText = "UPDATE tsr_conciliacion_backoffice SET conbo_pct_comision = @pct, conbo_comision = @com WHERE conbo_id = @id AND concil_id = @concil"
                    cmd.ExecuteNonQuery()
                    ' The UPDATE's parameters stay on the command and the INSERT reuses them. @pct
                    ' and @com are logged as the adjusted values, and @concil as the row's period.
                    cmd.Parameters.AddWithValue("@ajbo", dblAjBo)
                    cmd.Parameters.AddWithValue("@fecha", Now)
                    cmd.Parameters.AddWithValue("@serie", If(fgCat.GetData(i, 19), "").ToString)
                    cmd.Parameters.AddWithValue("@numfac", Num(fgCat.GetData(i, 20)))
                    cmd.Parameters.AddWithValue("@boleto", Num(fgCat.GetData(i, 1)))
                    cmd.Parameters.AddWithValue("@pctant", Num(fgCat.GetData(i, 15)) * 100)
                    cmd.Parameters.AddWithValue("@comant", Num(fgCat.GetData(i, 17)))
                    ' The remarks join the back office, the supplier account and the IcaavWin user
                    ' whenever those boxes hold text, even if they are hidden. For example,
                    ' ICAAV-WIN, 100 and ADM give "ICAAV-WIN 100 ADM".
                    cmd.Parameters.AddWithValue("@obs", tscmbBO.Text & If(Len(tstxtCtaProv.Text) > 0, " " & tstxtCtaProv.Text, "") & If(Len(tstxtUsrIcaavWin.Text) > 0, " " & tstxtUsrIcaavWin.Text, ""))
                    cmd.CommandText = "INSERT INTO tsr_ajuste_backoffice (ajbo_id, concil_id, ajbo_fecha, ajbo_seriefac, ajbo_numfac, ajbo_boleto, ajbo_ajustado, " & _
                        "ajbo_pct_comision_anterior, ajbo_pct_comision_ajustado, ajbo_comision_anterior, ajbo_comision_ajustado, ajbo_observaciones) " & _
                        "VALUES (@ajbo, @concil, @fecha, @serie, @numfac, @boleto, 1, @pctant, @pct, @comant, @com, @obs)"
                    cmd.ExecuteNonQuery()
                End If
            Next
            ' The commit is all or nothing. A failure on any row undoes every update and log row
            ' of this run, restores the cursor and skips the log form.
            tr.Commit()
        Catch ex As Exception
            tr.Rollback()
            cn.Close()
            Me.Cursor = Cursors.Default
            MensajeError(ex)
            Exit Sub
        End Try
        cn.Close()
        Me.Cursor = Cursors.Default
        ' After a commit, the log for this batch is shown and the view is then reloaded, so the
        ' grid shows the new rates.
        Dim frmBit As New frmBitacoraAjustes
        frmBit.ConcilId = dblConcil
        frmBit.AjBoId = dblAjBo
        frmBit.ShowDialog()
        ObtieneAjustesNConcil()
    End Sub

    ''' <summary>
    ''' The menu is offered only when the grid holds ticket rows; "Ver diferencias" only when the
    ''' view has difference columns.
    ''' </summary>
    Private Sub cmDiferencias_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmDiferencias.Opening
        ' With no ticket rows the menu does not open at all.
        If fgCat.Rows.Count <= 2 Then
            e.Cancel = True
            Exit Sub
        End If
        tsmiDiferencias.Enabled = False
        For c As Integer = 0 To fgCat.Cols.Count - 1
            ' A view has difference columns when some column caption starts with "Dif".
            If Strings.Left(CStr(fgCat.Cols(c).Caption), 3) = "Dif" Then tsmiDiferencias.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Leaves visible only the rows with a nonzero amount in some difference column.
    ''' </summary>
    Private Sub tsmiDiferencias_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDiferencias.Click
        For i As Integer = 2 To fgCat.Rows.Count - 1
            Dim bDif As Boolean = False
            For c As Integer = 0 To fgCat.Cols.Count - 1
                ' A difference counts from 0.01 upward in absolute value, so -0.004 counts as none
                ' and -0.02 as one. Empty or non-numeric cells become 0 through Num.
                If Strings.Left(CStr(fgCat.Cols(c).Caption), 3) = "Dif" AndAlso Math.Abs(Num(fgCat.GetData(i, c))) >= 0.01 Then bDif = True
            Next
            ' Rows without a difference are hidden, not removed, and reappear only when the view
            ' is reloaded.
            fgCat.Rows(i).Visible = bDif
        Next
        ' The totals are recomputed over the rows left visible.
        TotalesGrid()
    End Sub

    ''' <summary>
    ''' Personalizar vista: frmVista stores the columns to hide for this view in
    ''' tsr_conciliacion_vista; the view is then reloaded.
    ''' </summary>
    Private Sub tsmiPersonalizarVista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiPersonalizarVista.Click
        Dim frmVis As New frmVista
        frmVis.Modulo = intModulo
        frmVis.ShowDialog()
        ' Reloads through the title-keyed refresh, so only the views listed in
        ' cmbMoneda_SelectedIndexChanged show the change at once.
        cmbMoneda_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub tsmiResetearVista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiResetearVista.Click
        Dim cn As SqlConnection = DbConn()
        If cn Is Nothing Then Exit Sub
        ' Removes every stored hidden column for this user and view, so all columns return on
        ' reload.
        Dim cmd As New SqlCommand("DELETE FROM tsr_conciliacion_vista WHERE usr_id = @usr AND convis_modulo = @modulo", cn)
        cmd.Parameters.AddWithValue("@usr", strUsrId)
        cmd.Parameters.AddWithValue("@modulo", intModulo)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MensajeError(ex)
        End Try
        cn.Close()
        ' The reload runs even if the delete failed.
        cmbMoneda_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The airline filter: strLA takes the code in front of " - ", "TODAS" clears it.
    ''' </summary>
    Private Sub cmbLA_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLA.SelectedIndexChanged
        ' The code is the text before the first " - ". For example, "075 - description" gives
        ' "075", and TODAS, which has no separator, stays TODAS.
        strLA = Split(cmbLA.Text, " - ")(0)
        cmbMoneda_SelectedIndexChanged(sender, e)
    End Sub

#End Region

#Region "Procedimientos"

    ''' <summary>
    ''' Fills the airline filter with TODAS and the BSP codes of tsr_codigo_bsp.
    ''' </summary>
    Private Sub Aerolineas()
        cmbLA.Items.Clear()
        ' TODAS is always the first item, so the list keeps it even if the query fails.
        cmbLA.Items.Add("TODAS")
        Dim cn As SqlConnection = DbConn()
        ' Without a connection the list holds only TODAS and strLA is not reset.
        If cn Is Nothing Then Exit Sub
        Try
            ' DISTINCT applies to the code and description pair, so a code with two descriptions
            ' is listed twice.
            Dim rd As SqlDataReader = New SqlCommand("SELECT DISTINCT codbsp_codigo, codbsp_descripcion FROM tsr_codigo_bsp ORDER BY codbsp_codigo", cn).ExecuteReader()
            Do While rd.Read()
                cmbLA.Items.Add(rd("codbsp_codigo").ToString & " - " & rd("codbsp_descripcion").ToString)
            Loop
            rd.Close()
        Catch ex As Exception
            MensajeError(ex)
        End Try
        cn.Close()
        strLA = "TODAS"
        cmbLA.Text = "TODAS"
    End Sub

    ''' <summary>
    ''' An intIdioma outside 1 to 3 leaves the label unchanged.
    ''' </summary>
    Private Sub Titulo(ByVal strEs As String, ByVal strEn As String, ByVal strPt As String)
        Select Case intIdioma
            Case 1 : tslConsulta.Text = strEs
            Case 2 : tslConsulta.Text = strEn
            Case 3 : tslConsulta.Text = strPt
        End Select
    End Sub

    ''' <summary>
    ''' Hides a tree and shrinks its top-docked panel to the header strip, or the reverse; the
    ''' panel's height is kept in its Tag meanwhile.
    ''' </summary>
    Private Sub MuestraPanel(ByVal pnl As Panel, ByVal ts As ToolStrip, ByVal tv As TreeView, ByVal tsbH As ToolStripButton, ByVal tsbS As ToolStripButton, ByVal bMostrar As Boolean)
        tv.Visible = bMostrar
        ' Only a top-docked panel is resized; other panels just hide or show their tree.
        If pnl.Dock = DockStyle.Top Then
            If bMostrar Then
                If Not pnl.Tag Is Nothing Then pnl.Height = CInt(pnl.Tag)
            Else
                ' For example, a 200-pixel panel with a 25-pixel strip: hiding stores 200 in Tag
                ' and sets the height to 25, and showing sets 200 again. A panel that was never
                ' hidden has no Tag and keeps its height.
                pnl.Tag = pnl.Height
                pnl.Height = ts.Height
            End If
        End If
        tsbH.Visible = bMostrar
        tsbS.Visible = Not bMostrar
    End Sub

    ''' <summary>
    ''' Forms that work on one reconciliation need IdConcil; a list or a date range gives 0.
    ''' </summary>
    Private Function UnPeriodo() As Boolean
        ' IdConcil is above 0 only when tvCap_NodeMouseClick resolved a single period.
        If IdConcil > 0 Then Return True
        Select Case intIdioma
            Case 1 : MessageBox.Show("Seleccione un solo periodo.", "PERIODO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Case 2 : MessageBox.Show("Select a single period.", "PERIOD", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Case 3 : MessageBox.Show("Selecione um só período.", "PERÍODO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
        Return False
    End Function

    Private Sub MensajeError(ByVal ex As Exception)
        ' For a language outside 1 to 3, the error is not shown at all.
        Select Case intIdioma
            Case 1 : MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 2 : MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 3 : MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    Private Function Num(ByVal objValor As Object) As Double
        ' Nothing, DBNull and text that IsNumeric rejects all give 0, so blank cells add nothing
        ' to sums.
        If objValor Is Nothing OrElse IsDBNull(objValor) OrElse Not IsNumeric(objValor) Then Return 0
        Return CDbl(objValor)
    End Function

    ''' <summary>
    ''' Writes into totals row 1 the sum over the visible ticket rows of every numeric column that
    ''' is not a percentage, and styles that row.
    ''' </summary>
    Private Sub TotalesGrid()
        ' With fewer than two rows there is no totals row. With exactly two rows, every total is
        ' written as 0.
        If fgCat.Rows.Count < 2 Then Exit Sub
        For c As Integer = 0 To fgCat.Cols.Count - 1
            ' Only Double columns are summed, and those formatted "p" (percentages) are left out.
            If fgCat.Cols(c).DataType Is GetType(System.Double) AndAlso fgCat.Cols(c).Format <> "p" Then
                Dim dblTot As Double = 0
                For i As Integer = 2 To fgCat.Rows.Count - 1
                    ' Hidden rows are left out, so the totals follow the Ver diferencias filter.
                    If fgCat.Rows(i).Visible Then dblTot += Num(fgCat.GetData(i, c))
                Next
                fgCat.SetData(1, c, dblTot)
            End If
        Next
        ' The style covers the whole totals row, including columns that got no total.
        fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1).Style = fgCat.Styles("CustomStyle1")
    End Sub

    ''' <summary>
    ''' Hides the columns the user left out of this view with Personalizar vista
    ''' (tsr_conciliacion_vista). They are hidden, not removed, so the column numbers stay as loaded.
    ''' </summary>
    Private Sub AplicaVista()
        Dim cn As SqlConnection = DbConn()
        ' Without a connection nothing is hidden and the view shows every column.
        If cn Is Nothing Then Exit Sub
        Dim cmd As New SqlCommand("SELECT convis_columna FROM tsr_conciliacion_vista WHERE usr_id = @usr AND convis_modulo = @modulo", cn)
        cmd.Parameters.AddWithValue("@usr", strUsrId)
        cmd.Parameters.AddWithValue("@modulo", intModulo)
        Try
            Dim rd As SqlDataReader = cmd.ExecuteReader()
            Do While rd.Read()
                ' A stored column number at or beyond the current column count is skipped.
                If CInt(rd("convis_columna")) < fgCat.Cols.Count Then fgCat.Cols(CInt(rd("convis_columna"))).Visible = False
            Loop
            rd.Close()
        Catch ex As Exception
            MensajeError(ex)
        End Try
        cn.Close()
    End Sub

    ''' <summary>
    ''' The reconciliation scope shared by the loaders, with alias strAlias: one reconciliation
    ''' (IdConcil), a list (strIdConcil), or the chosen IATA codes with strFecha in the period.
    ''' Values go in as parameters on dbComm.
    ''' </summary>
    Private Function Alcance(ByVal dbComm As SqlCommand, ByVal strAlias As String, ByVal strFecha As String) As String
        ' The narrowest scope wins: a single IdConcil first, then the strIdConcil list, and only
        ' when neither is set, the IATA codes plus the date range.
        If IdConcil > 0 Then
            dbComm.Parameters.AddWithValue("@idconcil", IdConcil)
            Return strAlias & "concil_id = @idconcil"
        ElseIf Len(strIdConcil) > 0 Then
            ' ParametrosLista receives dbComm and returns the text placed inside IN.
            Return strAlias & "concil_id IN (" & ParametrosLista(dbComm, "concil", strIdConcil) & ")"
        End If
        ' Only this branch adds the date parameters, and .Date drops the time of day from both
        ' pickers.
        dbComm.Parameters.AddWithValue("@fecini", dtPerFecIni.Date)
        dbComm.Parameters.AddWithValue("@fecfin", dtPerFecFin.Date)
        ' strAlias must include its dot. For example, "b." with "fecha" gives "b.concil_id IN
        ' (SELECT concil_id FROM tsr_conciliacion WHERE iata IN (…)) AND b.fecha BETWEEN @fecini
        ' AND @fecfin". An empty strIata is replaced by "0", so ParametrosLista always gets a
        ' value.
        Return strAlias & "concil_id IN (SELECT concil_id FROM tsr_conciliacion WHERE iata IN (" & ParametrosLista(dbComm, "iata", If(Len(strIata) > 0, strIata, "0")) & ")) AND " & _
            strAlias & strFecha & " BETWEEN @fecini AND @fecfin"
    End Function

#End Region

End Class

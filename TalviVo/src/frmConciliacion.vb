' Handles clicks on nodes of the tvVis tree by switching the fgCat grid to the query view that the
' node's Tag number selects. Each branch sets the tslConsulta caption in the language picked by
' intIdioma (1 Spanish, 2 English, 3 Portuguese) and attaches or removes the cmDiferencias context
' menu. It then moves a hand-painted highlight from nLastSelected to the clicked node, hides
' tsAjustes, shows tsbFiltro only when strPais is "ARGENTINA" and records a view number in
' intModulo before calling that view's loader. Most loaders run under a wait cursor with grid
' redraw suspended, and nothing at all happens while strIata is empty.
Imports C1.Win.C1FlexGrid
Imports System.Globalization.NumberFormatInfo
Imports System.Globalization.CultureInfo

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of the view last loaded by a click: 1 to 7, 14 or 15 depending on the node. Tags 3
    ''' and 4 leave it as it was.
    ''' </summary>
    Private intModulo As Integer
    ''' <summary>
    ''' Quoted code string that must be non-empty before any node click does anything. When it
    ''' equals the literal '8651530', quotes included, the Spanish captions say "Consolid" where
    ''' they would otherwise say "BSP".
    ''' </summary>
    Private strIata As String
    ''' <summary>
    ''' Node painted as the current one, so the next click can restore it to white background and
    ''' black text. It stays Nothing until the first handled click.
    ''' </summary>
    Private nLastSelected As TreeNode

    ''' <summary>
    ''' Label that is shown only when strPais is "ARGENTINA" and hidden for every other country,
    ''' whichever of the eleven views is chosen.
    ''' </summary>
    Friend WithEvents tsbFiltro As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Caption for tscmbFueraPeriodo. The two are always shown or hidden together.
    ''' </summary>
    Friend WithEvents tslblFueraPeriodo As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Combo that appears only in the Tag 2 view and only for one user id. Every handled click
    ''' hides it first.
    ''' </summary>
    Friend WithEvents tscmbFueraPeriodo As System.Windows.Forms.ToolStripComboBox


    ''' <summary>
    ''' Dispatches on the clicked node's Tag and not on its text or position, so each tree node must
    ''' carry a Tag from 1 to 11 to load anything. A Tag of Nothing converts to 0 and matches no
    ''' case, while a Tag that is not numeric makes CInt throw.
    ''' </summary>
    Private Sub tvVis_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvVis.NodeMouseClick

    ' Len returns 0 for both Nothing and "", so an unset strIata makes the whole click a no-op,
    ' including leaving the highlight where it was.
    If Len(strIata) > 0 Then
        ' The out-of-period controls are hidden before the dispatch, so only the Tag 2 branch can
        ' make them visible again. Any other view, or an unknown Tag, leaves them hidden.
        tscmbFueraPeriodo.Visible = False
        tslblFueraPeriodo.Visible = False
        ' All eleven branches follow the same pattern: caption, context menu, highlight move, hide
        ' tsAjustes, set tsbFiltro, then load. A change to that pattern has to be repeated in
        ' every branch.
        Select Case CInt(e.Node.Tag)
            Case 1

                ' Only values 1 to 3 of intIdioma are handled. Any other value leaves tslConsulta
                ' showing the caption of the previous view.
                Select Case intIdioma
                    Case 1
                        ' The comparison includes the single quotes, so the bare digits without
                        ' quotes do not match.
                        If strIata = "'8651530'" Then
                            tslConsulta.Text = "Sólo Consolid"
                        Else
                            tslConsulta.Text = "Sólo BSP"
                        End If
                    Case 2
                        tslConsulta.Text = "BSP Only"
                    Case 3
                        tslConsulta.Text = "Só BSP"
                End Select
                ' Views with no menu clear it explicitly, so cmDiferencias from an earlier view
                ' (Tags 2, 3, 4, 8) does not remain on the grid.
                fgCat.ContextMenuStrip = Nothing
                ' The check avoids a null reference on the first handled click, when no node has
                ' been painted yet.
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                ' The selection look is painted by hand with blue background and white text. Only
                ' nLastSelected is ever reset, so it must always be set to the node just painted.
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node

                ' Adjustment tools are hidden in every view reachable from this handler.
                tsAjustes.Visible = False
                Me.Cursor = Cursors.WaitCursor
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                ' Redraw is turned off while the loader fills the grid and back on afterwards, so
                ' the grid repaints once instead of on every change. The wait cursor brackets the
                ' same span.
                fgCat.Redraw = False
                ' Set before the loader runs, so the loader and later handlers that read intModulo
                ' see the new view number.
                intModulo = 1
                ObtieneBSP()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default

            Case 2
                ' Only the user whose strTechUsuId is the string "169" gets the out-of-period
                ' selector. It is reset to "NO" on every click of this node, so a previous choice
                ' is not kept.
                If strTechUsuId = "169" Then
                    tscmbFueraPeriodo.Visible = True
                    tslblFueraPeriodo.Visible = True
                    tscmbFueraPeriodo.Text = "NO"
                Else
                    tscmbFueraPeriodo.Visible = False
                    tslblFueraPeriodo.Visible = False
                End If
                Select Case intIdioma
                    Case 1
                        If strIata = "'8651530'" Then
                            tslConsulta.Text = "Consolid y BackOffice"
                        Else
                            tslConsulta.Text = "BSP y BackOffice"
                        End If
                    Case 2
                        tslConsulta.Text = "BSP & BackOffice"
                    Case 3
                        tslConsulta.Text = "BSP e BackOffice"
                End Select
                ' cmDiferencias is attached only in the views that show differences: Tags 2, 3, 4
                ' and 8.
                fgCat.ContextMenuStrip = cmDiferencias
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                Me.Cursor = Cursors.WaitCursor
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                fgCat.Redraw = False
                intModulo = 2
                ObtieneConcil()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default

            Case 3
                Select Case intIdioma
                    Case 1
                        If strIata = "'8651530'" Then
                            tslConsulta.Text = "Consolid y BackOffice (Marcados)"
                        Else
                            tslConsulta.Text = "BSP y BackOffice (Marcados)"
                        End If
                    Case 2
                        tslConsulta.Text = "BSP & BackOffice (Marked)"
                    Case 3
                        tslConsulta.Text = "BSP e BackOffice (Marcados)"
                End Select
                fgCat.ContextMenuStrip = cmDiferencias
                ' Tags 3 and 4 neither change intModulo nor switch the cursor or Redraw. FilMarc
                ' and FilSMarc run with the grid painting normally, and intModulo keeps whatever
                ' the last loaded view set.
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                ' Shows the marked rows. The branch has no wait cursor around the call, unlike the
                ' loader branches.
                FilMarc()
            Case 4
                Select Case intIdioma
                    Case 1
                        If strIata = "'8651530'" Then
                            tslConsulta.Text = "Consolid y BackOffice (Sin Marcar)"
                        Else
                            tslConsulta.Text = "BSP y BackOffice (Sin Marcar)"
                        End If
                    Case 2
                        tslConsulta.Text = "BSP & BackOffice (Not Marked)"
                    Case 3
                        tslConsulta.Text = "BSP e BackOffice (Sem Marcar)"
                End Select
                fgCat.ContextMenuStrip = cmDiferencias
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                ' Shows the unmarked rows, the counterpart of the FilMarc call in the Tag 3
                ' branch.
                FilSMarc()
            Case 5
                Select Case intIdioma
                    Case 1
                        If strIata = "'8651530'" Then
                            tslConsulta.Text = "Fuera de Consolid"
                        Else
                            tslConsulta.Text = "Fuera de BSP"
                        End If
                    Case 2
                        tslConsulta.Text = "Out of BSP"
                    Case 3
                        tslConsulta.Text = "Fora do BSP"
                End Select
                ' Out-of-BSP view: no context menu and intModulo 3. For Spanish, the caption again
                ' depends on the strIata literal.
                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                intModulo = 3
                ObtieneFueraBSP()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default

            Case 6
                Select Case intIdioma
                    ' From Tag 6 on, the caption no longer depends on strIata.
                    Case 1 : tslConsulta.Text = "Créditos"
                    Case 2 : tslConsulta.Text = "Credit Memos"
                    Case 3 : tslConsulta.Text = "Créditos"
                End Select
                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                ' View numbers are not the Tag values: Tag 6 gives 4, Tag 7 gives 5, Tag 8 gives 6
                ' and Tag 9 gives 7.
                intModulo = 4
                ObtieneCreditos()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default
            Case 7
                Select Case intIdioma
                    Case 1 : tslConsulta.Text = "Débitos"
                    Case 2 : tslConsulta.Text = "Debit Memos"
                    Case 3 : tslConsulta.Text = "Débitos"
                End Select
                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                tsAjustes.Visible = False
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                intModulo = 5
                ObtieneDebitos()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default
            Case 8
                Select Case intIdioma
                    Case 1 : tslConsulta.Text = "Reembolsos"
                    Case 2 : tslConsulta.Text = "Refunds"
                    Case 3 : tslConsulta.Text = "Reembolsos"
                End Select
                ' Refunds is the only view outside Tags 2 to 4 that keeps the cmDiferencias menu.
                fgCat.ContextMenuStrip = cmDiferencias
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                intModulo = 6
                ObtieneReembolsos()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default
            Case 9
                Select Case intIdioma
                    Case 1 : tslConsulta.Text = "Auditoría de Boletos"
                    Case 2 : tslConsulta.Text = "Ticket Check"
                    Case 3 : tslConsulta.Text = "Auditoría de Bilhetes"
                End Select
                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                ' For ticket auditing, ObtieneSeries runs between the same Redraw and cursor
                ' toggles as the other loaders.
                intModulo = 7
                ObtieneSeries()
                fgCat.Redraw = True

                Me.Cursor = Cursors.Default

            Case 10
                Select Case intIdioma
                    Case 1 : tslConsulta.Text = "Sólo Ventas"
                    Case 2 : tslConsulta.Text = "Sales Only"
                    Case 3 : tslConsulta.Text = "Só Vendas"
                End Select

                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                ' Tag 10 gives view number 14, which skips 8 to 13. Any code that checks intModulo
                ' must expect 14 here and not 8.
                intModulo = 14
                ObtieneVentas()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default

            Case 11
                Select Case intIdioma
                    Case 1 : tslConsulta.Text = "Fuera de BackOffice"
                    Case 2 : tslConsulta.Text = "Out of BackOffice"
                    Case 3 : tslConsulta.Text = "Fora do BackOffice"
                End Select
                fgCat.ContextMenuStrip = Nothing
                If Not nLastSelected Is Nothing Then
                    nLastSelected.BackColor = Color.White
                    nLastSelected.ForeColor = Color.Black
                End If
                e.Node.BackColor = Color.FromArgb(49, 106, 197)
                e.Node.ForeColor = Color.White
                nLastSelected = e.Node
                tsAjustes.Visible = False
                If strPais = "ARGENTINA" Then
                    tsbFiltro.Visible = True
                Else
                    tsbFiltro.Visible = False
                End If
                Me.Cursor = Cursors.WaitCursor
                fgCat.Redraw = False
                ' Tag 11 gives 15, the highest view number this handler sets.
                intModulo = 15
                ObtieneFueraBO()
                fgCat.Redraw = True
                Me.Cursor = Cursors.Default
        End Select
    End If

End Sub

End Class

' Part of the stand-in for ComponentOne's C1FlexGrid control, written from the program's calls: the DataGridView
' (virtual mode) that the grid hosts to show and edit its cells. View row i is grid row i + 1 when the grid has
' fixed rows (grid row 0 is then shown as the column headers); view column j is grid column j.

Namespace C1.Win.C1FlexGrid

    Friend Class FlexGridView
        Inherits DataGridView

        Private ReadOnly m_grid As C1FlexGrid

        Public Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
            VirtualMode = True
            DoubleBuffered = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersVisible = False
            BorderStyle = Windows.Forms.BorderStyle.None
            BackgroundColor = SystemColors.Window
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            MultiSelect = True
            EnableHeadersVisualStyles = False
            ColumnHeadersDefaultCellStyle.BackColor = SystemColors.Control
        End Sub

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            MyBase.OnCellValueNeeded(e)
            e.Value = m_grid.ViewValue(e.RowIndex, e.ColumnIndex)
        End Sub

        Protected Overrides Sub OnCellValuePushed(ByVal e As DataGridViewCellValueEventArgs)
            MyBase.OnCellValuePushed(e)
            m_grid.ViewValuePushed(e.RowIndex, e.ColumnIndex, e.Value)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            If Not e.Cancel AndAlso Not m_grid.ViewBeginEdit(e.RowIndex, e.ColumnIndex) Then e.Cancel = True
        End Sub

        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            ' A check box or list choice is stored as soon as it is made.
            If IsCurrentCellDirty AndAlso CurrentCell IsNot Nothing AndAlso Not TypeOf CurrentCell Is DataGridViewTextBoxCell Then
                CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            m_grid.ViewCursorMoved()
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            m_grid.ViewCursorMoved()
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            m_grid.ViewColumnResized(e.Column.Index, e.Column.Width)
        End Sub

        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            If e.Button = MouseButtons.Left Then m_grid.ViewHeaderClicked(e.ColumnIndex)
        End Sub

        ''' <summary>
        ''' MyBase.OnDataError is not called, so unlike a plain DataGridView this view raises no
        ''' DataError event and never shows the default error dialog. A bad value is dropped here
        ''' without anything being reported.
        ''' </summary>
        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            ' A value the cell's editor cannot show (e.g. a key missing from a DataMap) is shown empty.
            e.ThrowException = False
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim s As CellStyle = m_grid.ViewCellStyle(e.RowIndex, e.ColumnIndex)
            If s Is Nothing Then Exit Sub
            If Not s.BackColor.IsEmpty Then e.CellStyle.BackColor = s.BackColor
            If Not s.ForeColor.IsEmpty Then e.CellStyle.ForeColor = s.ForeColor
            If s.Font IsNot Nothing Then e.CellStyle.Font = s.Font
        End Sub

        ''' <summary>Fixed cells below the header (and fixed columns) are drawn as header cells with their text.</summary>
        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If Not m_grid.IsFixedViewCell(e.RowIndex, e.ColumnIndex) Then Exit Sub
            Dim s As CellStyle = m_grid.ViewCellStyle(e.RowIndex, e.ColumnIndex)
            Dim back As Color = If(s IsNot Nothing AndAlso Not s.BackColor.IsEmpty, s.BackColor, SystemColors.Control)
            Dim fore As Color = If(s IsNot Nothing AndAlso Not s.ForeColor.IsEmpty, s.ForeColor, SystemColors.ControlText)
            Dim f As Font = If(s IsNot Nothing AndAlso s.Font IsNot Nothing, s.Font, e.CellStyle.Font)
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, e.CellBounds)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1)
            Dim text As String = ""
            Try
                text = m_grid.GetDataDisplay(e.RowIndex + m_grid.HeaderOffset, e.ColumnIndex)
            Catch ex As IndexOutOfRangeException
            End Try
            Dim r As Rectangle = e.CellBounds
            r.Inflate(-2, 0)
            TextRenderer.DrawText(e.Graphics, text, f, r, fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            m_grid.RaiseViewKeyPress(e)
            If e.Handled Then Exit Sub
            ' AutoSearch takes typed characters when the cursor cell is not being edited and cannot be edited.
            If Not IsCurrentCellInEditMode AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.ReadOnly Then
                If m_grid.ViewAutoSearch(e.KeyChar) Then
                    e.Handled = True
                    Exit Sub
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            m_grid.RaiseViewKeyDown(e)
            If e.Handled Then Exit Sub
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            m_grid.RaiseViewClick(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            m_grid.RaiseViewDoubleClick(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            m_grid.RaiseViewMouseDown(e)
        End Sub

        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            MyBase.OnDragEnter(e)
            m_grid.RaiseViewDragEnter(e)
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            MyBase.OnDragOver(e)
            m_grid.RaiseViewDragOver(e)
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            MyBase.OnDragDrop(e)
            m_grid.RaiseViewDragDrop(e)
        End Sub
    End Class

End Namespace

' Stand-in for ComponentOne's C1FlexGrid control (C1.Win.C1FlexGrid.C1FlexGrid), written from the program's calls.
' The grid keeps its own cells (rows x columns, row 0 the header, Rows.Fixed/Cols.Fixed fixed cells) or reads and
' writes the records of a bound DataTable/DataView, and shows them through a DataGridView in virtual mode hosted
' inside the control. Editing raises BeforeEdit/AfterEdit; clicks, keys and drops are raised as the grid's own.

Imports System.ComponentModel
Imports System.Globalization
Imports GridRow = C1.Win.C1FlexGrid.Row

Namespace C1.Win.C1FlexGrid

    <DesignerCategory("Code")>
    Partial Public Class C1FlexGrid
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly m_rows As RowCollection
        Private ReadOnly m_cols As ColumnCollection
        Private m_styles As CellStyleCollection
        Private m_styleInfo As String = ""
        Private ReadOnly m_view As FlexGridView

        Private m_dataSource As Object
        Private m_data As DataView

        Private m_redraw As Boolean = True
        Private m_initializing As Boolean
        Private m_structureDirty As Boolean = True
        Private m_syncPending As Boolean
        Private m_syncing As Boolean

        Private m_row As Integer = -1
        Private m_col As Integer = -1
        Private m_rowSel As Integer = -1
        Private m_colSel As Integer = -1
        Private m_topRowWanted As Integer = -1

        Private m_allowEditing As Boolean = True
        Private m_allowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Private m_allowFreezing As AllowFreezingEnum = AllowFreezingEnum.None
        Private m_allowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Private m_allowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Private m_autoSearch As AutoSearchEnum = AutoSearchEnum.None
        Private m_borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private m_dropMode As DropModeEnum = DropModeEnum.None
        Private m_keyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Private m_keyActionTab As KeyActionEnum = KeyActionEnum.None
        Private m_selectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private m_sortCol As Integer = -1
        Private m_sortAscending As Boolean = True

        ''' <summary>Raised before a cell enters edit mode; set Cancel to refuse the edit.</summary>
        Public Event BeforeEdit As RowColEventHandler
        ''' <summary>Raised after an edited value has been stored in the cell.</summary>
        Public Event AfterEdit As RowColEventHandler

        Public Sub New()
            m_rows = New RowCollection(Me)
            m_cols = New ColumnCollection(Me)
            m_styles = New CellStyleCollection()
            m_view = New FlexGridView(Me)
            m_view.Dock = DockStyle.Fill
            Controls.Add(m_view)
            ' A new grid has 10 columns and 50 rows, one of each fixed.
            m_cols.Count = 10
            m_rows.SetCountInternal(50)
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        End Sub

#Region "Layout properties"

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return m_rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return m_cols
            End Get
        End Property

        Public Property Styles() As CellStyleCollection
            Get
                Return m_styles
            End Get
            Set(ByVal value As CellStyleCollection)
                m_styles = If(value, New CellStyleCollection())
                ViewChanged(False)
            End Set
        End Property

        ''' <summary>The grid's styles as a string of "Name{Key:Value;...}" entries; read into Styles.</summary>
        Public Property StyleInfo() As String
            Get
                ' The getter returns the string last set here, so later changes made through
                ' Styles are not in it. C1FlexGrid builds StyleInfo from the styles as they are
                ' now.
                Return m_styleInfo
            End Get
            Set(ByVal value As String)
                m_styleInfo = If(value, "")
                m_styles.Parse(m_styleInfo)
                ViewChanged(False)
            End Set
        End Property

        ''' <summary>The column layout as a string: "count,fixed,0,0,0,defaultWidth,Columns:" followed by
        ''' tab-separated "index{Key:Value;...}" entries (Name, Caption, Width, Visible, DataType, Format,
        ''' AllowEditing, TextAlign; other keys are ignored).</summary>
        Public Property ColumnInfo() As String
            Get
                Return BuildColumnInfo()
            End Get
            Set(ByVal value As String)
                ApplyColumnInfo(value)
            End Set
        End Property

        Public Shadows Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return m_borderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                m_borderStyle = value
                MyBase.BorderStyle = If(value = Util.BaseControls.BorderStyleEnum.None, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return m_allowEditing
            End Get
            Set(ByVal value As Boolean)
                m_allowEditing = value
                ViewChanged(True)
            End Set
        End Property

        Public Property AllowDragging() As AllowDraggingEnum
            Get
                Return m_allowDragging
            End Get
            Set(ByVal value As AllowDraggingEnum)
                m_allowDragging = value
                ViewChanged(True)
            End Set
        End Property

        Public Property AllowFreezing() As AllowFreezingEnum
            Get
                Return m_allowFreezing
            End Get
            Set(ByVal value As AllowFreezingEnum)
                m_allowFreezing = value
            End Set
        End Property

        Public Property AllowResizing() As AllowResizingEnum
            Get
                Return m_allowResizing
            End Get
            Set(ByVal value As AllowResizingEnum)
                m_allowResizing = value
                ViewChanged(True)
            End Set
        End Property

        Public Property AllowSorting() As AllowSortingEnum
            Get
                Return m_allowSorting
            End Get
            Set(ByVal value As AllowSortingEnum)
                m_allowSorting = value
            End Set
        End Property

        ''' <summary>Typing while the grid has the focus moves to the next row whose current-column text starts with
        ''' what was typed (from the top or from the cursor).</summary>
        Public Property AutoSearch() As AutoSearchEnum
            Get
                Return m_autoSearch
            End Get
            Set(ByVal value As AutoSearchEnum)
                m_autoSearch = value
            End Set
        End Property

        Public Property DropMode() As DropModeEnum
            Get
                Return m_dropMode
            End Get
            Set(ByVal value As DropModeEnum)
                m_dropMode = value
                MyBase.AllowDrop = (value <> DropModeEnum.None)
                m_view.AllowDrop = MyBase.AllowDrop
            End Set
        End Property

        Public Property KeyActionEnter() As KeyActionEnum
            Get
                Return m_keyActionEnter
            End Get
            Set(ByVal value As KeyActionEnum)
                m_keyActionEnter = value
            End Set
        End Property

        Public Property KeyActionTab() As KeyActionEnum
            Get
                Return m_keyActionTab
            End Get
            Set(ByVal value As KeyActionEnum)
                m_keyActionTab = value
                m_view.StandardTab = (value = KeyActionEnum.None)
            End Set
        End Property

        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return m_selectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                m_selectionMode = value
                ' Only Row changes the view here; every other mode gives the DataGridView's free
                ' cell selection. In C1FlexGrid those modes differ: for example, Cell allows a
                ' single cell and ListBox picks whole rows one at a time.
                m_view.SelectionMode = If(value = SelectionModeEnum.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        ''' <summary>False stops the grid from refreshing its display while it is filled; True refreshes it.</summary>
        Public Property Redraw() As Boolean
            Get
                Return m_redraw
            End Get
            Set(ByVal value As Boolean)
                m_redraw = value
                If value Then SyncView()
            End Set
        End Property

#End Region

#Region "Cursor"

        ''' <summary>Row of the cursor cell (-1 when there is none).</summary>
        Public Property Row() As Integer
            Get
                Return If(m_row < m_rows.Count, m_row, m_rows.Count - 1)
            End Get
            Set(ByVal value As Integer)
                [Select](value, m_col)
            End Set
        End Property

        ''' <summary>Column of the cursor cell (-1 when there is none).</summary>
        Public Property Col() As Integer
            Get
                Return If(m_col < m_cols.Count, m_col, m_cols.Count - 1)
            End Get
            Set(ByVal value As Integer)
                [Select](m_row, value)
            End Set
        End Property

        Public ReadOnly Property RowSel() As Integer
            Get
                Return If(m_rowSel < m_rows.Count, m_rowSel, m_rows.Count - 1)
            End Get
        End Property

        Public ReadOnly Property ColSel() As Integer
            Get
                Return If(m_colSel < m_cols.Count, m_colSel, m_cols.Count - 1)
            End Get
        End Property

        ''' <summary>First scrollable row shown at the top of the display.</summary>
        Public Property TopRow() As Integer
            Get
                If m_view.RowCount = 0 Then Return m_rows.Fixed
                Return Math.Max(m_view.FirstDisplayedScrollingRowIndex, 0) + HeaderOffset
            End Get
            Set(ByVal value As Integer)
                m_topRowWanted = value
                If Not m_syncPending Then ApplyTopRow()
            End Set
        End Property

        ''' <summary>Moves the cursor to the cell.</summary>
        Public Shadows Sub [Select](ByVal row As Integer, ByVal col As Integer)
            m_row = row
            m_col = col
            m_rowSel = row
            m_colSel = col
            If Not m_syncPending Then ApplyCursor()
        End Sub

#End Region

#Region "Cells"

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return GetData(row, m_cols(colName).Index)
            End Get
            Set(ByVal value As Object)
                SetData(row, m_cols(colName).Index, value)
            End Set
        End Property

        ''' <summary>The value stored in a cell (Nothing for an empty cell).</summary>
        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            CheckCell(row, col)
            Dim dc As Integer = BoundColumn(row, col)
            If dc >= 0 Then
                Dim v As Object = m_data(row - m_rows.Fixed).Row(dc)
                If TypeOf v Is DBNull Then Return Nothing
                Return v
            End If
            Dim cells As List(Of Object) = m_rows.m_list(row).m_cells
            If col < cells.Count Then Return cells(col)
            Return Nothing
        End Function

        ''' <summary>Stores a value in a cell. Below the fixed rows the value is converted to the cell's or
        ''' column's DataType; a value that does not convert is kept as given and False is returned.</summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            CheckCell(row, col)
            Dim ok As Boolean = True
            If row >= m_rows.Fixed Then
                Dim t As Type = CellDataType(row, col)
                If t IsNot Nothing Then value = Coerce(value, t, ok)
            End If
            Dim dc As Integer = BoundColumn(row, col)
            If dc >= 0 Then
                Dim dr As DataRow = m_data(row - m_rows.Fixed).Row
                Try
                    dr(dc) = If(value, DBNull.Value)
                Catch ex As ArgumentException
                    Return False
                End Try
                Return ok
            End If
            Dim cells As List(Of Object) = m_rows.m_list(row).m_cells
            Do While cells.Count <= col
                cells.Add(Nothing)
            Loop
            cells(col) = value
            ViewChanged(row < HeaderOffset)
            Return ok
        End Function

        ''' <summary>The text shown in a cell: the DataMap entry for its value, or the value in the column Format.</summary>
        Public Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing Then Return ""
            Dim c As Column = m_cols(col)
            If row >= m_rows.Fixed Then
                If c.DataMap IsNot Nothing AndAlso c.DataMap.Contains(v) Then
                    Dim shown As Object = c.DataMap(v)
                    Return If(shown Is Nothing, "", shown.ToString())
                End If
                If c.Format.Length > 0 AndAlso TypeOf v Is IFormattable Then
                    Try
                        Return DirectCast(v, IFormattable).ToString(c.Format, CultureInfo.CurrentCulture)
                    Catch ex As FormatException
                    End Try
                End If
            End If
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Public Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            If row < 0 OrElse row >= m_rows.Count Then Return Nothing
            Return m_rows.m_list(row).GetStyle(col)
        End Function

        Public Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            CheckCell(row, col)
            m_rows.m_list(row).SetStyle(col, style)
            ViewChanged(False)
        End Sub

        Friend Sub SetRangeStyle(ByVal range As CellRange, ByVal style As CellStyle)
            For r As Integer = Math.Max(range.r1, 0) To Math.Min(range.r2, m_rows.Count - 1)
                For c As Integer = Math.Max(range.c1, 0) To Math.Min(range.c2, m_cols.Count - 1)
                    m_rows.m_list(r).SetStyle(c, style)
                Next
            Next
            ViewChanged(False)
        End Sub

        Friend Sub ClearRange(ByVal range As CellRange, ByVal flags As ClearFlags)
            For r As Integer = Math.Max(range.r1, 0) To Math.Min(range.r2, m_rows.Count - 1)
                For c As Integer = Math.Max(range.c1, 0) To Math.Min(range.c2, m_cols.Count - 1)
                    If (flags And ClearFlags.Content) <> 0 Then
                        If BoundColumn(r, c) >= 0 Then
                            SetData(r, c, Nothing)
                        ElseIf c < m_rows.m_list(r).m_cells.Count Then
                            m_rows.m_list(r).m_cells(c) = Nothing
                        End If
                    End If
                    If (flags And ClearFlags.Style) <> 0 Then m_rows.m_list(r).SetStyle(c, Nothing)
                Next
            Next
            ViewChanged(range.r1 < HeaderOffset)
        End Sub

        ''' <summary>Empties every cell (content and styles) and keeps the rows and columns.</summary>
        Public Sub Clear()
            Clear(ClearFlags.All)
        End Sub

        ''' <summary>With the Style flag the columns' styles go too: their DataType is reset.</summary>
        Public Sub Clear(ByVal flags As ClearFlags)
            If (flags And ClearFlags.Style) <> 0 Then
                For c As Integer = 0 To m_cols.Count - 1
                    m_cols(c).DataType = Nothing
                Next
            End If
            If m_rows.Count = 0 OrElse m_cols.Count = 0 Then Exit Sub
            ClearRange(New CellRange(Me, 0, 0, m_rows.Count - 1, m_cols.Count - 1), flags)
            ViewChanged(True)
        End Sub

        ''' <summary>Appends a row whose cells, from column 0, take the tab-separated texts of item.</summary>
        Public Sub AddItem(ByVal item As String)
            Dim r As GridRow = m_rows.Add()
            If String.IsNullOrEmpty(item) Then Exit Sub
            Dim parts As String() = item.Split(ChrW(9))
            For c As Integer = 0 To Math.Min(parts.Length, m_cols.Count) - 1
                SetData(r.Index, c, parts(c))
            Next
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            m_rows.Remove(index)
        End Sub

        Private Sub CheckCell(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= m_rows.Count Then Throw New IndexOutOfRangeException("Row index " & row & " is outside the grid (" & m_rows.Count & " rows).")
            If col < 0 OrElse col >= m_cols.Count Then Throw New IndexOutOfRangeException("Column index " & col & " is outside the grid (" & m_cols.Count & " columns).")
        End Sub

        Private Function CellDataType(ByVal row As Integer, ByVal col As Integer) As Type
            Dim s As CellStyle = m_rows.m_list(row).GetStyle(col)
            If s IsNot Nothing AndAlso s.DataType IsNot Nothing Then Return s.DataType
            Return m_cols(col).DataType
        End Function

        ''' <summary>Converts a value to a type; Nothing, DBNull and blank text give Nothing.</summary>
        Friend Shared Function Coerce(ByVal value As Object, ByVal t As Type, ByRef ok As Boolean) As Object
            ok = True
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If t Is GetType(Object) OrElse t.IsInstanceOfType(value) Then Return value
            Dim s As String = TryCast(value, String)
            If s IsNot Nothing AndAlso s.Trim().Length = 0 AndAlso t IsNot GetType(String) Then Return Nothing
            Try
                If t Is GetType(String) Then Return Convert.ToString(value, CultureInfo.CurrentCulture)
                If s IsNot Nothing Then
                    s = s.Trim()
                    If t Is GetType(Boolean) Then
                        Dim n As Double
                        If Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, n) Then Return n <> 0
                        Return Boolean.Parse(s)
                    End If
                    If IsNumericType(t) Then
                        Return Convert.ChangeType(Decimal.Parse(s, NumberStyles.Any, CultureInfo.CurrentCulture), t, CultureInfo.CurrentCulture)
                    End If
                    If t Is GetType(DateTime) Then Return DateTime.Parse(s, CultureInfo.CurrentCulture)
                End If
                Return Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
            Catch ex As System.Exception
                ok = False
                Return value
            End Try
        End Function

        Friend Shared Function IsNumericType(ByVal t As Type) As Boolean
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

#End Region

#Region "Sizing"

        ''' <summary>Sets every visible column's width to fit its widest text.</summary>
        Public Sub AutoSizeCols()
            For c As Integer = 0 To m_cols.Count - 1
                If m_cols(c).Visible Then AutoSizeCol(c)
            Next
        End Sub

        ''' <summary>Sets a column's width to fit its widest text (header included).</summary>
        Public Sub AutoSizeCol(ByVal col As Integer)
            If col < 0 OrElse col >= m_cols.Count Then Exit Sub
            ' The longest texts are measured; measuring every cell of a large grid would be slow.
            Dim longest As New List(Of String)
            For r As Integer = 0 To m_rows.Count - 1
                If Not m_rows.m_list(r).Visible Then Continue For
                Dim t As String = GetDataDisplay(r, col)
                If t.Length = 0 Then Continue For
                If longest.Count < 4 Then
                    longest.Add(t)
                Else
                    Dim shortest As Integer = 0
                    For k As Integer = 1 To longest.Count - 1
                        If longest(k).Length < longest(shortest).Length Then shortest = k
                    Next
                    If t.Length > longest(shortest).Length Then longest(shortest) = t
                End If
            Next
            Dim w As Integer = 0
            For Each t As String In longest
                w = Math.Max(w, TextRenderer.MeasureText(t, Font).Width)
            Next
            Dim c As Column = m_cols(col)
            If c.DataType Is GetType(Boolean) Then w = Math.Max(w, 20)
            c.Width = Math.Max(w + 8, 16)
        End Sub

#End Region

#Region "Data binding"

        ''' <summary>A DataTable or DataView to show: the header row takes the column names, one grid row per record,
        ''' and edits are written to the records. Nothing unbinds and leaves the fixed rows.</summary>
        Public Property DataSource() As Object
            Get
                Return m_dataSource
            End Get
            Set(ByVal value As Object)
                If m_data IsNot Nothing Then RemoveHandler m_data.ListChanged, AddressOf Data_ListChanged
                m_dataSource = value
                m_data = Nothing
                If value Is Nothing Then
                    m_rows.SetCountInternal(m_rows.Fixed)
                    ViewChanged(True)
                    Exit Property
                End If
                If TypeOf value Is DataTable Then
                    m_data = DirectCast(value, DataTable).DefaultView
                ElseIf TypeOf value Is DataView Then
                    m_data = DirectCast(value, DataView)
                ElseIf TypeOf value Is DataSet AndAlso DirectCast(value, DataSet).Tables.Count > 0 Then
                    m_data = DirectCast(value, DataSet).Tables(0).DefaultView
                Else
                    ' Any other source is refused here. C1FlexGrid also binds other lists, such as
                    ' a BindingSource or an IList.
                    m_dataSource = Nothing
                    Throw New NotSupportedException("The grid binds to a DataTable, DataView or DataSet.")
                End If
                AddHandler m_data.ListChanged, AddressOf Data_ListChanged
                BindColumns()
                m_rows.SetCountInternal(m_rows.Fixed)
                m_rows.SetCountInternal(m_rows.Fixed + m_data.Count)
                ViewChanged(True)
            End Set
        End Property

        Friend ReadOnly Property IsBound() As Boolean
            Get
                Return m_data IsNot Nothing
            End Get
        End Property

        Private Sub BindColumns()
            Dim table As DataTable = m_data.Table
            m_cols.Count = m_cols.Fixed + table.Columns.Count
            For j As Integer = 0 To table.Columns.Count - 1
                Dim c As Column = m_cols(m_cols.Fixed + j)
                c.Name = table.Columns(j).ColumnName
                c.DataType = table.Columns(j).DataType
                If m_rows.Count > 0 AndAlso m_rows.Fixed > 0 Then SetData(0, c.Index, table.Columns(j).Caption)
            Next
        End Sub

        ''' <summary>Index of the data column behind a cell, or -1 for a cell the grid keeps itself.</summary>
        Private Function BoundColumn(ByVal row As Integer, ByVal col As Integer) As Integer
            If m_data Is Nothing OrElse row < m_rows.Fixed Then Return -1
            Dim dc As Integer = col - m_cols.Fixed
            If dc < 0 OrElse dc >= m_data.Table.Columns.Count Then Return -1
            If row - m_rows.Fixed >= m_data.Count Then Return -1
            Return dc
        End Function

        Friend Sub AddBoundRecord()
            Dim drv As DataRowView = m_data.AddNew()
            drv.EndEdit()
        End Sub

        Friend Sub RemoveBoundRecord(ByVal row As Integer)
            m_data(row - m_rows.Fixed).Delete()
        End Sub

        Private Sub Data_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemChanged
                    ViewChanged(False)
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorDeleted, ListChangedType.PropertyDescriptorChanged
                    BindColumns()
                    m_rows.SetCountInternal(m_rows.Fixed + m_data.Count)
                    ViewChanged(True)
                Case Else
                    m_rows.SetCountInternal(m_rows.Fixed + m_data.Count)
                    ViewChanged(True)
            End Select
        End Sub

#End Region

#Region "ColumnInfo"

        Private Sub ApplyColumnInfo(ByVal info As String)
            If String.IsNullOrEmpty(info) Then Exit Sub
            Dim head As String = info
            Dim body As String = ""
            Dim k As Integer = info.IndexOf("Columns:", StringComparison.OrdinalIgnoreCase)
            If k >= 0 Then
                head = info.Substring(0, k)
                body = info.Substring(k + "Columns:".Length)
            End If
            Dim nums As String() = head.Split(","c)
            Dim n As Integer
            If nums.Length > 0 AndAlso Integer.TryParse(nums(0).Trim(), n) Then m_cols.Count = n
            If nums.Length > 1 AndAlso Integer.TryParse(nums(1).Trim(), n) Then m_cols.Fixed = n
            If nums.Length > 5 AndAlso Integer.TryParse(nums(5).Trim(), n) AndAlso n > 0 Then m_cols.DefaultSize = n
            ' Entries: index{Key:Value;Key:"quoted; value";...} separated by tabs (or anything else).
            Dim pos As Integer = 0
            Do While pos < body.Length
                Dim open As Integer = body.IndexOf("{"c, pos)
                If open < 0 Then Exit Do
                Dim idxText As String = body.Substring(pos, open - pos).Trim(ChrW(9), ChrW(13), ChrW(10), " "c)
                Dim settings As New List(Of KeyValuePair(Of String, String))
                Dim close As Integer = ReadSettings(body, open + 1, settings)
                Dim idx As Integer
                If Integer.TryParse(idxText, idx) AndAlso idx >= 0 Then
                    If idx >= m_cols.Count Then m_cols.Count = idx + 1
                    For Each kv As KeyValuePair(Of String, String) In settings
                        m_cols(idx).ApplySetting(kv.Key, kv.Value)
                    Next
                End If
                pos = close + 1
            Loop
        End Sub

        ''' <summary>Reads Key:Value; pairs from start up to the closing brace (quoted values may hold ; and }, with
        ''' "" or \" for a quote). Returns the index of the closing brace.</summary>
        Private Shared Function ReadSettings(ByVal s As String, ByVal start As Integer, ByVal settings As List(Of KeyValuePair(Of String, String))) As Integer
            Dim i As Integer = start
            Dim key As New Text.StringBuilder()
            Dim value As New Text.StringBuilder()
            Dim inValue As Boolean = False
            Dim quoted As Boolean = False
            Do While i < s.Length
                Dim ch As Char = s(i)
                If quoted Then
                    If ch = "\"c AndAlso i + 1 < s.Length AndAlso s(i + 1) = """"c Then
                        value.Append(""""c)
                        i += 1
                    ElseIf ch = """"c AndAlso i + 1 < s.Length AndAlso s(i + 1) = """"c Then
                        value.Append(""""c)
                        i += 1
                    ElseIf ch = """"c Then
                        quoted = False
                    Else
                        value.Append(ch)
                    End If
                ElseIf ch = "}"c Then
                    If key.Length > 0 Then settings.Add(New KeyValuePair(Of String, String)(key.ToString().Trim(), value.ToString().Trim()))
                    Return i
                ElseIf ch = ";"c Then
                    If key.Length > 0 Then settings.Add(New KeyValuePair(Of String, String)(key.ToString().Trim(), value.ToString().Trim()))
                    key.Length = 0
                    value.Length = 0
                    inValue = False
                ElseIf Not inValue AndAlso ch = ":"c Then
                    inValue = True
                ElseIf inValue Then
                    If ch = """"c AndAlso value.ToString().Trim().Length = 0 Then
                        quoted = True
                    Else
                        value.Append(ch)
                    End If
                Else
                    key.Append(ch)
                End If
                i += 1
            Loop
            If key.Length > 0 Then settings.Add(New KeyValuePair(Of String, String)(key.ToString().Trim(), value.ToString().Trim()))
            Return s.Length
        End Function

        Private Function BuildColumnInfo() As String
            Dim sb As New Text.StringBuilder()
            sb.Append(m_cols.Count).Append(","c).Append(m_cols.Fixed).Append(",0,0,0,").Append(m_cols.DefaultSize).Append(",Columns:")
            For Each c As Column In m_cols
                Dim parts As New List(Of String)
                If c.Name.Length > 0 Then parts.Add("Name:" & Quote(c.Name))
                If c.Caption.Length > 0 Then parts.Add("Caption:" & Quote(c.Caption))
                If c.Width >= 0 Then parts.Add("Width:" & c.Width)
                If Not c.Visible Then parts.Add("Visible:False")
                If c.DataType IsNot Nothing Then parts.Add("DataType:" & c.DataType.FullName)
                If c.Format.Length > 0 Then parts.Add("Format:" & Quote(c.Format))
                If Not c.AllowEditing Then parts.Add("AllowEditing:False")
                If parts.Count = 0 Then Continue For
                sb.Append(c.Index).Append("{"c).Append(String.Join(";", parts.ToArray())).Append(";}").Append(ChrW(9))
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Quote(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

#End Region

#Region "ISupportInitialize"

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
            ViewChanged(True)
        End Sub

#End Region

#Region "Display"

        ''' <summary>1 when row 0 is shown as the view's column headers, else 0.</summary>
        Friend ReadOnly Property HeaderOffset() As Integer
            Get
                Return If(m_rows.Fixed > 0, 1, 0)
            End Get
        End Property

        ''' <summary>Notes that the grid changed; the display is brought up to date once the current work is done.</summary>
        Friend Sub ViewChanged(ByVal layoutChanged As Boolean)
            If m_syncing Then Exit Sub
            If layoutChanged Then m_structureDirty = True
            If m_syncPending Then Exit Sub
            If Not IsHandleCreated Then
                m_syncPending = True
                Exit Sub
            End If
            m_syncPending = True
            Try
                BeginInvoke(New MethodInvoker(AddressOf SyncView))
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            SyncView()
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            m_view.ContextMenuStrip = ContextMenuStrip
        End Sub

        ''' <summary>Brings the hosted view up to date with the rows, columns and cells.</summary>
        Friend Sub SyncView()
            If Not m_redraw OrElse m_initializing OrElse m_syncing Then Exit Sub
            If IsDisposed Then Exit Sub
            m_syncPending = False
            m_syncing = True
            Try
                If m_structureDirty Then
                    m_structureDirty = False
                    RebuildView()
                End If
                ApplyCursor()
                ApplyTopRow()
                m_view.Invalidate()
            Finally
                m_syncing = False
            End Try
        End Sub

        ''' <summary>Brings the view's columns and rows in line with the grid, changing only what differs, so the
        ''' scroll position and cursor survive.</summary>
        Private Sub RebuildView()
            Dim hdr As Integer = HeaderOffset
            Dim rowHeight As Integer = Math.Max(Math.Max(m_rows.DefaultSize, m_rows.MinSize), 4)
            m_view.SuspendLayout()
            Try
                If m_view.IsCurrentCellInEditMode Then m_view.CancelEdit()
                m_view.ReadOnly = Not m_allowEditing
                m_view.AllowUserToResizeColumns = (m_allowResizing = AllowResizingEnum.Columns OrElse m_allowResizing = AllowResizingEnum.Both)
                m_view.AllowUserToResizeRows = (m_allowResizing = AllowResizingEnum.Rows OrElse m_allowResizing = AllowResizingEnum.Both)
                ' The DataGridView's own column reordering is kept off whatever AllowDragging
                ' says. In C1FlexGrid, the default AllowDragging value of Columns lets the user
                ' drag columns to new places.
                m_view.AllowUserToOrderColumns = False

                ' Columns: rebuilt only when their number or kind (text, check box, list) changed.
                Dim rebuild As Boolean = (m_view.Columns.Count <> m_cols.Count) OrElse m_view.RowTemplate.Height <> rowHeight
                If Not rebuild Then
                    For Each c As Column In m_cols
                        If m_view.Columns(c.Index).GetType() IsNot ViewColumnType(c) Then
                            rebuild = True
                            Exit For
                        End If
                    Next
                End If
                Dim firstRow As Integer = m_view.FirstDisplayedScrollingRowIndex
                Dim hScroll As Integer = m_view.HorizontalScrollingOffset
                If rebuild Then
                    m_view.RowCount = 0
                    m_view.Columns.Clear()
                    m_view.RowTemplate.Height = rowHeight
                    For Each c As Column In m_cols
                        Dim vc As DataGridViewColumn = DirectCast(Activator.CreateInstance(ViewColumnType(c)), DataGridViewColumn)
                        vc.SortMode = DataGridViewColumnSortMode.Programmatic
                        vc.MinimumWidth = 2
                        m_view.Columns.Add(vc)
                    Next
                End If
                Dim frozenCols As Integer = m_cols.Fixed + m_cols.Frozen
                For Each c As Column In m_cols
                    Dim vc As DataGridViewColumn = m_view.Columns(c.Index)
                    Dim combo As DataGridViewComboBoxColumn = TryCast(vc, DataGridViewComboBoxColumn)
                    If combo IsNot Nothing AndAlso (rebuild OrElse combo.Tag IsNot c.DataMap) Then
                        ' The list offers the map's texts; the chosen text is turned back into its key when stored.
                        combo.Items.Clear()
                        For Each de As DictionaryEntry In c.DataMap
                            combo.Items.Add(Convert.ToString(de.Value))
                        Next
                        combo.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                        combo.Tag = c.DataMap
                    End If
                    Dim header As String = If(hdr = 1 AndAlso m_rows.Count > 0, GetDataDisplay(0, c.Index), "")
                    If vc.HeaderText <> header Then vc.HeaderText = header
                    Dim w As Integer = Math.Max(c.WidthDisplay, 2)
                    If vc.Width <> w Then vc.Width = w
                    If vc.Visible <> c.Visible Then vc.Visible = c.Visible
                    Dim ro As Boolean = Not c.AllowEditing OrElse c.Index < m_cols.Fixed
                    If vc.ReadOnly <> ro Then vc.ReadOnly = ro
                    Dim align As DataGridViewContentAlignment = DataGridViewContentAlignment.NotSet
                    If c.TextAlign = TextAlignEnum.CenterCenter Then
                        align = DataGridViewContentAlignment.MiddleCenter
                    ElseIf c.TextAlign = TextAlignEnum.LeftCenter Then
                        align = DataGridViewContentAlignment.MiddleLeft
                    ElseIf c.TextAlign = TextAlignEnum.RightCenter OrElse (c.DataType IsNot Nothing AndAlso IsNumericType(c.DataType)) Then
                        align = DataGridViewContentAlignment.MiddleRight
                    End If
                    If vc.DefaultCellStyle.Alignment <> align Then vc.DefaultCellStyle.Alignment = align
                    Dim back As Color = If(c.Index < m_cols.Fixed, SystemColors.Control, Color.Empty)
                    If vc.DefaultCellStyle.BackColor <> back Then vc.DefaultCellStyle.BackColor = back
                Next
                For j As Integer = m_view.Columns.Count - 1 To 0 Step -1
                    Dim fz As Boolean = j < frozenCols
                    If m_view.Columns(j).Frozen <> fz Then m_view.Columns(j).Frozen = fz
                Next
                m_view.ColumnHeadersVisible = (hdr = 1 AndAlso m_view.Columns.Count > 0)
                If m_view.ColumnHeadersVisible Then
                    m_view.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    m_view.ColumnHeadersHeight = Math.Max(rowHeight + 4, 20)
                End If

                ' Rows: the count is adjusted, then only rows whose state (visible, fixed, height) differs are touched.
                If m_view.Columns.Count > 0 Then
                    Dim target As Integer = Math.Max(m_rows.Count - hdr, 0)
                    If m_view.RowCount <> target Then m_view.RowCount = target
                    For r As Integer = hdr To m_rows.Count - 1
                        Dim gr As GridRow = m_rows.m_list(r)
                        Dim vi As Integer = r - hdr
                        Dim state As DataGridViewElementStates = m_view.Rows.GetRowState(vi)
                        Dim isVisible As Boolean = (state And DataGridViewElementStates.Visible) <> 0
                        Dim isFrozen As Boolean = (state And DataGridViewElementStates.Frozen) <> 0
                        Dim wantFrozen As Boolean = r < m_rows.Fixed
                        Dim wantHeight As Integer = If(gr.Height >= 0, Math.Max(gr.Height, 2), rowHeight)
                        If isVisible <> gr.Visible OrElse isFrozen <> wantFrozen OrElse m_view.Rows.SharedRow(vi).Height <> wantHeight Then
                            Dim vr As DataGridViewRow = m_view.Rows(vi)
                            If vr.Height <> wantHeight Then vr.Height = wantHeight
                            If vr.Frozen <> wantFrozen Then vr.Frozen = wantFrozen
                            If vr.ReadOnly <> wantFrozen Then vr.ReadOnly = wantFrozen
                            If vr.Visible <> gr.Visible Then
                                If Not gr.Visible AndAlso m_view.CurrentCell IsNot Nothing AndAlso m_view.CurrentCell.RowIndex = vi Then m_view.CurrentCell = Nothing
                                vr.Visible = gr.Visible
                            End If
                        End If
                    Next
                End If
                If rebuild Then
                    Try
                        If firstRow >= 0 AndAlso firstRow < m_view.RowCount AndAlso m_view.Rows(firstRow).Visible AndAlso Not m_view.Rows(firstRow).Frozen Then m_view.FirstDisplayedScrollingRowIndex = firstRow
                        m_view.HorizontalScrollingOffset = hScroll
                    Catch ex As System.Exception
                        ' The old position may not exist any more; the view then stays at the top.
                    End Try
                End If
            Finally
                m_view.ResumeLayout()
            End Try
        End Sub

        Private Shared Function ViewColumnType(ByVal c As Column) As Type
            If c.DataMap IsNot Nothing Then Return GetType(DataGridViewComboBoxColumn)
            If c.DataType Is GetType(Boolean) Then Return GetType(DataGridViewCheckBoxColumn)
            Return GetType(DataGridViewTextBoxColumn)
        End Function

        Private Sub ApplyCursor()
            Dim hdr As Integer = HeaderOffset
            If (m_row < 0 OrElse m_row >= m_rows.Count) AndAlso m_view.CurrentCell IsNot Nothing Then
                ' The view placed its cursor by itself (e.g. on the first row after filling): the grid follows it.
                m_row = m_view.CurrentCell.RowIndex + hdr
                m_col = m_view.CurrentCell.ColumnIndex
                m_rowSel = m_row
                m_colSel = m_col
                Exit Sub
            End If
            Dim vr As Integer = m_row - hdr
            If m_view.Columns.Count = 0 OrElse vr < 0 OrElse vr >= m_view.RowCount Then Exit Sub
            Dim vc As Integer = Math.Max(m_col, 0)
            If vc >= m_view.Columns.Count Then Exit Sub
            If Not m_view.Rows(vr).Visible Then Exit Sub
            If Not m_view.Columns(vc).Visible Then
                vc = -1
                For j As Integer = 0 To m_view.Columns.Count - 1
                    If m_view.Columns(j).Visible Then
                        vc = j
                        Exit For
                    End If
                Next
                If vc < 0 Then Exit Sub
            End If
            Dim wasSyncing As Boolean = m_syncing
            m_syncing = True
            Try
                m_view.CurrentCell = m_view(vc, vr)
            Catch ex As InvalidOperationException
            Finally
                m_syncing = wasSyncing
            End Try
        End Sub

        Private Sub ApplyTopRow()
            If m_topRowWanted < 0 Then Exit Sub
            Dim vr As Integer = m_topRowWanted - HeaderOffset
            If vr >= 0 AndAlso vr < m_view.RowCount AndAlso m_view.Rows(vr).Visible AndAlso Not m_view.Rows(vr).Frozen Then
                Try
                    m_view.FirstDisplayedScrollingRowIndex = vr
                Catch ex As InvalidOperationException
                End Try
            End If
            m_topRowWanted = -1
        End Sub

        ' ---- called by the hosted view ----

        Friend Function ViewValue(ByVal viewRow As Integer, ByVal col As Integer) As Object
            Dim r As Integer = viewRow + HeaderOffset
            If r < 0 OrElse r >= m_rows.Count OrElse col < 0 OrElse col >= m_cols.Count Then Return Nothing
            Dim vc As DataGridViewColumn = m_view.Columns(col)
            If r < m_rows.Fixed Then
                If TypeOf vc Is DataGridViewTextBoxColumn Then Return GetDataDisplay(r, col)
                Return Nothing
            End If
            If TypeOf vc Is DataGridViewCheckBoxColumn Then
                Dim v As Object = GetData(r, col)
                If TypeOf v Is Boolean Then Return v
                Dim ok As Boolean
                Dim b As Object = Coerce(v, GetType(Boolean), ok)
                Return ok AndAlso b IsNot Nothing AndAlso CBool(b)
            End If
            Return GetDataDisplay(r, col)
        End Function

        Friend Sub ViewValuePushed(ByVal viewRow As Integer, ByVal col As Integer, ByVal value As Object)
            Dim r As Integer = viewRow + HeaderOffset
            If r < 0 OrElse r >= m_rows.Count OrElse col < 0 OrElse col >= m_cols.Count Then Exit Sub
            Dim map As IDictionary = m_cols(col).DataMap
            If map IsNot Nothing AndAlso r >= m_rows.Fixed Then
                ' A list choice is the text shown; the cell stores the key it stands for.
                Dim shown As String = Convert.ToString(value)
                For Each de As DictionaryEntry In map
                    If String.Equals(Convert.ToString(de.Value), shown) Then
                        value = de.Key
                        Exit For
                    End If
                Next
            End If
            Dim wasSyncing As Boolean = m_syncing
            m_syncing = True
            Try
                SetData(r, col, value)
            Finally
                m_syncing = wasSyncing
            End Try
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, col))
            m_view.InvalidateRow(viewRow)
        End Sub

        Friend Function ViewBeginEdit(ByVal viewRow As Integer, ByVal col As Integer) As Boolean
            Dim r As Integer = viewRow + HeaderOffset
            If r < m_rows.Fixed OrElse col < m_cols.Fixed Then Return False
            If Not m_allowEditing OrElse Not m_cols(col).AllowEditing Then Return False
            Dim e As New RowColEventArgs(r, col)
            RaiseEvent BeforeEdit(Me, e)
            Return Not e.Cancel
        End Function

        Friend Sub ViewCursorMoved()
            If m_syncing Then Exit Sub
            Dim cc As DataGridViewCell = m_view.CurrentCell
            If cc Is Nothing Then Exit Sub
            m_row = cc.RowIndex + HeaderOffset
            m_col = cc.ColumnIndex
            m_rowSel = m_row
            m_colSel = m_col
            If m_view.SelectedCells.Count > 1 Then
                ' The selection's far corner is the selected cell furthest from the cursor.
                For Each sc As DataGridViewCell In m_view.SelectedCells
                    Dim sr As Integer = sc.RowIndex + HeaderOffset
                    If Math.Abs(sr - m_row) > Math.Abs(m_rowSel - m_row) Then m_rowSel = sr
                    If Math.Abs(sc.ColumnIndex - m_col) > Math.Abs(m_colSel - m_col) Then m_colSel = sc.ColumnIndex
                Next
            End If
        End Sub

        Friend Sub ViewColumnResized(ByVal col As Integer, ByVal width As Integer)
            If m_syncing OrElse col < 0 OrElse col >= m_cols.Count Then Exit Sub
            m_syncing = True
            Try
                m_cols(col).Width = width
            Finally
                m_syncing = False
            End Try
        End Sub

        Friend Function ViewCellStyle(ByVal viewRow As Integer, ByVal col As Integer) As CellStyle
            Return GetCellStyle(viewRow + HeaderOffset, col)
        End Function

        Friend Function IsFixedViewCell(ByVal viewRow As Integer, ByVal col As Integer) As Boolean
            Return viewRow >= 0 AndAlso (viewRow + HeaderOffset < m_rows.Fixed OrElse col < m_cols.Fixed)
        End Function

        ''' <summary>Header click: sorts the scrollable rows by that column when sorting is allowed.</summary>
        Friend Sub ViewHeaderClicked(ByVal col As Integer)
            If m_allowSorting = AllowSortingEnum.None OrElse col < 0 OrElse col >= m_cols.Count Then Exit Sub
            If col = m_sortCol Then m_sortAscending = Not m_sortAscending Else m_sortAscending = True
            m_sortCol = col
            Sort(col, m_sortAscending)
        End Sub

        Private Sub Sort(ByVal col As Integer, ByVal ascending As Boolean)
            Dim dc As Integer = col - m_cols.Fixed
            If m_data IsNot Nothing Then
                If dc >= 0 AndAlso dc < m_data.Table.Columns.Count Then
                    m_data.Sort = "[" & m_data.Table.Columns(dc).ColumnName & "]" & If(ascending, " ASC", " DESC")
                End If
                Exit Sub
            End If
            Dim first As Integer = m_rows.Fixed
            If m_rows.Count - first < 2 Then Exit Sub
            Dim part As List(Of GridRow) = m_rows.m_list.GetRange(first, m_rows.Count - first)
            Dim keyed As New List(Of KeyValuePair(Of Integer, GridRow))
            For i As Integer = 0 To part.Count - 1
                keyed.Add(New KeyValuePair(Of Integer, GridRow)(i, part(i)))
            Next
            keyed.Sort(Function(a, b)
                           Dim va As Object = If(col < a.Value.m_cells.Count, a.Value.m_cells(col), Nothing)
                           Dim vb As Object = If(col < b.Value.m_cells.Count, b.Value.m_cells(col), Nothing)
                           Dim n As Integer = CompareValues(va, vb)
                           If Not ascending Then n = -n
                           If n = 0 Then n = a.Key.CompareTo(b.Key)
                           Return n
                       End Function)
            For i As Integer = 0 To keyed.Count - 1
                m_rows.m_list(first + i) = keyed(i).Value
            Next
            m_rows.Renumber(first)
            ViewChanged(True)
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            If a Is Nothing Then Return If(b Is Nothing, 0, -1)
            If b Is Nothing Then Return 1
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return DirectCast(a, IComparable).CompareTo(b)
            If IsNumericType(a.GetType()) AndAlso IsNumericType(b.GetType()) Then Return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
            Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private m_searchText As String = ""
        Private m_searchTime As DateTime

        ''' <summary>AutoSearch: a typed character extends the text looked for in the cursor column.</summary>
        Friend Function ViewAutoSearch(ByVal ch As Char) As Boolean
            If m_autoSearch = AutoSearchEnum.None OrElse Char.IsControl(ch) OrElse m_col < 0 OrElse m_col >= m_cols.Count Then Return False
            If (DateTime.Now - m_searchTime).TotalSeconds > 1.5 Then m_searchText = ""
            m_searchTime = DateTime.Now
            m_searchText &= ch
            Dim start As Integer = If(m_autoSearch = AutoSearchEnum.FromCursor, Math.Max(m_row, m_rows.Fixed), m_rows.Fixed)
            For r As Integer = start To m_rows.Count - 1
                If m_rows.m_list(r).Visible AndAlso GetDataDisplay(r, m_col).StartsWith(m_searchText, StringComparison.CurrentCultureIgnoreCase) Then
                    [Select](r, m_col)
                    Return True
                End If
            Next
            Return True
        End Function

        Friend Sub RaiseViewClick(ByVal e As EventArgs)
            OnClick(e)
        End Sub

        Friend Sub RaiseViewDoubleClick(ByVal e As EventArgs)
            OnDoubleClick(e)
        End Sub

        Friend Sub RaiseViewKeyDown(ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Friend Sub RaiseViewKeyPress(ByVal e As KeyPressEventArgs)
            OnKeyPress(e)
        End Sub

        Friend Sub RaiseViewMouseDown(ByVal e As MouseEventArgs)
            OnMouseDown(e)
        End Sub

        Friend Sub RaiseViewDragEnter(ByVal e As DragEventArgs)
            OnDragEnter(e)
        End Sub

        Friend Sub RaiseViewDragOver(ByVal e As DragEventArgs)
            OnDragOver(e)
        End Sub

        Friend Sub RaiseViewDragDrop(ByVal e As DragEventArgs)
            OnDragDrop(e)
        End Sub

        Friend ReadOnly Property View() As DataGridView
            Get
                Return m_view
            End Get
        End Property

#End Region

    End Class

End Namespace

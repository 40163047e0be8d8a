' Stand-in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid) rows and columns, written from the program's calls:
' Row (Caption, Visible, Height), Column (Caption, Name, DataType, Format, Visible, Width, AllowEditing, DataMap,
' TextAlign, ImageAlign) and their collections (Count settable, Fixed, Frozen, DefaultSize, MinSize, Add, Insert,
' Remove, lookup by index or by column name).

Imports System.Collections.Specialized

Namespace C1.Win.C1FlexGrid

    ''' <summary>One grid row. Unbound cell values and cell styles live here, one slot per column.</summary>
    Public Class Row
        Friend m_grid As C1FlexGrid
        Friend m_index As Integer
        Friend ReadOnly m_cells As New List(Of Object)
        Friend m_styles As List(Of CellStyle)
        Private m_visible As Boolean = True
        Private m_height As Integer = -1

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal cols As Integer)
            m_grid = grid
            For i As Integer = 1 To cols
                m_cells.Add(Nothing)
            Next
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return m_index
            End Get
        End Property

        ''' <summary>The text of the row's first cell (the row header when the grid has a fixed column).</summary>
        Public Property Caption() As String
            Get
                Dim v As Object = m_grid.GetData(m_index, 0)
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
                Return v.ToString()
            End Get
            Set(ByVal value As String)
                m_grid.SetData(m_index, 0, value)
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                If m_visible <> value Then
                    m_visible = value
                    m_grid.ViewChanged(True)
                End If
            End Set
        End Property

        ''' <summary>Height in pixels; -1 means the collection's DefaultSize.</summary>
        Public Property Height() As Integer
            Get
                Return m_height
            End Get
            Set(ByVal value As Integer)
                m_height = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        Public Property Item(ByVal col As Integer) As Object
            Get
                Return m_grid.GetData(m_index, col)
            End Get
            Set(ByVal value As Object)
                m_grid.SetData(m_index, col, value)
            End Set
        End Property

        Friend Function GetStyle(ByVal col As Integer) As CellStyle
            If m_styles Is Nothing OrElse col < 0 OrElse col >= m_styles.Count Then Return Nothing
            Return m_styles(col)
        End Function

        Friend Sub SetStyle(ByVal col As Integer, ByVal style As CellStyle)
            If m_styles Is Nothing Then
                If style Is Nothing Then Exit Sub
                m_styles = New List(Of CellStyle)
            End If
            Do While m_styles.Count <= col
                m_styles.Add(Nothing)
            Loop
            m_styles(col) = style
        End Sub
    End Class

    ''' <summary>One grid column. Its caption is the text of the header cell (row 0).</summary>
    Public Class Column
        Friend m_grid As C1FlexGrid
        Friend m_index As Integer
        Private m_name As String = ""
        Private m_dataType As Type
        Private m_format As String = ""
        Private m_visible As Boolean = True
        Private m_width As Integer = -1
        Private m_allowEditing As Boolean = True
        Private m_dataMap As IDictionary
        Private m_textAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Private m_imageAlign As ImageAlignEnum = ImageAlignEnum.LeftCenter

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return m_index
            End Get
        End Property

        Public Property Caption() As String
            Get
                If m_grid.Rows.Count = 0 Then Return ""
                Dim v As Object = m_grid.GetData(0, m_index)
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
                Return v.ToString()
            End Get
            Set(ByVal value As String)
                If m_grid.Rows.Count = 0 Then m_grid.Rows.Count = 1
                m_grid.SetData(0, m_index, value)
            End Set
        End Property

        ''' <summary>The column's key, used by Cols("name"); bound columns take the data column's name.</summary>
        Public Property Name() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = If(value, "")
            End Set
        End Property

        ''' <summary>The type values stored in the column's cells are converted to (Nothing keeps them as given).</summary>
        Public Property DataType() As Type
            Get
                Return m_dataType
            End Get
            Set(ByVal value As Type)
                If m_dataType IsNot value Then
                    m_dataType = value
                    m_grid.ViewChanged(True)
                End If
            End Set
        End Property

        ''' <summary>.NET format string the cell values are shown with ("c", "n", "dd/MM/yyyy", ...).</summary>
        Public Property Format() As String
            Get
                Return m_format
            End Get
            Set(ByVal value As String)
                m_format = If(value, "")
                m_grid.ViewChanged(False)
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                If m_visible <> value Then
                    m_visible = value
                    m_grid.ViewChanged(True)
                End If
            End Set
        End Property

        ''' <summary>Width in pixels; -1 means the grid's default column width.</summary>
        Public Property Width() As Integer
            Get
                Return m_width
            End Get
            Set(ByVal value As Integer)
                m_width = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        Friend ReadOnly Property WidthDisplay() As Integer
            Get
                If m_width >= 0 Then Return m_width
                Return m_grid.Cols.DefaultSize
            End Get
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return m_allowEditing
            End Get
            Set(ByVal value As Boolean)
                m_allowEditing = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        ''' <summary>Maps stored values (keys) to the texts shown; the editor offers the map's texts.</summary>
        Public Property DataMap() As IDictionary
            Get
                Return m_dataMap
            End Get
            Set(ByVal value As IDictionary)
                m_dataMap = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Return m_textAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                m_textAlign = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        Public Property ImageAlign() As ImageAlignEnum
            Get
                Return m_imageAlign
            End Get
            Set(ByVal value As ImageAlignEnum)
                m_imageAlign = value
            End Set
        End Property

        ''' <summary>Applies one "Key:Value" pair of a ColumnInfo entry; unknown keys are ignored.</summary>
        Friend Sub ApplySetting(ByVal key As String, ByVal value As String)
            Select Case key.ToLowerInvariant()
                Case "name"
                    Name = value
                Case "caption"
                    Caption = value
                Case "width"
                    Dim w As Integer
                    If Integer.TryParse(value, w) Then Width = w
                Case "visible"
                    Visible = Not String.Equals(value, "False", StringComparison.OrdinalIgnoreCase)
                Case "allowediting"
                    AllowEditing = Not String.Equals(value, "False", StringComparison.OrdinalIgnoreCase)
                Case "format"
                    Format = value
                Case "datatype"
                    DataType = System.Type.GetType(value, False, True)
                Case "textalign"
                    Dim t As TextAlignEnum
                    If [Enum].TryParse(value, True, t) Then TextAlign = t
            End Select
        End Sub
    End Class

    ''' <summary>The grid's rows; row 0 is the header, the first Fixed rows are fixed.</summary>
    Public Class RowCollection
        Implements IEnumerable

        Private ReadOnly m_grid As C1FlexGrid
        Friend ReadOnly m_list As New List(Of Row)
        Private m_fixed As Integer = 1
        Private m_defaultSize As Integer = 17
        Private m_minSize As Integer = 0

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
        End Sub

        ''' <summary>Number of rows, fixed ones included. Setting it adds empty rows or drops rows at the end.</summary>
        Public Property Count() As Integer
            Get
                Return m_list.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                ' A bound grid has one row per record of its data source, so its count is not set here.
                If m_grid.IsBound Then Exit Property
                SetCountInternal(value)
            End Set
        End Property

        Friend Sub SetCountInternal(ByVal value As Integer)
            If value = m_list.Count Then Exit Sub
            If value > m_list.Count Then
                Dim cols As Integer = m_grid.Cols.Count
                Do While m_list.Count < value
                    Dim r As New Row(m_grid, cols)
                    r.m_index = m_list.Count
                    m_list.Add(r)
                Loop
            Else
                m_list.RemoveRange(value, m_list.Count - value)
            End If
            m_grid.ViewChanged(True)
        End Sub

        ''' <summary>Number of fixed (header) rows at the top.</summary>
        Public Property Fixed() As Integer
            Get
                Return m_fixed
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                m_fixed = value
                If m_list.Count < value Then SetCountInternal(value)
                m_grid.ViewChanged(True)
            End Set
        End Property

        ''' <summary>Row height in pixels.</summary>
        Public Property DefaultSize() As Integer
            Get
                Return m_defaultSize
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then m_defaultSize = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        ''' <summary>Smallest row height in pixels.</summary>
        Public Property MinSize() As Integer
            Get
                Return m_minSize
            End Get
            Set(ByVal value As Integer)
                m_minSize = Math.Max(0, value)
                m_grid.ViewChanged(True)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return m_list(index)
            End Get
        End Property

        ''' <summary>Appends an empty row (a new record when the grid is bound).</summary>
        Public Function Add() As Row
            If m_grid.IsBound Then
                m_grid.AddBoundRecord()
                Return m_list(m_list.Count - 1)
            End If
            Return Insert(m_list.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As Row
            If m_grid.IsBound Then Throw New InvalidOperationException("Rows cannot be inserted into a bound grid.")
            Dim r As New Row(m_grid, m_grid.Cols.Count)
            m_list.Insert(index, r)
            Renumber(index)
            m_grid.ViewChanged(True)
            Return r
        End Function

        Public Sub Remove(ByVal index As Integer)
            If m_grid.IsBound AndAlso index >= m_fixed Then
                m_grid.RemoveBoundRecord(index)
                Exit Sub
            End If
            m_list.RemoveAt(index)
            Renumber(index)
            m_grid.ViewChanged(True)
        End Sub

        Friend Sub Renumber(ByVal fromIndex As Integer)
            For i As Integer = Math.Max(0, fromIndex) To m_list.Count - 1
                m_list(i).m_index = i
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

    ''' <summary>The grid's columns; the first Fixed columns are fixed, the next Frozen ones do not scroll.</summary>
    Public Class ColumnCollection
        Implements IEnumerable

        Private ReadOnly m_grid As C1FlexGrid
        Friend ReadOnly m_list As New List(Of Column)
        Private m_fixed As Integer = 1
        Private m_frozen As Integer = 0
        Private m_defaultSize As Integer = 75

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_grid = grid
        End Sub

        ''' <summary>Number of columns, fixed ones included. Setting it adds empty columns or drops columns at the end.</summary>
        Public Property Count() As Integer
            Get
                Return m_list.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                Do While m_list.Count < value
                    Insert(m_list.Count)
                Loop
                Do While m_list.Count > value
                    Remove(m_list.Count - 1)
                Loop
            End Set
        End Property

        Public Property Fixed() As Integer
            Get
                Return m_fixed
            End Get
            Set(ByVal value As Integer)
                m_fixed = Math.Max(0, value)
                If m_list.Count < m_fixed Then Count = m_fixed
                m_grid.ViewChanged(True)
            End Set
        End Property

        ''' <summary>Number of scrollable columns, after the fixed ones, that stay in place when scrolling.</summary>
        Public Property Frozen() As Integer
            Get
                Return m_frozen
            End Get
            Set(ByVal value As Integer)
                m_frozen = Math.Max(0, value)
                m_grid.ViewChanged(True)
            End Set
        End Property

        ''' <summary>Default column width in pixels.</summary>
        Public Property DefaultSize() As Integer
            Get
                Return m_defaultSize
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then m_defaultSize = value
                m_grid.ViewChanged(True)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return m_list(index)
            End Get
        End Property

        ''' <summary>The column whose Name is that (case-insensitive).</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("No column is named '" & name & "'.", "name")
                Return m_list(i)
            End Get
        End Property

        Public Function IndexOf(ByVal name As String) As Integer
            For i As Integer = 0 To m_list.Count - 1
                If String.Equals(m_list(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Function Contains(ByVal name As String) As Boolean
            Return IndexOf(name) >= 0
        End Function

        Public Function Add() As Column
            Return Insert(m_list.Count)
        End Function

        ''' <summary>Inserts an empty column; every row gets an empty cell at that place.</summary>
        Public Function Insert(ByVal index As Integer) As Column
            Dim c As New Column(m_grid)
            m_list.Insert(index, c)
            For Each r As Row In m_grid.Rows.m_list
                r.m_cells.Insert(index, Nothing)
                If r.m_styles IsNot Nothing AndAlso r.m_styles.Count > index Then r.m_styles.Insert(index, Nothing)
            Next
            Renumber(index)
            m_grid.ViewChanged(True)
            Return c
        End Function

        ''' <summary>Removes a column and its cells from every row.</summary>
        Public Sub Remove(ByVal index As Integer)
            m_list.RemoveAt(index)
            For Each r As Row In m_grid.Rows.m_list
                If index < r.m_cells.Count Then r.m_cells.RemoveAt(index)
                If r.m_styles IsNot Nothing AndAlso index < r.m_styles.Count Then r.m_styles.RemoveAt(index)
            Next
            Renumber(index)
            m_grid.ViewChanged(True)
        End Sub

        Friend Sub Renumber(ByVal fromIndex As Integer)
            For i As Integer = Math.Max(0, fromIndex) To m_list.Count - 1
                m_list(i).m_index = i
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

End Namespace

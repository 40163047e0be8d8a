' Stand-in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid) cell styles, written from the program's calls:
' CellStyle (a named style with DataType and colours), CellStyleCollection (built from the designer's
' style string, looked up by name, Add), and CellRange (a block of cells whose Style is set, or which is cleared).

Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    ''' <summary>A named cell style. Colours and font are used when the cell is drawn; DataType converts values
    ''' stored in the cell.</summary>
    Public Class CellStyle
        Private ReadOnly m_name As String
        Private m_dataType As Type
        Private m_backColor As Color = Color.Empty
        Private m_foreColor As Color = Color.Empty
        Private m_font As Font

        Friend Sub New(ByVal name As String)
            m_name = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

        Public Property DataType() As Type
            Get
                Return m_dataType
            End Get
            Set(ByVal value As Type)
                m_dataType = value
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return m_backColor
            End Get
            Set(ByVal value As Color)
                m_backColor = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return m_foreColor
            End Get
            Set(ByVal value As Color)
                m_foreColor = value
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return m_font
            End Get
            Set(ByVal value As Font)
                m_font = value
            End Set
        End Property

        ''' <summary>Reads "Key:Value;Key:Value;" as written in the designer's style strings. Only BackColor,
        ''' ForeColor, Font and DataType are taken; anything else is ignored.</summary>
        Friend Sub ParseDefinition(ByVal definition As String)
            If String.IsNullOrEmpty(definition) Then Exit Sub
            For Each part As String In definition.Split(";"c)
                Dim i As Integer = part.IndexOf(":"c)
                If i <= 0 Then Continue For
                Dim key As String = part.Substring(0, i).Trim()
                Dim value As String = part.Substring(i + 1).Trim().Trim(""""c)
                Try
                    Select Case key.ToLowerInvariant()
                        Case "backcolor"
                            m_backColor = ParseColor(value)
                        Case "forecolor"
                            m_foreColor = ParseColor(value)
                        Case "font"
                            m_font = CType(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(value), Font)
                        Case "datatype"
                            m_dataType = System.Type.GetType(value, False, True)
                    End Select
                Catch ex As System.Exception
                    ' An entry the stand-in cannot read leaves that attribute at its default.
                End Try
            Next
        End Sub

        Friend Shared Function ParseColor(ByVal value As String) As Color
            If String.IsNullOrEmpty(value) Then Return Color.Empty
            Dim parts As String() = value.Split(","c)
            If parts.Length = 3 OrElse parts.Length = 4 Then
                Dim n(parts.Length - 1) As Integer
                For k As Integer = 0 To parts.Length - 1
                    n(k) = Integer.Parse(parts(k).Trim(), Globalization.CultureInfo.InvariantCulture)
                Next
                If parts.Length = 3 Then Return Color.FromArgb(n(0), n(1), n(2))
                Return Color.FromArgb(n(0), n(1), n(2), n(3))
            End If
            Return ColorTranslator.FromHtml(value)
        End Function
    End Class

    ''' <summary>The grid's named styles. Built from the designer's string "Name{Key:Value;...}" entries
    ''' separated by tabs; a style asked for by a name that is not there is created empty.</summary>
    Public Class CellStyleCollection
        Implements IEnumerable

        Private ReadOnly m_styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_order As New List(Of CellStyle)

        Public Sub New()
        End Sub

        Public Sub New(ByVal definition As String)
            Parse(definition)
        End Sub

        Friend Sub Parse(ByVal definition As String)
            If String.IsNullOrEmpty(definition) Then Exit Sub
            Dim pos As Integer = 0
            Do While pos < definition.Length
                Dim open As Integer = definition.IndexOf("{"c, pos)
                If open < 0 Then Exit Do
                Dim close As Integer = definition.IndexOf("}"c, open)
                If close < 0 Then Exit Do
                Dim name As String = definition.Substring(pos, open - pos).Trim(ChrW(9), ChrW(13), ChrW(10), " "c)
                If name.Length > 0 Then
                    Item(name).ParseDefinition(definition.Substring(open + 1, close - open - 1))
                End If
                pos = close + 1
            Loop
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                If name Is Nothing Then name = ""
                Dim s As CellStyle = Nothing
                If Not m_styles.TryGetValue(name, s) Then
                    s = New CellStyle(name)
                    m_styles(name) = s
                    m_order.Add(s)
                End If
                Return s
            End Get
        End Property

        ''' <summary>Adds a new style with that name (an existing one of that name is replaced).</summary>
        Public Function Add(ByVal name As String) As CellStyle
            If name Is Nothing Then name = ""
            Dim s As New CellStyle(name)
            Dim old As CellStyle = Nothing
            If m_styles.TryGetValue(name, old) Then m_order.Remove(old)
            m_styles(name) = s
            m_order.Add(s)
            Return s
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return m_order.Count
            End Get
        End Property

        Public Function Contains(ByVal name As String) As Boolean
            Return name IsNot Nothing AndAlso m_styles.ContainsKey(name)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_order.GetEnumerator()
        End Function
    End Class

    ''' <summary>A block of cells from (r1, c1) to (r2, c2) of one grid.</summary>
    Public Class CellRange
        Private ReadOnly m_grid As C1FlexGrid
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            m_grid = grid
            r1 = Math.Min(row1, row2)
            r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2)
            c2 = Math.Max(col1, col2)
        End Sub

        ''' <summary>The style of the range's first cell; setting it gives every cell of the range that style.</summary>
        Public Property Style() As CellStyle
            Get
                Return m_grid.GetCellStyle(r1, c1)
            End Get
            Set(ByVal value As CellStyle)
                m_grid.SetRangeStyle(Me, value)
            End Set
        End Property

        Public Property Data() As Object
            Get
                Return m_grid.GetData(r1, c1)
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        m_grid.SetData(r, c, value)
                    Next
                Next
            End Set
        End Property

        Public Sub Clear(ByVal flags As ClearFlags)
            m_grid.ClearRange(Me, flags)
        End Sub
    End Class

    ''' <summary>Arguments of BeforeEdit / AfterEdit: the cell, and Cancel to refuse the edit.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs

        Private ReadOnly m_row As Integer
        Private ReadOnly m_col As Integer
        Private m_cancel As Boolean

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            m_row = row
            m_col = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return m_row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return m_col
            End Get
        End Property

        Public Property Cancel() As Boolean
            Get
                Return m_cancel
            End Get
            Set(ByVal value As Boolean)
                m_cancel = value
            End Set
        End Property
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

End Namespace

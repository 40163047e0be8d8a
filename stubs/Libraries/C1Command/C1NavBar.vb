' Stand-in for ComponentOne's C1NavBar (C1.Win.C1Command), written from the program's calls: an Outlook-style
' navigation bar. Its C1NavBarPanel children (added with Controls.Add) are its Panels; each panel has a button in
' the stack at the bottom of the bar. Clicking a button shows that panel under the header and raises the panel's
' Click. A panel is offered only while both its PanelVisible and its Button.Visible are True.

Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum CollapseDirectionEnum
        Inside = 0
        Outside = 1
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2010Silver = 1
    End Enum

    <DesignerCategory("Code")>
    Public Class C1NavBar
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_panels As New List(Of C1NavBarPanel)
        Private ReadOnly m_panelCollection As C1NavBarPanelCollection
        Private m_selected As C1NavBarPanel
        Private m_hot As C1NavBarPanel
        Private m_initializing As Boolean

        Private m_allowCollapse As Boolean
        Private m_buttonFont As Font
        Private m_collapseDirection As CollapseDirectionEnum = CollapseDirectionEnum.Inside
        Private m_panelHeaderFont As Font
        Private m_sectionHeaderFont As Font
        Private m_sectionHeaderIndent As Integer = 8
        Private m_showOptionsMenu As Boolean = True
        Private m_stackButtonCount As Integer = 12
        Private m_stripHeight As Integer = 32
        Private m_textImageGap As Integer = 4
        Private m_visualStyle As Global.C1.Win.C1Command.VisualStyle = Global.C1.Win.C1Command.VisualStyle.Custom
        Private m_visualStyleBase As Global.C1.Win.C1Command.VisualStyle = Global.C1.Win.C1Command.VisualStyle.Office2010Silver

        ' Layout worked out by LayoutBar: the button rectangles (stack and overflow strip) and the header.
        Private ReadOnly m_buttonRects As New List(Of KeyValuePair(Of C1NavBarPanel, Rectangle))
        Private m_headerRect As Rectangle

        Public Sub New()
            m_panelCollection = New C1NavBarPanelCollection(m_panels)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>The bar's panels, in the order they were added.</summary>
        Public ReadOnly Property Panels() As C1NavBarPanelCollection
            Get
                Return m_panelCollection
            End Get
        End Property

        ''' <summary>The panel shown under the header.</summary>
        Public Property SelectedPanel() As C1NavBarPanel
            Get
                Return m_selected
            End Get
            Set(ByVal value As C1NavBarPanel)
                If value IsNot Nothing AndAlso Not m_panels.Contains(value) Then Exit Property
                m_selected = value
                RequestLayout()
            End Set
        End Property

        ''' <summary>
        ''' In this stub the value is only stored and nothing reads it, so the bar never collapses,
        ''' unlike the ComponentOne control, where it lets the user collapse the bar.
        ''' </summary>
        Public Property AllowCollapse() As Boolean
            Get
                Return m_allowCollapse
            End Get
            Set(ByVal value As Boolean)
                m_allowCollapse = value
            End Set
        End Property

        Public Property CollapseDirection() As CollapseDirectionEnum
            Get
                Return m_collapseDirection
            End Get
            Set(ByVal value As CollapseDirectionEnum)
                m_collapseDirection = value
            End Set
        End Property

        Public Property ButtonFont() As Font
            Get
                Return If(m_buttonFont, Font)
            End Get
            Set(ByVal value As Font)
                m_buttonFont = value
                RequestLayout()
            End Set
        End Property

        Public Property PanelHeaderFont() As Font
            Get
                Return If(m_panelHeaderFont, Font)
            End Get
            Set(ByVal value As Font)
                m_panelHeaderFont = value
                RequestLayout()
            End Set
        End Property

        Public Property SectionHeaderFont() As Font
            Get
                Return If(m_sectionHeaderFont, Font)
            End Get
            Set(ByVal value As Font)
                m_sectionHeaderFont = value
                Invalidate(True)
            End Set
        End Property

        Public Property SectionHeaderIndent() As Integer
            Get
                Return m_sectionHeaderIndent
            End Get
            Set(ByVal value As Integer)
                m_sectionHeaderIndent = value
                Invalidate(True)
            End Set
        End Property

        ''' <summary>
        ''' In this stub the value is only stored and no options menu is ever drawn or shown, unlike
        ''' the ComponentOne control, which uses it to show or hide the menu of bar options.
        ''' </summary>
        Public Property ShowOptionsMenu() As Boolean
            Get
                Return m_showOptionsMenu
            End Get
            Set(ByVal value As Boolean)
                m_showOptionsMenu = value
            End Set
        End Property

        ''' <summary>How many buttons the stack shows as full-width rows; the rest go in the strip below as icons.</summary>
        Public Property StackButtonCount() As Integer
            Get
                Return m_stackButtonCount
            End Get
            Set(ByVal value As Integer)
                m_stackButtonCount = Math.Max(0, value)
                RequestLayout()
            End Set
        End Property

        ''' <summary>Height of the grip strip between the panel and the button stack.</summary>
        Public Property StripHeight() As Integer
            Get
                Return m_stripHeight
            End Get
            Set(ByVal value As Integer)
                m_stripHeight = Math.Max(0, value)
                RequestLayout()
            End Set
        End Property

        Public Property TextImageGap() As Integer
            Get
                Return m_textImageGap
            End Get
            Set(ByVal value As Integer)
                m_textImageGap = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' In this stub a new style only repaints, and the painting code never reads it, so every
        ''' style looks the same, unlike the ComponentOne control, which changes its appearance to
        ''' match the chosen style.
        ''' </summary>
        Public Property VisualStyle() As Global.C1.Win.C1Command.VisualStyle
            Get
                Return m_visualStyle
            End Get
            Set(ByVal value As Global.C1.Win.C1Command.VisualStyle)
                m_visualStyle = value
                Invalidate()
            End Set
        End Property

        Public Property VisualStyleBase() As Global.C1.Win.C1Command.VisualStyle
            Get
                Return m_visualStyleBase
            End Get
            Set(ByVal value As Global.C1.Win.C1Command.VisualStyle)
                m_visualStyleBase = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
            RequestLayout()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim p As C1NavBarPanel = TryCast(e.Control, C1NavBarPanel)
            If p IsNot Nothing AndAlso Not m_panels.Contains(p) Then
                m_panels.Add(p)
                p.Owner = Me
                RequestLayout()
            End If
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            Dim p As C1NavBarPanel = TryCast(e.Control, C1NavBarPanel)
            If p IsNot Nothing Then
                m_panels.Remove(p)
                If p.Owner Is Me Then p.Owner = Nothing
                If m_selected Is p Then m_selected = Nothing
                RequestLayout()
            End If
        End Sub

        ''' <summary>Lays the bar out again; safe to call from any thread (a background permission check hides buttons).</summary>
        Friend Sub RequestLayout()
            If m_initializing Then Exit Sub
            If IsHandleCreated AndAlso InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf RequestLayout))
                Exit Sub
            End If
            LayoutBar()
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If Not m_initializing Then LayoutBar()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            RequestLayout()
        End Sub

        Private Function ButtonHeight() As Integer
            Return Math.Max(CInt(Math.Ceiling(ButtonFont.GetHeight())) + 14, 30)
        End Function

        Private Function HeaderHeight() As Integer
            Return CInt(Math.Ceiling(PanelHeaderFont.GetHeight())) + 10
        End Function

        Private Function OfferedPanels() As List(Of C1NavBarPanel)
            Dim list As New List(Of C1NavBarPanel)
            For Each p As C1NavBarPanel In m_panels
                If p.PanelVisible AndAlso p.Button.Visible Then list.Add(p)
            Next
            Return list
        End Function

        Private Sub LayoutBar()
            Dim offered As List(Of C1NavBarPanel) = OfferedPanels()
            If m_selected Is Nothing OrElse Not offered.Contains(m_selected) Then
                m_selected = If(offered.Count > 0, offered(0), Nothing)
            End If
            m_buttonRects.Clear()
            Dim w As Integer = ClientSize.Width
            Dim h As Integer = ClientSize.Height
            Dim bh As Integer = ButtonHeight()
            Dim stacked As Integer = Math.Min(offered.Count, m_stackButtonCount)
            Dim overflow As Integer = offered.Count - stacked
            Dim stripRow As Integer = If(overflow > 0, bh, 0)
            Dim bottomTop As Integer = h - stripRow - stacked * bh
            For i As Integer = 0 To stacked - 1
                m_buttonRects.Add(New KeyValuePair(Of C1NavBarPanel, Rectangle)(offered(i), New Rectangle(0, bottomTop + i * bh, w, bh)))
            Next
            For i As Integer = 0 To overflow - 1
                Dim x As Integer = w - (overflow - i) * bh
                m_buttonRects.Add(New KeyValuePair(Of C1NavBarPanel, Rectangle)(offered(stacked + i), New Rectangle(x, h - stripRow, bh, stripRow)))
            Next
            Dim hh As Integer = HeaderHeight()
            m_headerRect = New Rectangle(0, 0, w, hh)
            Dim panelTop As Integer = hh
            Dim panelBottom As Integer = bottomTop - If(stacked > 0, m_stripHeight, 0)
            For Each p As C1NavBarPanel In m_panels
                If p Is m_selected Then
                    p.SetBounds(0, panelTop, w, Math.Max(panelBottom - panelTop, 0))
                    p.ShowInBar(True)
                Else
                    p.ShowInBar(False)
                End If
            Next
        End Sub

        Private Function HitButton(ByVal pt As Point) As C1NavBarPanel
            For Each kv As KeyValuePair(Of C1NavBarPanel, Rectangle) In m_buttonRects
                If kv.Value.Contains(pt) Then Return kv.Key
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim p As C1NavBarPanel = HitButton(e.Location)
            If p IsNot m_hot Then
                m_hot = p
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            If m_hot IsNot Nothing Then
                m_hot = Nothing
                Invalidate()
            End If
        End Sub

        ''' <summary>A click on a button shows its panel and raises the panel's Click.</summary>
        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim p As C1NavBarPanel = HitButton(e.Location)
            If p Is Nothing Then Exit Sub
            SelectedPanel = p
            p.RaiseButtonClick()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim dark As Color = ControlPaint.Dark(BackColor)
            ' Header: the selected panel's header text.
            Using hb As New SolidBrush(ControlPaint.Light(dark))
                g.FillRectangle(hb, m_headerRect)
            End Using
            If m_selected IsNot Nothing Then
                Dim title As String = m_selected.Button.PanelHeader
                If String.IsNullOrEmpty(title) Then title = m_selected.Button.Text
                Dim tr As Rectangle = m_headerRect
                tr.Inflate(-4, 0)
                TextRenderer.DrawText(g, title, PanelHeaderFont, tr, Color.White, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End If
            ' Grip strip above the stack.
            If m_buttonRects.Count > 0 AndAlso m_stripHeight > 0 Then
                Dim top As Integer = m_buttonRects(0).Value.Top - m_stripHeight
                Using sb As New SolidBrush(dark)
                    g.FillRectangle(sb, 0, top, ClientSize.Width, m_stripHeight)
                End Using
            End If
            For Each kv As KeyValuePair(Of C1NavBarPanel, Rectangle) In m_buttonRects
                DrawButton(g, kv.Key, kv.Value)
            Next
        End Sub

        Private Sub DrawButton(ByVal g As Graphics, ByVal p As C1NavBarPanel, ByVal r As Rectangle)
            Dim back As Color = BackColor
            If p Is m_selected Then
                back = ControlPaint.Dark(BackColor, 0.1F)
            ElseIf p Is m_hot Then
                back = ControlPaint.Light(BackColor)
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, r)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            Dim x As Integer = r.X + 6
            Dim img As Image = p.Button.DisplayImage
            If img IsNot Nothing Then
                Dim size As Integer = Math.Min(r.Height - 6, Math.Max(img.Height, 16))
                g.DrawImage(img, New Rectangle(x, r.Y + (r.Height - size) \ 2, size, size))
                x += size + m_textImageGap
            End If
            If r.Width > r.Height Then
                Dim tr As New Rectangle(x, r.Y, r.Right - x - 4, r.Height)
                TextRenderer.DrawText(g, p.Button.Text, ButtonFont, tr, ForeColorFor(back), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End If
        End Sub

        Private Function ForeColorFor(ByVal back As Color) As Color
            ' The bar's ForeColor when it stands out from the background, else black or white.
            If Math.Abs(ForeColor.GetBrightness() - back.GetBrightness()) > 0.3F Then Return ForeColor
            Return If(back.GetBrightness() > 0.5F, Color.Black, Color.White)
        End Function
    End Class

    ''' <summary>The panels of a C1NavBar, by position or in a For Each.</summary>
    Public Class C1NavBarPanelCollection
        Implements IEnumerable

        Private ReadOnly m_list As List(Of C1NavBarPanel)

        Friend Sub New(ByVal list As List(Of C1NavBarPanel))
            m_list = list
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1NavBarPanel
            Get
                Return m_list(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' A copy, so a panel hidden or removed during the loop does not break it.
            Return New List(Of C1NavBarPanel)(m_list).GetEnumerator()
        End Function
    End Class

End Namespace

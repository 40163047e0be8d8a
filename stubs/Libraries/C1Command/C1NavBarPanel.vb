' Stand-in for ComponentOne's C1NavBarPanel and C1NavBarButton (C1.Win.C1Command), written from the program's
' calls: a panel of a C1NavBar holding its own child controls, with the button (Text, PanelHeader, Image,
' Visible) that the bar shows for it, an ID, PanelVisible, and the Click raised when its button is clicked.

Imports System.ComponentModel

Namespace C1.Win.C1Command

    <DesignerCategory("Code")>
    Public Class C1NavBarPanel
        Inherits Panel

        Private ReadOnly m_button As C1NavBarButton
        Private m_owner As C1NavBar
        Private m_id As Integer
        Private m_panelVisible As Boolean = True

        Public Sub New()
            m_button = New C1NavBarButton(Me)
            AutoScroll = True
        End Sub

        ''' <summary>The button the bar shows for this panel.</summary>
        Public ReadOnly Property Button() As C1NavBarButton
            Get
                Return m_button
            End Get
        End Property

        Public Property ID() As Integer
            Get
                Return m_id
            End Get
            Set(ByVal value As Integer)
                m_id = value
            End Set
        End Property

        ''' <summary>False takes the panel and its button out of the bar.</summary>
        Public Property PanelVisible() As Boolean
            Get
                Return m_panelVisible
            End Get
            Set(ByVal value As Boolean)
                m_panelVisible = value
                RelayoutOwner()
            End Set
        End Property

        Friend Property Owner() As C1NavBar
            Get
                Return m_owner
            End Get
            Set(ByVal value As C1NavBar)
                m_owner = value
            End Set
        End Property

        Friend Sub RelayoutOwner()
            If m_owner IsNot Nothing Then m_owner.RequestLayout()
        End Sub

        ''' <summary>Shown when it is the bar's selected panel, hidden otherwise.</summary>
        Friend Sub ShowInBar(ByVal shown As Boolean)
            ' Set every time: the Visible getter also reports the parents, so it cannot tell what was set here.
            Visible = shown
        End Sub

        Friend Sub RaiseButtonClick()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The button of a C1NavBarPanel in the bar's stack.</summary>
    Public Class C1NavBarButton
        Private ReadOnly m_panel As C1NavBarPanel
        Private m_text As String = ""
        Private m_panelHeader As String = ""
        Private m_image As Image
        Private m_imageTransparentColor As Color = Color.Transparent
        Private m_displayImage As Image
        Private m_visible As Boolean = True

        Friend Sub New(ByVal panel As C1NavBarPanel)
            m_panel = panel
        End Sub

        Public Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = If(value, "")
                m_panel.RelayoutOwner()
            End Set
        End Property

        ''' <summary>Text of the bar's header while the panel is shown (the button's Text when empty).</summary>
        Public Property PanelHeader() As String
            Get
                Return m_panelHeader
            End Get
            Set(ByVal value As String)
                m_panelHeader = If(value, "")
                m_panel.RelayoutOwner()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return m_image
            End Get
            Set(ByVal value As Image)
                m_image = value
                m_displayImage = Nothing
                m_panel.RelayoutOwner()
            End Set
        End Property

        ''' <summary>Colour of the image drawn as transparent.</summary>
        Public Property ImageTransparentColor() As Color
            Get
                Return m_imageTransparentColor
            End Get
            Set(ByVal value As Color)
                m_imageTransparentColor = value
                m_displayImage = Nothing
                m_panel.RelayoutOwner()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
                m_panel.RelayoutOwner()
            End Set
        End Property

        ''' <summary>The image as drawn, with ImageTransparentColor made transparent.</summary>
        Friend ReadOnly Property DisplayImage() As Image
            Get
                If m_image Is Nothing Then Return Nothing
                If m_displayImage Is Nothing Then
                    If m_imageTransparentColor.A = 0 Then
                        m_displayImage = m_image
                    Else
                        Dim bmp As New Bitmap(m_image)
                        bmp.MakeTransparent(m_imageTransparentColor)
                        m_displayImage = bmp
                    End If
                End If
                Return m_displayImage
            End Get
        End Property
    End Class

    ''' <summary>A caption line inside a panel, in the bar's SectionHeaderFont.</summary>
    <DesignerCategory("Code")>
    Public Class C1NavBarSectionHeader
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Private Function Bar() As C1NavBar
            Dim c As Control = Parent
            Do While c IsNot Nothing AndAlso Not TypeOf c Is C1NavBar
                c = c.Parent
            Loop
            Return DirectCast(c, C1NavBar)
        End Function

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim nb As C1NavBar = Bar()
            Dim f As Font = If(nb IsNot Nothing, nb.SectionHeaderFont, Font)
            Dim indent As Integer = If(nb IsNot Nothing, nb.SectionHeaderIndent, 8)
            Dim back As Color = ControlPaint.Dark(If(Parent IsNot Nothing, Parent.BackColor, BackColor), 0.05F)
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            Dim r As New Rectangle(indent, 0, Math.Max(ClientSize.Width - indent, 0), ClientSize.Height)
            TextRenderer.DrawText(e.Graphics, Text, f, r, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub
    End Class

    ''' <summary>A horizontal line separating parts of a panel.</summary>
    <DesignerCategory("Code")>
    Public Class C1NavBarHorizontalRule
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Protected Overrides ReadOnly Property DefaultSize() As Size
            Get
                Return New Size(100, 2)
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim back As Color = If(Parent IsNot Nothing, Parent.BackColor, BackColor)
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
            Dim y As Integer = ClientSize.Height \ 2
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, ClientSize.Width, y)
            If ClientSize.Height > 1 Then e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, ClientSize.Width, y + 1)
        End Sub
    End Class

End Namespace

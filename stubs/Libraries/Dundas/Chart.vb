' Stand-in for Dundas.Charting.WinControl (Dundas Chart for Windows Forms), written from the program's use in
' frmReportes (designer and frmReportes.ChartIngMercado.vb) and frmReembolsos (designer): a Chart control holding ChartAreas,
' Series, Legends and Titles; series bound with Points.DataBindXY(reader, "xField", reader, "yField"); column
' charts with value labels, axis titles, label formats, interval, palette, colours and shadow.
' The control draws the chart itself with System.Drawing (ChartDibujo.vb), because the framework chart of Mono
' (System.Windows.Forms.DataVisualization) is not implemented there.
Imports System.ComponentModel
Imports System.Drawing

Namespace Dundas.Charting.WinControl

    Public Enum ChartColorPalette
        None = 0
        Bright
        Grayscale
        Excel
        Light
        Pastel
        EarthTones
        SemiTransparent
        Berry
        Chocolate
        Fire
        SeaGreen
        BrightPastel
    End Enum

    Public Enum Docking
        Top = 0
        Right
        Bottom
        Left
    End Enum

    Public Enum SeriesChartType
        Point = 0
        Line
        Bar
        Column
        Area
        Pie
    End Enum

    ''' <summary>The chart control.</summary>
    Public Class Chart
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Private ReadOnly colAreas As ChartAreaCollection
        Private ReadOnly colSeries As SeriesCollection
        Private ReadOnly colLeyendas As LegendCollection
        Private ReadOnly colTitulos As TitleCollection
        Private enmPaleta As ChartColorPalette = ChartColorPalette.None
        Private objFuente As Object

        Public Sub New()
            colAreas = New ChartAreaCollection(Me)
            colSeries = New SeriesCollection(Me)
            colLeyendas = New LegendCollection(Me)
            colTitulos = New TitleCollection(Me)
            SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.UserPaint Or
                     System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or System.Windows.Forms.ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ChartAreas As ChartAreaCollection
            Get
                Return colAreas
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Series As SeriesCollection
            Get
                Return colSeries
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Legends As LegendCollection
            Get
                Return colLeyendas
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Titles As TitleCollection
            Get
                Return colTitulos
            End Get
        End Property

        ''' <summary>The colour set for series that have no colour of their own.</summary>
        Public Property Palette As ChartColorPalette
            Get
                Return enmPaleta
            End Get
            Set(ByVal value As ChartColorPalette)
                enmPaleta = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The object the chart's data came from. The program binds each series itself through
        ''' Points.DataBindXY, so the value is only kept, never read again by the chart.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property DataSource As Object
            Get
                Return objFuente
            End Get
            Set(ByVal value As Object)
                objFuente = value
            End Set
        End Property

        ''' <summary>Where each data point was drawn last, for HitTest.</summary>
        Friend ReadOnly lstZonas As New List(Of HitTestResult)

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            lstZonas.Clear()
            ChartDibujo.Dibujar(Me, e.Graphics, ClientRectangle)
        End Sub

        ''' <summary>The data point drawn under (x, y), else a result of type Nothing.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            For i As Integer = lstZonas.Count - 1 To 0 Step -1
                If lstZonas(i).Zona.Contains(x, y) Then Return lstZonas(i)
            Next
            Return New HitTestResult()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
    End Class

    ''' <summary>A plotting area with its two axes.</summary>
    Public Class ChartArea
        Public Property Name As String = ""
        Public ReadOnly Property AxisX As New Axis()
        Public ReadOnly Property AxisY As New Axis()
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle()
    End Class

    ''' <summary>3D look of an area (kept; the stand-in draws areas flat, with the series' shadow).</summary>
    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
        Public Property Perspective As Integer
    End Class

    ''' <summary>An axis of a chart area: title, title font, label format, interval, margin.</summary>
    Public Class Axis
        Private objEtiqueta As New Label()

        Public Property Title As String = ""
        Public Property TitleFont As Font = New Font("Microsoft Sans Serif", 8)
        ''' <summary>Whether labels that do not fit side by side are turned to be drawn upright.</summary>
        Public Property LabelsAutoFit As Boolean = True
        ''' <summary>Whether half a category is left free at both ends of the axis.</summary>
        Public Property Margin As Boolean = True
        ''' <summary>Distance between labels (in categories on the X axis); 0 chooses one that fits.</summary>
        Public Property Interval As Double

        Public Property LabelStyle As Label
            Get
                Return objEtiqueta
            End Get
            Set(ByVal value As Label)
                objEtiqueta = If(value, New Label())
            End Set
        End Property
    End Class

    ''' <summary>Axis label style: the number format of the labels (e.g. "c").</summary>
    Public Class Label
        Public Property Format As String = ""
    End Class

    Public Class Legend
        Public Property Name As String = ""
        Public Property Title As String = ""
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property Color As Color = Color.Black
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property Docking As Docking = Docking.Top
    End Class

    ''' <summary>One point of a series: its category text (or X value) and its Y value.</summary>
    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    ''' <summary>What HitTest found: a data point of a series, or nothing.</summary>
    Public Class HitTestResult
        Friend Zona As RectangleF
        Public Property ChartElementType As ChartElementType = ChartElementType.Nothing
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property AxisLabel As String = ""
        Public Property YValue As Double
        Public Property IsEmpty As Boolean
    End Class

    ''' <summary>A data series: its points, chart type, colours, value labels and custom attributes.</summary>
    Public Class Series
        Private ReadOnly colPuntos As DataPointCollection
        Private ReadOnly dicAtributos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend Propietario As Chart

        Public Sub New()
            colPuntos = New DataPointCollection(Me)
        End Sub

        Public Property Name As String = ""
        ''' <summary>The name of the chart area the series is drawn in ("" = the first area).</summary>
        Public Property ChartArea As String = ""
        Public Property Type As SeriesChartType = SeriesChartType.Column
        Public Property ShowLabelAsValue As Boolean
        Public Property LabelFormat As String = ""
        ''' <summary>Fill colour; Color.Empty takes the chart palette's colour.</summary>
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property ShadowOffset As Integer

        ''' <summary>A custom attribute of the series, e.g. Series("LabelStyle") = "Top".</summary>
        Default Public Property Item(ByVal name As String) As String
            Get
                Dim v As String = Nothing
                Return If(dicAtributos.TryGetValue(name, v), v, "")
            End Get
            Set(ByVal value As String)
                dicAtributos(name) = value
            End Set
        End Property

        Public ReadOnly Property Points As DataPointCollection
            Get
                Return colPuntos
            End Get
        End Property
    End Class

    ''' <summary>The points of a series.</summary>
    Public Class DataPointCollection
        Implements IEnumerable

        Private ReadOnly objSerie As Series
        Private ReadOnly lstPuntos As New List(Of DataPoint)

        Friend Sub New(ByVal serie As Series)
            objSerie = serie
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstPuntos.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As DataPoint
            Get
                Return lstPuntos(index)
            End Get
        End Property

        ''' <summary>
        ''' Replaces the points with one point per record: X from field <paramref name="xField"/> of
        ''' <paramref name="xValue"/>, Y from field <paramref name="yFields"/> of <paramref name="yValue"/>. When both
        ''' sources are the same data reader it is read once to its end. Text X values become the points' axis labels
        ''' (the points are then numbered 1, 2, ...); a null Y gives an empty point.
        ''' </summary>
        Public Sub DataBindXY(ByVal xValue As IEnumerable, ByVal xField As String, ByVal yValue As IEnumerable, ByVal yFields As String)
            If xValue Is Nothing Then Throw New ArgumentNullException(NameOf(xValue))
            If yValue Is Nothing Then Throw New ArgumentNullException(NameOf(yValue))
            lstPuntos.Clear()
            Dim lector As IDataReader = TryCast(xValue, IDataReader)
            If lector IsNot Nothing AndAlso xValue Is yValue Then
                While lector.Read()
                    AgregarPunto(lector(xField), lector(yFields))
                End While
            Else
                Dim eX As IEnumerator = xValue.GetEnumerator()
                Dim eY As IEnumerator = yValue.GetEnumerator()
                While eX.MoveNext() And eY.MoveNext()
                    AgregarPunto(ValorCampo(eX.Current, xField), ValorCampo(eY.Current, yFields))
                End While
            End If
            If objSerie.Propietario IsNot Nothing Then objSerie.Propietario.Invalidate()
        End Sub

        Private Sub AgregarPunto(ByVal x As Object, ByVal y As Object)
            Dim p As New DataPoint()
            If x Is Nothing OrElse TypeOf x Is DBNull Then
                p.XValue = lstPuntos.Count + 1
            ElseIf TypeOf x Is DateTime Then
                p.XValue = DirectCast(x, DateTime).ToOADate()
                p.AxisLabel = DirectCast(x, DateTime).ToShortDateString()
            ElseIf TypeOf x Is String OrElse Not IsNumeric(x) Then
                p.XValue = lstPuntos.Count + 1
                p.AxisLabel = CStr(x)
            Else
                p.XValue = CDbl(x)
            End If
            If y Is Nothing OrElse TypeOf y Is DBNull Then
                p.IsEmpty = True
            Else
                p.YValue = CDbl(y)
            End If
            lstPuntos.Add(p)
        End Sub

        ''' <summary>A field of one record: a data record or row by column name, else a public property, else the item itself.</summary>
        Private Shared Function ValorCampo(ByVal item As Object, ByVal campo As String) As Object
            If String.IsNullOrEmpty(campo) OrElse item Is Nothing Then Return item
            If TypeOf item Is IDataRecord Then Return DirectCast(item, IDataRecord)(campo)
            If TypeOf item Is DataRowView Then Return DirectCast(item, DataRowView)(campo)
            If TypeOf item Is DataRow Then Return DirectCast(item, DataRow)(campo)
            Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(campo)
            If prop IsNot Nothing Then Return prop.GetValue(item, Nothing)
            Return item
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstPuntos.GetEnumerator()
        End Function
    End Class

    Public Class ChartAreaCollection
        Implements IEnumerable

        Private ReadOnly objChart As Chart
        Private ReadOnly lstAreas As New List(Of ChartArea)

        Friend Sub New(ByVal chart As Chart)
            objChart = chart
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As ChartArea
            Get
                Dim a As ChartArea = lstAreas.Find(Function(x) x.Name = name)
                If a Is Nothing Then Throw New ArgumentException("Chart area '" & name & "' not found.", NameOf(name))
                Return a
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartArea
            Get
                Return lstAreas(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstAreas.Count
            End Get
        End Property

        Public Function Add(ByVal name As String) As ChartArea
            Dim a As New ChartArea()
            a.Name = name
            Add(a)
            Return a
        End Function

        Public Sub Add(ByVal area As ChartArea)
            If area Is Nothing Then Throw New ArgumentNullException(NameOf(area))
            lstAreas.Add(area)
            objChart.Invalidate()
        End Sub

        Public Sub Clear()
            lstAreas.Clear()
            objChart.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstAreas.GetEnumerator()
        End Function
    End Class

    Public Class SeriesCollection
        Implements IEnumerable

        Private ReadOnly objChart As Chart
        Private ReadOnly lstSeries As New List(Of Series)

        Friend Sub New(ByVal chart As Chart)
            objChart = chart
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Series
            Get
                Dim s As Series = lstSeries.Find(Function(x) x.Name = name)
                If s Is Nothing Then Throw New ArgumentException("Series '" & name & "' not found.", NameOf(name))
                Return s
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Series
            Get
                Return lstSeries(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstSeries.Count
            End Get
        End Property

        Public Function Add(ByVal name As String) As Series
            Dim s As New Series()
            s.Name = name
            Add(s)
            Return s
        End Function

        Public Sub Add(ByVal series As Series)
            If series Is Nothing Then Throw New ArgumentNullException(NameOf(series))
            lstSeries.Add(series)
            series.Propietario = objChart
            objChart.Invalidate()
        End Sub

        Public Sub Clear()
            For Each s As Series In lstSeries
                s.Propietario = Nothing
            Next
            lstSeries.Clear()
            objChart.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstSeries.GetEnumerator()
        End Function
    End Class

    Public Class LegendCollection
        Implements IEnumerable

        Private ReadOnly objChart As Chart
        Private ReadOnly lstLeyendas As New List(Of Legend)

        Friend Sub New(ByVal chart As Chart)
            objChart = chart
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Legend
            Get
                Dim l As Legend = lstLeyendas.Find(Function(x) x.Name = name)
                If l Is Nothing Then Throw New ArgumentException("Legend '" & name & "' not found.", NameOf(name))
                Return l
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Legend
            Get
                Return lstLeyendas(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstLeyendas.Count
            End Get
        End Property

        Public Sub Add(ByVal legend As Legend)
            If legend Is Nothing Then Throw New ArgumentNullException(NameOf(legend))
            lstLeyendas.Add(legend)
            objChart.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstLeyendas.GetEnumerator()
        End Function
    End Class

    Public Class TitleCollection
        Implements IEnumerable

        Private ReadOnly objChart As Chart
        Private ReadOnly lstTitulos As New List(Of Title)

        Friend Sub New(ByVal chart As Chart)
            objChart = chart
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Title
            Get
                Return lstTitulos(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstTitulos.Count
            End Get
        End Property

        Public Function Add(ByVal text As String) As Title
            Return Add(text, Docking.Top)
        End Function

        Public Function Add(ByVal text As String, ByVal docking As Docking) As Title
            Dim t As New Title()
            t.Text = text
            t.Docking = docking
            lstTitulos.Add(t)
            objChart.Invalidate()
            Return t
        End Function

        Public Sub Clear()
            lstTitulos.Clear()
            objChart.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstTitulos.GetEnumerator()
        End Function
    End Class

End Namespace

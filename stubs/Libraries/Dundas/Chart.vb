' Stand-in for Dundas.Charting.WinControl (Dundas Chart for Windows Forms), written from the program's use in
' frmReportes (designer and frmReportes.2.vb) and frmReembolsos (designer): a Chart control holding ChartAreas,
' Series, Legends and Titles, series bound with Points.DataBindXY(reader, "xField", reader, "yField"), column
' charts with value labels, axis titles and label formats, 3D areas, palette. It hands all drawing on to the
' framework's System.Windows.Forms.DataVisualization.Charting.Chart, which sits inside the control.
Imports System.ComponentModel
Imports Graf = System.Windows.Forms.DataVisualization.Charting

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

        Friend ReadOnly Interno As New Graf.Chart()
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
            Interno.Dock = System.Windows.Forms.DockStyle.Fill
            Controls.Add(Interno)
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

        Public Property Palette As ChartColorPalette
            Get
                Return enmPaleta
            End Get
            Set(ByVal value As ChartColorPalette)
                enmPaleta = value
                Dim p As Graf.ChartColorPalette
                If [Enum].TryParse(value.ToString(), p) Then Interno.Palette = p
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

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                Interno.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps every series pointing at an existing chart area and legend, as the framework chart refuses to
        ''' draw a series whose area or legend name is unknown: a series with no (or an unknown) area goes to the
        ''' first area, one with an unknown legend to the first legend.
        ''' </summary>
        Friend Sub Ajustar()
            Dim strArea As String = If(Interno.ChartAreas.Count > 0, Interno.ChartAreas(0).Name, "")
            Dim strLeyenda As String = If(Interno.Legends.Count > 0, Interno.Legends(0).Name, "")
            For Each s As Graf.Series In Interno.Series
                If Interno.ChartAreas.IndexOf(s.ChartArea) < 0 Then s.ChartArea = strArea
                If Interno.Legends.IndexOf(s.Legend) < 0 Then s.Legend = strLeyenda
            Next
            Interno.Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            DirectCast(Interno, ISupportInitialize).BeginInit()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            DirectCast(Interno, ISupportInitialize).EndInit()
            Ajustar()
        End Sub
    End Class

    ''' <summary>A plotting area with its two axes.</summary>
    Public Class ChartArea
        Friend ReadOnly Interno As Graf.ChartArea
        Private ReadOnly objEjeX As Axis
        Private ReadOnly objEjeY As Axis
        Private ReadOnly objEstilo3D As ChartArea3DStyle

        Public Sub New()
            Me.New(New Graf.ChartArea())
        End Sub

        Friend Sub New(ByVal area As Graf.ChartArea)
            Interno = area
            objEjeX = New Axis(area.AxisX)
            objEjeY = New Axis(area.AxisY)
            objEstilo3D = New ChartArea3DStyle(area.Area3DStyle)
        End Sub

        Public Property Name As String
            Get
                Return Interno.Name
            End Get
            Set(ByVal value As String)
                Interno.Name = value
            End Set
        End Property

        Public ReadOnly Property AxisX As Axis
            Get
                Return objEjeX
            End Get
        End Property

        Public ReadOnly Property AxisY As Axis
            Get
                Return objEjeY
            End Get
        End Property

        Public ReadOnly Property Area3DStyle As ChartArea3DStyle
            Get
                Return objEstilo3D
            End Get
        End Property
    End Class

    Public Class ChartArea3DStyle
        Private ReadOnly objInterno As Graf.ChartArea3DStyle

        Friend Sub New(ByVal estilo As Graf.ChartArea3DStyle)
            objInterno = estilo
        End Sub

        Public Property Enable3D As Boolean
            Get
                Return objInterno.Enable3D
            End Get
            Set(ByVal value As Boolean)
                objInterno.Enable3D = value
            End Set
        End Property

        Public Property Perspective As Integer
            Get
                Return objInterno.Perspective
            End Get
            Set(ByVal value As Integer)
                objInterno.Perspective = value
            End Set
        End Property
    End Class

    ''' <summary>An axis of a chart area: title, title font, label format, interval, margin.</summary>
    Public Class Axis
        Private ReadOnly objInterno As Graf.Axis
        Private objEtiqueta As Label

        Friend Sub New(ByVal eje As Graf.Axis)
            objInterno = eje
        End Sub

        Public Property Title As String
            Get
                Return objInterno.Title
            End Get
            Set(ByVal value As String)
                objInterno.Title = value
            End Set
        End Property

        Public Property TitleFont As System.Drawing.Font
            Get
                Return objInterno.TitleFont
            End Get
            Set(ByVal value As System.Drawing.Font)
                objInterno.TitleFont = value
            End Set
        End Property

        Public Property LabelsAutoFit As Boolean
            Get
                Return objInterno.IsLabelAutoFit
            End Get
            Set(ByVal value As Boolean)
                objInterno.IsLabelAutoFit = value
            End Set
        End Property

        ''' <summary>The axis labels' style; later changes to the Label object reach the axis too.</summary>
        Public Property LabelStyle As Label
            Get
                If objEtiqueta Is Nothing Then LabelStyle = New Label()
                Return objEtiqueta
            End Get
            Set(ByVal value As Label)
                If objEtiqueta IsNot Nothing Then objEtiqueta.Ejes.Remove(objInterno)
                objEtiqueta = If(value, New Label())
                objEtiqueta.Ejes.Add(objInterno)
                objInterno.LabelStyle.Format = objEtiqueta.Format
            End Set
        End Property

        ''' <summary>Whether a margin is left between the axis ends and the first/last points.</summary>
        Public Property Margin As Boolean
            Get
                Return objInterno.IsMarginVisible
            End Get
            Set(ByVal value As Boolean)
                objInterno.IsMarginVisible = value
            End Set
        End Property

        Public Property Interval As Double
            Get
                Return objInterno.Interval
            End Get
            Set(ByVal value As Double)
                objInterno.Interval = value
            End Set
        End Property
    End Class

    ''' <summary>Axis label style: the number format of the labels (e.g. "c").</summary>
    Public Class Label
        Friend ReadOnly Ejes As New List(Of Graf.Axis)
        Private strFormato As String = ""

        Public Property Format As String
            Get
                Return strFormato
            End Get
            Set(ByVal value As String)
                strFormato = If(value, "")
                For Each eje As Graf.Axis In Ejes
                    eje.LabelStyle.Format = strFormato
                Next
            End Set
        End Property
    End Class

    Public Class Legend
        Friend ReadOnly Interno As New Graf.Legend()

        Public Property Name As String
            Get
                Return Interno.Name
            End Get
            Set(ByVal value As String)
                Interno.Name = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return Interno.Title
            End Get
            Set(ByVal value As String)
                Interno.Title = value
            End Set
        End Property
    End Class

    Public Class Title
        Friend ReadOnly Interno As New Graf.Title()

        Public Property Text As String
            Get
                Return Interno.Text
            End Get
            Set(ByVal value As String)
                Interno.Text = value
            End Set
        End Property

        Public Property Alignment As System.Drawing.ContentAlignment
            Get
                Return Interno.Alignment
            End Get
            Set(ByVal value As System.Drawing.ContentAlignment)
                Interno.Alignment = value
            End Set
        End Property

        Public Property Color As System.Drawing.Color
            Get
                Return Interno.ForeColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Interno.ForeColor = value
            End Set
        End Property

        Public Property Font As System.Drawing.Font
            Get
                Return Interno.Font
            End Get
            Set(ByVal value As System.Drawing.Font)
                Interno.Font = value
            End Set
        End Property

        Public Property Docking As Docking
            Get
                Return CType(CInt(Interno.Docking), Docking)
            End Get
            Set(ByVal value As Docking)
                Interno.Docking = CType(CInt(value), Graf.Docking)
            End Set
        End Property
    End Class

    ''' <summary>A data series: its points, chart type, colours, value labels and custom attributes.</summary>
    Public Class Series
        Friend ReadOnly Interno As New Graf.Series()
        Private ReadOnly colPuntos As DataPointCollection
        Private enmTipo As SeriesChartType = SeriesChartType.Column
        Friend Propietario As Chart

        Public Sub New()
            colPuntos = New DataPointCollection(Me)
            Interno.ChartType = Graf.SeriesChartType.Column
        End Sub

        Public Property Name As String
            Get
                Return Interno.Name
            End Get
            Set(ByVal value As String)
                Interno.Name = value
            End Set
        End Property

        ''' <summary>A custom attribute of the series, e.g. Series("LabelStyle") = "Top".</summary>
        Default Public Property Item(ByVal name As String) As String
            Get
                Return Interno(name)
            End Get
            Set(ByVal value As String)
                Interno(name) = value
            End Set
        End Property

        ''' <summary>The name of the chart area the series is drawn in.</summary>
        Public Property ChartArea As String
            Get
                Return Interno.ChartArea
            End Get
            Set(ByVal value As String)
                Interno.ChartArea = value
                If Propietario IsNot Nothing Then Propietario.Ajustar()
            End Set
        End Property

        Public Property Type As SeriesChartType
            Get
                Return enmTipo
            End Get
            Set(ByVal value As SeriesChartType)
                enmTipo = value
                Interno.ChartType = CType([Enum].Parse(GetType(Graf.SeriesChartType), value.ToString()), Graf.SeriesChartType)
            End Set
        End Property

        Public Property ShowLabelAsValue As Boolean
            Get
                Return Interno.IsValueShownAsLabel
            End Get
            Set(ByVal value As Boolean)
                Interno.IsValueShownAsLabel = value
            End Set
        End Property

        Public Property LabelFormat As String
            Get
                Return Interno.LabelFormat
            End Get
            Set(ByVal value As String)
                Interno.LabelFormat = value
            End Set
        End Property

        Public Property Color As System.Drawing.Color
            Get
                Return Interno.Color
            End Get
            Set(ByVal value As System.Drawing.Color)
                Interno.Color = value
            End Set
        End Property

        Public Property BorderColor As System.Drawing.Color
            Get
                Return Interno.BorderColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                Interno.BorderColor = value
            End Set
        End Property

        Public Property Font As System.Drawing.Font
            Get
                Return Interno.Font
            End Get
            Set(ByVal value As System.Drawing.Font)
                Interno.Font = value
            End Set
        End Property

        Public Property ShadowOffset As Integer
            Get
                Return Interno.ShadowOffset
            End Get
            Set(ByVal value As Integer)
                Interno.ShadowOffset = value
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
        Private ReadOnly objSerie As Series

        Friend Sub New(ByVal serie As Series)
            objSerie = serie
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return objSerie.Interno.Points.Count
            End Get
        End Property

        ''' <summary>
        ''' Replaces the points with one point per record: X from field <paramref name="xField"/> of
        ''' <paramref name="xValue"/>, Y from field <paramref name="yFields"/> of <paramref name="yValue"/>. When both
        ''' sources are the same data reader it is read once to its end. Text X values become the points' axis labels
        ''' (the points are then numbered 1, 2, ...); a null Y gives an empty point.
        ''' </summary>
        Public Sub DataBindXY(ByVal xValue As IEnumerable, ByVal xField As String, ByVal yValue As IEnumerable, ByVal yFields As String)
            Dim puntos As Graf.DataPointCollection = objSerie.Interno.Points
            puntos.Clear()
            If xValue Is Nothing OrElse yValue Is Nothing Then Throw New ArgumentNullException(If(xValue Is Nothing, NameOf(xValue), NameOf(yValue)))

            Dim lector As IDataReader = TryCast(xValue, IDataReader)
            If lector IsNot Nothing AndAlso xValue Is yValue Then
                While lector.Read()
                    AgregarPunto(puntos, lector(xField), lector(yFields))
                End While
            Else
                Dim eX As IEnumerator = xValue.GetEnumerator()
                Dim eY As IEnumerator = yValue.GetEnumerator()
                While eX.MoveNext() And eY.MoveNext()
                    AgregarPunto(puntos, ValorCampo(eX.Current, xField), ValorCampo(eY.Current, yFields))
                End While
            End If
            If objSerie.Propietario IsNot Nothing Then objSerie.Propietario.Ajustar()
        End Sub

        Private Shared Sub AgregarPunto(ByVal puntos As Graf.DataPointCollection, ByVal x As Object, ByVal y As Object)
            Dim p As New Graf.DataPoint()
            If x Is Nothing OrElse TypeOf x Is DBNull Then
                p.XValue = puntos.Count + 1
            ElseIf TypeOf x Is DateTime Then
                p.XValue = DirectCast(x, DateTime).ToOADate()
            ElseIf TypeOf x Is String OrElse Not IsNumeric(x) Then
                p.XValue = puntos.Count + 1
                p.AxisLabel = CStr(x)
            Else
                p.XValue = CDbl(x)
            End If
            If y Is Nothing OrElse TypeOf y Is DBNull Then
                p.YValues = New Double() {0}
                p.IsEmpty = True
            Else
                p.YValues = New Double() {CDbl(y)}
            End If
            puntos.Add(p)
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
            lstAreas.Add(area)
            objChart.Interno.ChartAreas.Add(area.Interno)
            objChart.Ajustar()
        End Sub

        Public Sub Clear()
            lstAreas.Clear()
            objChart.Interno.ChartAreas.Clear()
            objChart.Ajustar()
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
            lstSeries.Add(series)
            series.Propietario = objChart
            objChart.Interno.Series.Add(series.Interno)
            objChart.Ajustar()
        End Sub

        Public Sub Clear()
            For Each s As Series In lstSeries
                s.Propietario = Nothing
            Next
            lstSeries.Clear()
            objChart.Interno.Series.Clear()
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

        Public ReadOnly Property Count As Integer
            Get
                Return lstLeyendas.Count
            End Get
        End Property

        Public Sub Add(ByVal legend As Legend)
            lstLeyendas.Add(legend)
            objChart.Interno.Legends.Add(legend.Interno)
            objChart.Ajustar()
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
            objChart.Interno.Titles.Add(t.Interno)
            Return t
        End Function

        Public Sub Clear()
            lstTitulos.Clear()
            objChart.Interno.Titles.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstTitulos.GetEnumerator()
        End Function
    End Class

End Namespace

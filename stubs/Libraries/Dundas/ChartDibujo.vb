' Drawing of the Dundas.Charting.WinControl.Chart stand-in (Chart.vb) with System.Drawing: titles docked at the
' top or bottom, a legend on the right, and each chart area that holds series as a column chart with a value
' axis (grid, labels in the axis label format), category labels from the points, axis titles, value labels
' (series LabelFormat) and the series' shadow. Areas without series are not drawn. Only the chart types the
' program uses are drawn as columns; Line, Point and Area series are drawn as lines/markers.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Dundas.Charting.WinControl

    Friend Module ChartDibujo

        Private Const MARGEN As Integer = 6

        ''' <summary>Colours per palette for series without a colour of their own.</summary>
        Private Function ColoresPaleta(ByVal p As ChartColorPalette) As Color()
            Select Case p
                Case ChartColorPalette.EarthTones
                    Return {Color.FromArgb(204, 122, 0), Color.FromArgb(153, 102, 51), Color.FromArgb(128, 128, 0), Color.FromArgb(205, 170, 110),
                            Color.FromArgb(107, 142, 35), Color.FromArgb(160, 82, 45), Color.FromArgb(184, 134, 11), Color.FromArgb(85, 107, 47)}
                Case ChartColorPalette.Grayscale
                    Return {Color.FromArgb(64, 64, 64), Color.FromArgb(112, 112, 112), Color.FromArgb(160, 160, 160), Color.FromArgb(200, 200, 200)}
                Case ChartColorPalette.Pastel, ChartColorPalette.Light, ChartColorPalette.BrightPastel
                    Return {Color.FromArgb(120, 170, 230), Color.FromArgb(240, 160, 120), Color.FromArgb(150, 210, 150), Color.FromArgb(230, 200, 120),
                            Color.FromArgb(190, 150, 220), Color.FromArgb(130, 200, 200)}
                Case Else
                    Return {Color.FromArgb(65, 105, 225), Color.FromArgb(220, 60, 60), Color.FromArgb(50, 160, 80), Color.FromArgb(240, 170, 30),
                            Color.FromArgb(140, 80, 180), Color.FromArgb(30, 170, 180), Color.FromArgb(200, 100, 40), Color.FromArgb(100, 100, 100)}
            End Select
        End Function

        Friend Sub Dibujar(ByVal chart As Chart, ByVal g As Graphics, ByVal rect As Rectangle)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Using fondo As New SolidBrush(chart.BackColor)
                g.FillRectangle(fondo, rect)
            End Using
            Dim r As Rectangle = Rectangle.Inflate(rect, -MARGEN, -MARGEN)
            If r.Width <= 10 OrElse r.Height <= 10 Then Return

            ' Titles: the top ones from the top down, the bottom ones from the bottom up.
            For Each t As Title In chart.Titles
                If String.IsNullOrEmpty(t.Text) Then Continue For
                Dim sz As SizeF = g.MeasureString(t.Text, t.Font, r.Width)
                Dim h As Integer = CInt(Math.Ceiling(sz.Height))
                Dim rt As Rectangle
                ' Only Bottom is told apart here, so a title docked Left or Right is stacked at
                ' the top like a Top title. Dundas places such titles at the side, with the text
                ' turned.
                If t.Docking = Docking.Bottom Then
                    rt = New Rectangle(r.Left, r.Bottom - h, r.Width, h)
                    r.Height -= h + 2
                Else
                    rt = New Rectangle(r.Left, r.Top, r.Width, h)
                    r.Y += h + 2
                    r.Height -= h + 2
                End If
                Using b As New SolidBrush(t.Color), sf As New StringFormat()
                    sf.Alignment = AlineacionHorizontal(t.Alignment)
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(t.Text, t.Font, b, rt, sf)
                End Using
            Next

            Dim colores As Color() = ColoresPaleta(chart.Palette)
            Dim lstSeries As New List(Of Series)
            For Each s As Series In chart.Series
                lstSeries.Add(s)
            Next

            ' Legend on the right: its title and one entry per series.
            If chart.Legends.Count > 0 AndAlso lstSeries.Count > 0 Then
                ' Only the first legend is drawn, always at the right edge and centred vertically,
                ' whatever its docking. Dundas lays out every legend in the collection at its own
                ' docking position.
                Dim ley As Legend = chart.Legends(0)
                Using f As New Font("Microsoft Sans Serif", 8), fT As New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                    Dim ancho As Single = If(String.IsNullOrEmpty(ley.Title), 0, g.MeasureString(ley.Title, fT).Width)
                    For Each s As Series In lstSeries
                        ancho = Math.Max(ancho, g.MeasureString(s.Name, f).Width + 20)
                    Next
                    Dim w As Integer = CInt(Math.Min(ancho + 12, r.Width / 3))
                    Dim alto As Integer = f.Height + 4
                    Dim hTot As Integer = lstSeries.Count * alto + If(String.IsNullOrEmpty(ley.Title), 0, alto) + 8
                    Dim rl As New Rectangle(r.Right - w, r.Top + Math.Max(0, (r.Height - hTot) \ 2), w, Math.Min(hTot, r.Height))
                    g.DrawRectangle(Pens.Gray, rl)
                    Dim y As Integer = rl.Top + 4
                    If Not String.IsNullOrEmpty(ley.Title) Then
                        g.DrawString(ley.Title, fT, Brushes.Black, rl.Left + 4, y)
                        y += alto
                    End If
                    For i As Integer = 0 To lstSeries.Count - 1
                        Using b As New SolidBrush(ColorSerie(lstSeries(i), i, colores))
                            g.FillRectangle(b, rl.Left + 4, y + 2, 12, f.Height - 4)
                        End Using
                        g.DrawString(lstSeries(i).Name, f, Brushes.Black, rl.Left + 20, y)
                        y += alto
                    Next
                    r.Width -= w + MARGEN
                End Using
            End If

            ' Areas that hold series, stacked from top to bottom.
            Dim lstAreas As New List(Of KeyValuePair(Of ChartArea, List(Of Integer)))
            For Each a As ChartArea In chart.ChartAreas
                Dim lst As New List(Of Integer)
                For i As Integer = 0 To lstSeries.Count - 1
                    Dim strArea As String = lstSeries(i).ChartArea
                    If strArea = a.Name OrElse (String.IsNullOrEmpty(strArea) AndAlso a Is chart.ChartAreas(0)) Then lst.Add(i)
                Next
                If lst.Count > 0 Then lstAreas.Add(New KeyValuePair(Of ChartArea, List(Of Integer))(a, lst))
            Next
            If lstAreas.Count = 0 OrElse r.Height <= 20 Then Return
            Dim hArea As Integer = r.Height \ lstAreas.Count
            For k As Integer = 0 To lstAreas.Count - 1
                Dim ra As New Rectangle(r.Left, r.Top + k * hArea, r.Width, hArea - If(k < lstAreas.Count - 1, MARGEN, 0))
                DibujarArea(chart, g, ra, lstAreas(k).Key, lstAreas(k).Value, lstSeries, colores)
            Next
        End Sub

        Private Function ColorSerie(ByVal s As Series, ByVal i As Integer, ByVal colores As Color()) As Color
            Return If(s.Color.IsEmpty, colores(i Mod colores.Length), s.Color)
        End Function

        Private Function AlineacionHorizontal(ByVal a As ContentAlignment) As StringAlignment
            Select Case a
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    Return StringAlignment.Near
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    Return StringAlignment.Far
                Case Else
                    Return StringAlignment.Center
            End Select
        End Function

        ''' <summary>A number in a .NET format string (e.g. "c", "N2"); a bad format gives the plain number.</summary>
        Private Function Formato(ByVal v As Double, ByVal strFormato As String) As String
            If String.IsNullOrEmpty(strFormato) Then Return v.ToString("G")
            Try
                Return v.ToString(strFormato)
            Catch ex As FormatException
                Return v.ToString("G")
            End Try
        End Function

        ''' <summary>A step of 1, 2 or 5 times a power of ten that splits <paramref name="rango"/> into about five parts.</summary>
        Private Function PasoRedondo(ByVal rango As Double) As Double
            If rango <= 0 Then Return 1
            Dim bruto As Double = rango / 5
            Dim pot As Double = Math.Pow(10, Math.Floor(Math.Log10(bruto)))
            Dim f As Double = bruto / pot
            If f <= 1 Then Return pot
            If f <= 2 Then Return 2 * pot
            If f <= 5 Then Return 5 * pot
            Return 10 * pot
        End Function

        Private Sub DibujarArea(ByVal chart As Chart, ByVal g As Graphics, ByVal ra As Rectangle, ByVal area As ChartArea, ByVal indices As List(Of Integer),
                                ByVal lstSeries As List(Of Series), ByVal colores As Color())
            ' Value range (always including 0) and categories.
            Dim yMin As Double = 0, yMax As Double = 0
            Dim nCat As Integer = 0
            For Each i As Integer In indices
                nCat = Math.Max(nCat, lstSeries(i).Points.Count)
                For Each p As DataPoint In lstSeries(i).Points
                    If p.IsEmpty Then Continue For
                    yMin = Math.Min(yMin, p.YValue)
                    yMax = Math.Max(yMax, p.YValue)
                Next
            Next
            If yMax = yMin Then yMax = yMin + 1
            Dim paso As Double = PasoRedondo(yMax - yMin)
            yMin = Math.Floor(yMin / paso) * paso
            yMax = Math.Ceiling(yMax / paso) * paso

            Dim strFmtY As String = area.AxisY.LabelStyle.Format
            Dim etiquetasX As New List(Of String)
            For c As Integer = 0 To nCat - 1
                Dim txt As String = ""
                For Each i As Integer In indices
                    If c < lstSeries(i).Points.Count Then
                        Dim p As DataPoint = lstSeries(i).Points(c)
                        txt = If(p.AxisLabel <> "", p.AxisLabel, Formato(p.XValue, area.AxisX.LabelStyle.Format))
                        Exit For
                    End If
                Next
                etiquetasX.Add(txt)
            Next

            Using fEje As New Font("Microsoft Sans Serif", 8)
                ' Left margin: Y title (upright) and the widest value label.
                Dim anchoY As Single = 0
                Dim v As Double = yMin
                While v <= yMax + paso / 2
                    anchoY = Math.Max(anchoY, g.MeasureString(Formato(v, strFmtY), fEje).Width)
                    v += paso
                End While
                Dim altoTituloY As Integer = If(String.IsNullOrEmpty(area.AxisY.Title), 0, area.AxisY.TitleFont.Height + 2)
                Dim altoTituloX As Integer = If(String.IsNullOrEmpty(area.AxisX.Title), 0, area.AxisX.TitleFont.Height + 2)
                Dim izq As Integer = ra.Left + altoTituloY + CInt(anchoY) + 6

                ' Category labels: side by side when they fit (or auto-fit is off), else upright.
                Dim anchoPlot As Integer = Math.Max(10, ra.Right - izq - 4)
                Dim anchoCat As Single = If(nCat > 0, CSng(anchoPlot) / nCat, anchoPlot)
                Dim maxEtq As Single = 0
                For Each e As String In etiquetasX
                    maxEtq = Math.Max(maxEtq, g.MeasureString(e, fEje).Width)
                Next
                Dim saltoEtq As Integer = 1
                If area.AxisX.Interval >= 1 Then saltoEtq = CInt(area.AxisX.Interval)
                ' Auto-fit here can only turn every label upright or, when it is off, skip labels.
                ' Dundas auto-fit can also shrink the font, stagger the labels or set them at
                ' other angles.
                Dim vertical As Boolean = area.AxisX.LabelsAutoFit AndAlso maxEtq > anchoCat * saltoEtq - 2
                If area.AxisX.Interval < 1 AndAlso Not vertical AndAlso maxEtq > anchoCat - 2 Then
                    saltoEtq = CInt(Math.Ceiling((maxEtq + 4) / Math.Max(1, anchoCat)))
                End If
                Dim altoEtqX As Integer = If(vertical, CInt(Math.Min(maxEtq, ra.Height / 3)) + 4, fEje.Height + 4)

                Dim plot As New Rectangle(izq, ra.Top + 4, anchoPlot, ra.Height - 4 - altoEtqX - altoTituloX)
                If plot.Height < 10 Then Return

                Dim aPixel As Func(Of Double, Single) = Function(val As Double) CSng(plot.Bottom - (val - yMin) / (yMax - yMin) * plot.Height)

                ' Grid and value labels.
                Using sf As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                    v = yMin
                    While v <= yMax + paso / 2
                        Dim y As Single = aPixel(v)
                        g.DrawLine(Pens.LightGray, plot.Left, y, plot.Right, y)
                        g.DrawString(Formato(v, strFmtY), fEje, Brushes.Black, New RectangleF(ra.Left + altoTituloY, y - fEje.Height, izq - ra.Left - altoTituloY - 3, fEje.Height * 2), sf)
                        v += paso
                    End While
                End Using
                g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
                g.DrawLine(Pens.Black, plot.Left, aPixel(0), plot.Right, aPixel(0))

                ' Series.
                Dim nCol As Integer = 0
                For Each i As Integer In indices
                    If lstSeries(i).Type = SeriesChartType.Column OrElse lstSeries(i).Type = SeriesChartType.Bar Then nCol += 1
                Next
                Dim anchoGrupo As Single = anchoCat * 0.8F
                Dim anchoBarra As Single = If(nCol > 0, anchoGrupo / nCol, 0)
                Dim col As Integer = 0
                For Each i As Integer In indices
                    Dim s As Series = lstSeries(i)
                    Dim colorS As Color = ColorSerie(s, i, colores)
                    ' Bar series are drawn here as upright columns beside the Column series, while
                    ' Dundas draws Bar series as horizontal bars along a vertical category axis.
                    ' Area series fall to the line branch and are not filled as Dundas fills them.
                    ' Line series get a 6-pixel dot at every point, where Dundas draws no markers
                    ' unless the series sets a marker style.
                    Dim esColumna As Boolean = (s.Type = SeriesChartType.Column OrElse s.Type = SeriesChartType.Bar)
                    Dim puntoAnt As PointF? = Nothing
                    For c As Integer = 0 To s.Points.Count - 1
                        Dim p As DataPoint = s.Points(c)
                        If p.IsEmpty Then
                            puntoAnt = Nothing
                            Continue For
                        End If
                        Dim yV As Single = aPixel(p.YValue)
                        Dim y0 As Single = aPixel(0)
                        Dim xCentro As Single = plot.Left + anchoCat * c + anchoCat / 2
                        Dim rv As RectangleF
                        If esColumna Then
                            Dim x As Single = plot.Left + anchoCat * c + (anchoCat - anchoGrupo) / 2 + anchoBarra * col
                            rv = New RectangleF(x, Math.Min(yV, y0), Math.Max(1, anchoBarra - 1), Math.Max(1, Math.Abs(y0 - yV)))
                            If s.ShadowOffset > 0 Then
                                Using bs As New SolidBrush(Color.FromArgb(90, Color.Black))
                                    g.FillRectangle(bs, rv.X + s.ShadowOffset, rv.Y + s.ShadowOffset, rv.Width, rv.Height)
                                End Using
                            End If
                            Using b As New SolidBrush(colorS)
                                g.FillRectangle(b, rv)
                            End Using
                            If Not s.BorderColor.IsEmpty Then
                                Using pb As New Pen(s.BorderColor)
                                    g.DrawRectangle(pb, rv.X, rv.Y, rv.Width, rv.Height)
                                End Using
                            End If
                            xCentro = rv.X + rv.Width / 2
                        Else
                            rv = New RectangleF(xCentro - 3, yV - 3, 6, 6)
                            Using b As New SolidBrush(colorS), pn As New Pen(colorS, 2)
                                g.FillEllipse(b, rv)
                                If puntoAnt.HasValue AndAlso s.Type <> SeriesChartType.Point Then g.DrawLine(pn, puntoAnt.Value, New PointF(xCentro, yV))
                            End Using
                            puntoAnt = New PointF(xCentro, yV)
                        End If
                        chart.lstZonas.Add(New HitTestResult With {.Zona = rv, .ChartElementType = ChartElementType.DataPoint, .Series = s, .PointIndex = c})
                        If s.ShowLabelAsValue Then
                            Dim txt As String = Formato(p.YValue, s.LabelFormat)
                            Dim sz As SizeF = g.MeasureString(txt, s.Font)
                            Dim yTxt As Single = If(p.YValue >= 0, rv.Top - sz.Height, rv.Bottom)
                            If yTxt < ra.Top Then yTxt = rv.Top + 1
                            g.DrawString(txt, s.Font, Brushes.Black, xCentro - sz.Width / 2, yTxt)
                        End If
                    Next
                    If esColumna Then col += 1
                Next

                ' Category labels.
                For c As Integer = 0 To nCat - 1 Step saltoEtq
                    Dim xCentro As Single = plot.Left + anchoCat * c + anchoCat / 2
                    If vertical Then
                        Dim estado As Drawing2D.GraphicsState = g.Save()
                        g.TranslateTransform(xCentro + fEje.Height / 2.0F, plot.Bottom + 3)
                        g.RotateTransform(90)
                        g.DrawString(etiquetasX(c), fEje, Brushes.Black, 0, 0)
                        g.Restore(estado)
                    Else
                        Dim sz As SizeF = g.MeasureString(etiquetasX(c), fEje)
                        g.DrawString(etiquetasX(c), fEje, Brushes.Black, xCentro - sz.Width / 2, plot.Bottom + 3)
                    End If
                Next

                ' Axis titles.
                Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    If altoTituloX > 0 Then
                        g.DrawString(area.AxisX.Title, area.AxisX.TitleFont, Brushes.Black,
                                     New RectangleF(plot.Left, ra.Bottom - altoTituloX, plot.Width, altoTituloX), sf)
                    End If
                    If altoTituloY > 0 Then
                        Dim estado As Drawing2D.GraphicsState = g.Save()
                        g.TranslateTransform(ra.Left, plot.Bottom)
                        g.RotateTransform(-90)
                        g.DrawString(area.AxisY.Title, area.AxisY.TitleFont, Brushes.Black, New RectangleF(0, 0, plot.Height, altoTituloY), sf)
                        g.Restore(estado)
                    End If
                End Using
            End Using
        End Sub

    End Module

End Namespace

' Shared helper of the PDF stand-ins (org.pdfbox and iTextSharp.text.pdf.parser): reads a page's text with
' PdfPig and lays it out in reading order, one text line per output line, because the program's PDF loaders
' (InfoPDF* in modTalviVo*.vb, frmCaptura*.vb) cut the text into lines at line breaks and read fields from
' each line. Letters are grouped into lines by their baseline, lines run top to bottom, letters left to right;
' the page's own spaces are kept, and a single space is put where only the gap between two letters shows a
' word break.
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Content

Namespace org.pdfbox.util

    Friend Module LectorRenglones

        ''' <summary>Reads a PDF file into memory and opens it; no file handle is kept.</summary>
        Friend Function AbrirPdf(ByVal strRuta As String) As PdfDocument
            If strRuta Is Nothing Then Throw New ArgumentNullException("path")
            Dim strArchivo As String = strRuta
            If Not System.IO.File.Exists(strArchivo) AndAlso System.IO.Path.DirectorySeparatorChar <> "\"c Then
                strArchivo = strArchivo.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
            End If
            Return PdfDocument.Open(System.IO.File.ReadAllBytes(strArchivo))
        End Function

        ''' <summary>The text lines of one page, top to bottom.</summary>
        Friend Function RenglonesPagina(ByVal pagina As Page) As List(Of String)
            Dim lstLetras As New List(Of Letter)
            For Each l As Letter In pagina.Letters
                If Not String.IsNullOrEmpty(l.Value) Then lstLetras.Add(l)
            Next
            ' Top to bottom (PDF y grows upwards), then left to right.
            lstLetras.Sort(Function(a, b)
                               Dim c As Integer = b.StartBaseLine.Y.CompareTo(a.StartBaseLine.Y)
                               If c <> 0 Then Return c
                               Return a.StartBaseLine.X.CompareTo(b.StartBaseLine.X)
                           End Function)

            ' Group into lines: a letter belongs to the current line while its baseline is within a fraction of
            ' the letter height of the line's first baseline.
            Dim lstLineas As New List(Of List(Of Letter))
            Dim actual As List(Of Letter) = Nothing
            Dim dblBase As Double = 0
            For Each l As Letter In lstLetras
                Dim dblTol As Double = Math.Max(1.0, 0.35 * Altura(l))
                If actual Is Nothing OrElse Math.Abs(dblBase - l.StartBaseLine.Y) > dblTol Then
                    actual = New List(Of Letter)
                    lstLineas.Add(actual)
                    dblBase = l.StartBaseLine.Y
                End If
                actual.Add(l)
            Next

            Dim lstTexto As New List(Of String)
            For Each linea As List(Of Letter) In lstLineas
                linea.Sort(Function(a, b) a.StartBaseLine.X.CompareTo(b.StartBaseLine.X))
                Dim sb As New System.Text.StringBuilder()
                Dim ant As Letter = Nothing
                For Each l As Letter In linea
                    If ant IsNot Nothing Then
                        Dim dblAlto As Double = Math.Max(Altura(ant), Altura(l))
                        Dim dblFinAnt As Double = Math.Max(ant.EndBaseLine.X, ant.StartBaseLine.X + ant.Width)
                        Dim dblHueco As Double = l.StartBaseLine.X - dblFinAnt
                        ' The same glyph drawn twice at (almost) the same place is shown once (overprinted bold text).
                        If l.Value = ant.Value AndAlso Math.Abs(l.StartBaseLine.X - ant.StartBaseLine.X) < 0.1 * dblAlto Then
                            Continue For
                        End If
                        ' Spaces drawn in the page are kept as they are (fixed-column reports rely on them); where
                        ' two words are only set apart by their positions, one space is put between them.
                        If dblHueco > 0.2 * dblAlto AndAlso Not EsEspacio(ant) AndAlso Not EsEspacio(l) Then sb.Append(" "c)
                    End If
                    sb.Append(l.Value)
                    ant = l
                Next
                lstTexto.Add(sb.ToString())
            Next
            Return lstTexto
        End Function

        Private Function EsEspacio(ByVal l As Letter) As Boolean
            Return String.IsNullOrWhiteSpace(l.Value)
        End Function

        ''' <summary>The letter's size on the page, from its point size, else its bounding box.</summary>
        Private Function Altura(ByVal l As Letter) As Double
            If l.PointSize > 0 Then Return l.PointSize
            If l.BoundingBox.Height > 0 Then Return l.BoundingBox.Height
            Return 10
        End Function

    End Module

End Namespace

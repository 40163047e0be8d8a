' Stand-in for iTextSharp.text.pdf.parser (iTextSharp 5), written from the program's calls in frmCaptura.InfoPDF2.vb,
' frmCaptura.InfoPDF2Consolid.vb and modTalviVo.CargaPdfCostaRica.vb: for each page, PdfTextExtractor.GetTextFromPage(reader, page,
' New SimpleTextExtractionStrategy()), the strategy held in a local of type ITextExtractionStrategy; the pages'
' texts are appended with nothing between them and then cut into lines at vbLf. The page text is laid out by
' the shared PdfPig reader (org.pdfbox.util.LectorRenglones): lines top to bottom, each one ended by a line
' feed, so the last line of a page does not run into the first line of the next.
' No type here may be named like a framework type the importing files use unqualified (see libs.md §18).
Namespace iTextSharp.text.pdf.parser

    ''' <summary>Collects a page's text and gives it back as one string.</summary>
    Public Interface ITextExtractionStrategy
        Function GetResultantText() As String
    End Interface

    ''' <summary>Gives the page's lines in reading order, each ended by a line feed.</summary>
    Public Class SimpleTextExtractionStrategy
        Implements ITextExtractionStrategy

        Private ReadOnly sbTexto As New System.Text.StringBuilder()

        Friend Sub AgregarRenglon(ByVal strRenglon As String)
            sbTexto.Append(strRenglon).Append(ControlChars.Lf)
        End Sub

        Public Function GetResultantText() As String Implements ITextExtractionStrategy.GetResultantText
            Return sbTexto.ToString()
        End Function
    End Class

    Public NotInheritable Class PdfTextExtractor

        Private Sub New()
        End Sub

        ''' <summary>The text of page <paramref name="pageNumber"/> (from 1) as the strategy builds it.</summary>
        Public Shared Function GetTextFromPage(ByVal reader As iTextSharp.text.pdf.PdfReader, ByVal pageNumber As Integer,
                                               ByVal strategy As ITextExtractionStrategy) As String
            If reader Is Nothing Then Throw New ArgumentNullException(NameOf(reader))
            Dim simple As SimpleTextExtractionStrategy = TryCast(strategy, SimpleTextExtractionStrategy)
            If simple Is Nothing Then
                Throw New ArgumentException("Only SimpleTextExtractionStrategy is supported.", NameOf(strategy))
            End If
            For Each strRenglon As String In org.pdfbox.util.LectorRenglones.RenglonesPagina(reader.Documento.GetPage(pageNumber))
                simple.AgregarRenglon(strRenglon)
            Next
            Return simple.GetResultantText()
        End Function

    End Class

End Namespace

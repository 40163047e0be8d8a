' Stand-in for org.pdfbox.util.PDFTextStripper (PDFBox .NET), written from the program's calls:
' New PDFTextStripper() and getText(document), which returns the whole document's text. The loaders cut that
' text into lines at vbCr and skip two characters to the next line, so every line, the last one of each page
' included, ends with vbCrLf, as the original gives on Windows.
Imports org.pdfbox.pdmodel

Namespace org.pdfbox.util

    Public Class PDFTextStripper

        ''' <summary>The text of all pages of <paramref name="doc"/>, in reading order, each line ended by CR LF.</summary>
        Public Function getText(ByVal doc As PDDocument) As String
            If doc Is Nothing Then Throw New ArgumentNullException(NameOf(doc))
            Dim sb As New System.Text.StringBuilder()
            Dim pdf = doc.Documento
            For intPagina As Integer = 1 To pdf.NumberOfPages
                For Each strRenglon As String In LectorRenglones.RenglonesPagina(pdf.GetPage(intPagina))
                    sb.Append(strRenglon).Append(ControlChars.CrLf)
                Next
            Next
            Return sb.ToString()
        End Function

    End Class

End Namespace

' Stand-in for org.pdfbox.pdmodel.PDDocument (PDFBox .NET), written from the program's calls: the PDF loaders
' open a statement with PDDocument.load(path) and hand the document to PDFTextStripper.getText. The document is
' read with PdfPig from the file's bytes; close() releases it.
Imports UglyToad.PdfPig

Namespace org.pdfbox.pdmodel

    Public Class PDDocument

        Private ReadOnly objPdf As PdfDocument

        Private Sub New(ByVal pdf As PdfDocument)
            objPdf = pdf
        End Sub

        ''' <summary>Opens the PDF file at <paramref name="path"/>.</summary>
        Public Shared Function load(ByVal path As String) As PDDocument
            Return New PDDocument(org.pdfbox.util.LectorRenglones.AbrirPdf(path))
        End Function

        ''' <summary>Releases the document.</summary>
        Public Sub close()
            objPdf.Dispose()
        End Sub

        Friend ReadOnly Property Documento As PdfDocument
            Get
                Return objPdf
            End Get
        End Property
    End Class

End Namespace

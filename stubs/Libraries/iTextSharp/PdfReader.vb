' Stand-in for iTextSharp.text.pdf.PdfReader (iTextSharp 5), written from the program's calls in frmCaptura.InfoPDF2.vb,
' frmCaptura.InfoPDF2Consolid.vb and modTalviVo.CargaPdfCostaRica.vb: New PdfReader(path), NumberOfPages, and Close() once the pages' text has
' been read through parser.PdfTextExtractor. The file is read with PdfPig.
' No type here may be named like a framework type the importing files use unqualified (see libs.md §18).
Imports UglyToad.PdfPig

Namespace iTextSharp.text.pdf

    Public Class PdfReader

        Private objPdf As PdfDocument

        Public Sub New(ByVal filename As String)
            objPdf = org.pdfbox.util.LectorRenglones.AbrirPdf(filename)
        End Sub

        Public ReadOnly Property NumberOfPages As Integer
            Get
                Return Documento.NumberOfPages
            End Get
        End Property

        Friend ReadOnly Property Documento As PdfDocument
            Get
                If objPdf Is Nothing Then Throw New ObjectDisposedException("PdfReader", "The PDF reader is closed.")
                Return objPdf
            End Get
        End Property

        Public Sub Close()
            If objPdf IsNot Nothing Then
                objPdf.Dispose()
                objPdf = Nothing
            End If
        End Sub
    End Class

End Namespace

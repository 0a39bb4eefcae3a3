' Stand-in for iTextSharp 5's PdfReaderContentParser (iTextSharp.text.pdf.parser), which the served
' iTextSharp.LGPLv2.Core lacks: the page's text is extracted by PdfPig from the reader's file.
Imports UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor

Namespace Global.iTextSharp.text.pdf.parser

    Public Class PdfReaderContentParser

        Private ReadOnly reader As iTextSharp.text.pdf.PdfReader

        Public Sub New(ByVal reader As iTextSharp.text.pdf.PdfReader)
            Me.reader = reader
        End Sub

        ''' <summary>Hands the text of page pageNumber (1-based) to the strategy and returns it.</summary>
        Public Function ProcessContent(ByVal pageNumber As Integer, ByVal strategy As SimpleTextExtractionStrategy) As SimpleTextExtractionStrategy
            Dim fichier As iTextSharp.text.pdf.RandomAccessFileOrArray = reader.SafeFile
            fichier.ReOpen()
            Dim octets(fichier.Length - 1) As Byte
            fichier.Seek(0)
            fichier.ReadFully(octets)
            fichier.Close()
            Using document As UglyToad.PdfPig.PdfDocument = UglyToad.PdfPig.PdfDocument.Open(octets)
                strategy.Ajouter(ContentOrderTextExtractor.GetText(document.GetPage(pageNumber)))
            End Using
            Return strategy
        End Function

    End Class

End Namespace

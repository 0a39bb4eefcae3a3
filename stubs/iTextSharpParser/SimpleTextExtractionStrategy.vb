' Stand-in for iTextSharp 5's SimpleTextExtractionStrategy (iTextSharp.text.pdf.parser): holds the
' text that PdfReaderContentParser (PdfPig) extracted from a page.
Namespace Global.iTextSharp.text.pdf.parser

    Public Class SimpleTextExtractionStrategy

        Private ReadOnly texte As New System.Text.StringBuilder()

        Friend Sub Ajouter(ByVal morceau As String)
            texte.Append(morceau)
        End Sub

        Public Function GetResultantText() As String
            Return texte.ToString()
        End Function

    End Class

End Namespace

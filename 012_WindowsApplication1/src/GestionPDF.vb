Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser

Module GestionPDF


    ''' <summary>
    ''' Parcours un fichier PDF et renvoie le contenu textuel
    ''' </summary>
    ''' <param name="CheminPDF">ENTREE fichier PDF</param>
    ''' <param name="PageDebut">ENTREE Index de la première page à lire</param>
    ''' <param name="PageFin">ENTREE Index de la dernière page à lire</param>
    Public Function PDFParseText(ByVal CheminPDF As String, ByVal PageDebut As Integer, ByVal PageFin As Integer)
        ' Returns the text of pages PageDebut to PageFin, inclusive and 1-based, with no separator
        ' between pages.
        Dim CurrentPage As Integer
        Dim TexteRetour As String = ""
        Dim Fichier As New PdfReader(CheminPDF)
        Dim parser As PdfReaderContentParser
        parser = New PdfReaderContentParser(Fichier)
        ' A reversed range is swapped, so (5, 2) reads pages 2 to 5.
        If (PageDebut > PageFin) Then
            CurrentPage = PageDebut
            PageDebut = PageFin
            PageFin = CurrentPage
        End If
        For CurrentPage = PageDebut To PageFin
            Dim strategy As SimpleTextExtractionStrategy
            strategy = parser.ProcessContent(CurrentPage, New SimpleTextExtractionStrategy())
            TexteRetour = TexteRetour + strategy.GetResultantText()
        Next
        Fichier.Close()
        Return (TexteRetour)
    End Function

    ''' <summary>
    ''' Permet de concateter 2 pdf
    ''' </summary>
    ''' <param name="CheminPDF1">ENTREE Chemin vers le premier fichier</param>
    ''' <param name="CheminPDF2">ENTREE Chemin vers le deuxieme fichier</param>
    ''' <param name="CheminPDFResultat">SORTIE Chemin vers le fichier résultat</param>
    Public Sub PDFConcatPage(ByVal CheminPDF1 As String, ByVal CheminPDF2 As String, ByVal CheminPDFResultat As String)
        ' Appends every page of CheminPDF2 after every page of CheminPDF1. The result is built in
        ' memory and written to CheminPDFResultat only once both files are copied.
        Dim oDocument As New Document()
        Dim numberofpages As Integer
        Dim pageorientation As Integer
        Dim pagecount As Integer
        Dim Fichier2 As New PdfReader(CheminPDF2)
        Dim Fichier1 As PdfReader = Nothing
        Try
            Fichier1 = New PdfReader(CheminPDF1)
            Using ms As New MemoryStream()
                Dim oPdfWriterNouveauFichier As PdfWriter = PdfWriter.GetInstance(oDocument, ms)
                oDocument.Open()
                oDocument.AddDocListener(oPdfWriterNouveauFichier)
                numberofpages = Fichier1.NumberOfPages()
                For pagecount = 1 To numberofpages
                    ' The size must be set before NewPage to apply to the page it starts, so each
                    ' output page keeps its source page size.
                    oDocument.SetPageSize(Fichier1.GetPageSizeWithRotation(pagecount))
                    oDocument.NewPage()
                    Dim cb As PdfContentByte = oPdfWriterNouveauFichier.DirectContent
                    Dim page As PdfImportedPage = oPdfWriterNouveauFichier.GetImportedPage(Fichier1, pagecount)
                    pageorientation = Fichier1.GetPageRotation(pagecount)
                    ' Pages rotated 90 degrees are drawn with a quarter-turn matrix shifted up by the
                    ' rotated page height, and pages rotated 270 degrees with the opposite quarter
                    ' turn shifted right by the rotated page width, to keep the content on the page.
                    ' Any other rotation, 180 included, is copied as it stands.
                    If (pageorientation = 90) Then
                        cb.AddTemplate(page, 0, -1F, 1F, 0, 0, Fichier1.GetPageSizeWithRotation(pagecount).Height)
                    ElseIf (pageorientation = 270) Then
                        cb.AddTemplate(page, 0, 1F, -1F, 0, Fichier1.GetPageSizeWithRotation(pagecount).Width, 0)
                    Else
                        cb.AddTemplate(page, 1F, 0, 0, 1F, 0, 0)
                    End If
                Next
                numberofpages = Fichier2.NumberOfPages()
                For pagecount = 1 To numberofpages
                    oDocument.SetPageSize(Fichier2.GetPageSizeWithRotation(pagecount))
                    oDocument.NewPage()
                    Dim cb As PdfContentByte = oPdfWriterNouveauFichier.DirectContent
                    Dim page As PdfImportedPage = oPdfWriterNouveauFichier.GetImportedPage(Fichier2, pagecount)
                    pageorientation = Fichier2.GetPageRotation(pagecount)
                    If (pageorientation = 90) Then
                        cb.AddTemplate(page, 0, -1F, 1F, 0, 0, Fichier2.GetPageSizeWithRotation(pagecount).Height)
                    ElseIf (pageorientation = 270) Then
                        cb.AddTemplate(page, 0, 1F, -1F, 0, Fichier2.GetPageSizeWithRotation(pagecount).Width, 0)
                    Else
                        cb.AddTemplate(page, 1F, 0, 0, 1F, 0, 0)
                    End If
                Next
                ' Closing the document flushes the whole PDF into ms, and ToArray still returns the
                ' bytes after the writer has closed the stream.
                oDocument.Close()

                File.WriteAllBytes(CheminPDFResultat, ms.ToArray())
            End Using
        Finally
            Fichier2.Close()
            If Fichier1 IsNot Nothing Then Fichier1.Close()
        End Try
        oDocument.Close()
    End Sub

    ''' <summary>
    ''' Sélection des pages.
    ''' </summary>
    ''' <param name="CheminFichier">ENTREE Chemin vers le document</param>
    ''' <param name="PageDebut">ENTREE Index de la première page à garder</param>
    ''' <param name="PageFin">ENTREE Index de la dernière page à garder</param>
    ''' <param name="CheminPDFResultat">SORTIE Chemin vers le fichier avec les pages sélectionnées</param>
    Public Sub PDFSelectPage(ByVal CheminFichier As String, ByVal PageDebut As Integer, ByVal PageFin As Integer, ByVal CheminPDFResultat As String)
        ' Copies pages PageDebut to PageFin, inclusive and 1-based, into CheminPDFResultat. Unlike
        ' PDFParseText, the range is not swapped, so a PageDebut greater than PageFin copies no
        ' pages.
        Dim oDocument As New Document()
        Dim Fichier1 As New PdfReader(CheminFichier)
        Dim numberofpages As Integer
        Dim pageorientation As Integer
        Try
            Using ms1 As New MemoryStream()
                Dim oPdfWriterNouveauFichier As PdfWriter = PdfWriter.GetInstance(oDocument, ms1)
                oDocument.Open()
                oDocument.AddDocListener(oPdfWriterNouveauFichier)

                For numberofpages = PageDebut To PageFin
                    oDocument.SetPageSize(Fichier1.GetPageSizeWithRotation(numberofpages))
                    oDocument.NewPage()
                    Dim cb As PdfContentByte = oPdfWriterNouveauFichier.DirectContent
                    Dim page As PdfImportedPage = oPdfWriterNouveauFichier.GetImportedPage(Fichier1, numberofpages)
                    pageorientation = Fichier1.GetPageRotation(numberofpages)
                    If (pageorientation = 90) Then
                        ' Same rotation handling as in PDFConcatPage.
                        cb.AddTemplate(page, 0, -1F, 1F, 0, 0, Fichier1.GetPageSizeWithRotation(numberofpages).Height)
                    ElseIf (pageorientation = 270) Then
                        cb.AddTemplate(page, 0, 1F, -1F, 0, Fichier1.GetPageSizeWithRotation(numberofpages).Width, 0)
                    Else
                        cb.AddTemplate(page, 1F, 0, 0, 1F, 0, 0)
                    End If
                Next
                oDocument.Close()
                File.WriteAllBytes(CheminPDFResultat, ms1.ToArray())
            End Using
        Finally
            Fichier1.Close()
        End Try
        oDocument.Close()
    End Sub
End Module

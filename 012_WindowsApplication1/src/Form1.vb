' Builds PDF files with iTextSharp from JPEG images in the application folder. On load the form
' runs three passes in a fixed order (ordonnance, cerfa, autre) and then closes and disposes
' itself. Each pass reloads dctsTalnevexPDF.XML and selects its own node list. When that pass's
' JPEG exists, it writes one single-page A4 PDF per node, with the image scaled and pinned to the
' bottom-left corner. The passes share no state, and the buttons write test files to the working
' directory.
Imports System.IO
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim doc As New iTextSharp.text.Document()
        Dim writer As iTextSharp.text.pdf.PdfWriter
        ' The relative name resolves against the current directory, and FileMode.Create overwrites
        ' any existing file; Button2 writes the same name, so each button replaces the other's
        ' output.
        writer = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream("simple.pdf", FileMode.Create))
        doc.Open()
        doc.Add(New iTextSharp.text.Paragraph("Hello Wolrd"))
        ' Starts a second page, so the file holds two pages with one paragraph each.
        doc.NewPage()
        doc.Add(New iTextSharp.text.Paragraph("Hello Wolrd again"))
        doc.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'declaration de la zone d'impression
        Dim page As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(595, 792)
        'declation des marges
        Dim xMarg As Integer = 20
        Dim yMarg As Integer = 20

        ' Zero margins only affect flowing content; the image below is placed absolutely, so they
        ' do not move it.
        Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 0.0F, 0.0F, 0.0F, 0.0F)
        Dim writer1 As iTextSharp.text.pdf.PdfWriter
        Dim fs As New FileStream("simple.pdf", FileMode.Create)
        writer1 = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, fs)
        ' The Finally block releases the file handle even when loading the image throws.
        Try

            Dim image As iTextSharp.text.Image
            Dim path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Dim imagePath As String
            imagePath = System.IO.Path.Combine(Application.StartupPath, "Ordo_TALNEVEX.jpg")

            Dim percentage1 As Single
            doc.Open()

            image = iTextSharp.text.Image.GetInstance(imagePath)

            ' The scaled width is the rectangle width less both margins. For example, 595 - 20 -
            ' 20 = 555, so an image 1110 wide gives 555 / 1110 * 100 = 50 percent.
            percentage1 = ((page.Width - xMarg - yMarg) / image.Width) * 100
            image.ScalePercent(percentage1)
            ' PDF coordinates start at the bottom-left, so the image's lower-left corner sits 30
            ' points in from the left edge, on the bottom edge.
            image.SetAbsolutePosition(30, 0)

            doc.Add(image)
            doc.Close()
        Finally
            fs.Close()
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Both page bounds are 1, so only the first page of Facture.pdf is copied into Sortie.pdf;
        ' both names resolve against the current directory.
        Call PDFSelectPage("Facture.pdf", 1, 1, "Sortie.pdf")
    End Sub

    ''' <summary>
    ''' The passes run in sequence. If one throws (missing XML, missing child element, unreadable
    ''' image), the passes after it do not run.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call lire_fichier_ordo()
        Call lire_fichier_cerfa()
        Call lire_fichier_autre()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub lire_fichier_ordo()
        'declaration de la zone d'impression
        Dim page As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(640, 792)
        'declation des marges
        Dim xMarg As Integer = 20
        Dim yMarg As Integer = 20

        Dim path As String = Application.StartupPath + "\dctsTalnevexPDF.XML"

        Dim dom As New Xml.XmlDocument
        ' With no resolver, DTDs and external entities referenced by the file are not fetched.
        dom.XmlResolver = Nothing
        dom.Load(path)

        'récupération de la liste de tous les tags traités 
        Dim Listes As System.Xml.XmlNodeList = dom.DocumentElement.SelectNodes("/WIMESSAGE/requete/fonction/f_Talnevex/Ordonnance")

        Dim Dossier As String = ""
        Dim Compteur As String
        Dim Facture As String = ""
        Dim IDfact As String
        Dim Id As String = ""
        Dim pdf As String

        ' Dir returns an empty string when the file is absent. In that case the whole pass is
        ' skipped silently and no PDF is written for any Ordonnance node.
        If Len(Dir(Application.StartupPath + "\Ordo_Talnevex.jpg")) > 0 Then

            ' An empty node list simply writes nothing.
            For Each Liste As Xml.XmlNode In Listes

                ' SelectSingleNode returns Nothing for a missing child, and reading InnerText then
                ' throws, so every node must carry all six elements even though only pdf is used
                ' for output.
                Dossier = Liste.SelectSingleNode("Dossier").InnerText
                Id = Liste.SelectSingleNode("Id").InnerText
                Facture = Liste.SelectSingleNode("Facture").InnerText
                IDfact = Liste.SelectSingleNode("IDfact").InnerText
                Compteur = Liste.SelectSingleNode("Compteur").InnerText
                pdf = Liste.SelectSingleNode("pdf").InnerText

                ' Each node gets its own Document and writer, so every output file is completed by
                ' its own Close.
                Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 0.0F, 0.0F, 0.0F, 0.0F)
                Dim writer1 As iTextSharp.text.pdf.PdfWriter
                Dim image As iTextSharp.text.Image
                Dim path1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Dim imagePath As String
                imagePath = System.IO.Path.Combine(Application.StartupPath, "Ordo_Talnevex.jpg")

                Dim percentage1 As Single

                image = iTextSharp.text.Image.GetInstance(imagePath)
                ' The pdf element names the output file inside the startup folder. Two nodes with
                ' the same name, in this pass or another, leave only the last one written.
                writer1 = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream(Application.StartupPath + "\" + pdf, FileMode.Create))

                ' Page width 640 minus 40 gives 600. An image 1200 wide therefore scales to 600 /
                ' 1200 * 100 = 50 percent, about 600 points, slightly wider than the 595-point A4
                ' page.
                percentage1 = ((page.Width - xMarg - yMarg) / image.Width) * 100

                ' The document must be open before Add is accepted.
                doc.Open()

                image.ScalePercent(percentage1)
                ' The image is pinned at the page origin. If its scaled height exceeds the A4
                ' height of 842 points, the top part falls outside the page.
                image.SetAbsolutePosition(0, 0)
                doc.Add(image)

                ' Close writes out the finished page and ends the file.
                doc.Close()

            Next

        End If
    End Sub
    ''' <summary>
    ''' Same steps as the ordonnance pass. It differs only in the Cerfa node path and in using
    ''' Cerfa_Talnevex.jpg, whose absence skips the pass.
    ''' </summary>
    Private Sub lire_fichier_cerfa()
        'declaration de la zone d'impression
        Dim page As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(640, 792)
        'declation des marges
        Dim xMarg As Integer = 20
        Dim yMarg As Integer = 20

        Dim path As String = Application.StartupPath + "\dctsTalnevexPDF.XML"

        Dim dom As New Xml.XmlDocument
        dom.XmlResolver = Nothing
        dom.Load(path)

        'récupération de la liste de tous les tags traités 
        Dim Listes As System.Xml.XmlNodeList = dom.DocumentElement.SelectNodes("/WIMESSAGE/requete/fonction/f_Talnevex/Cerfa")

        Dim Dossier As String = ""
        Dim Compteur As String
        Dim Facture As String = ""
        Dim IDfact As String
        Dim Id As String = ""
        Dim pdf As String

        If Len(Dir(Application.StartupPath + "\Cerfa_Talnevex.jpg")) > 0 Then

            For Each Liste As Xml.XmlNode In Listes
                ' As in the ordonnance pass, a Cerfa node missing any of these six elements throws
                ' here and stops the remaining loading.
                Dossier = Liste.SelectSingleNode("Dossier").InnerText
                Id = Liste.SelectSingleNode("Id").InnerText
                Facture = Liste.SelectSingleNode("Facture").InnerText
                IDfact = Liste.SelectSingleNode("IDfact").InnerText
                Compteur = Liste.SelectSingleNode("Compteur").InnerText
                pdf = Liste.SelectSingleNode("pdf").InnerText

                Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 0.0F, 0.0F, 0.0F, 0.0F)
                Dim writer1 As iTextSharp.text.pdf.PdfWriter
                Dim image As iTextSharp.text.Image
                Dim path1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Dim imagePath As String
                imagePath = System.IO.Path.Combine(Application.StartupPath, "Cerfa_Talnevex.jpg")

                Dim percentage1 As Single

                image = iTextSharp.text.Image.GetInstance(imagePath)
                writer1 = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream(Application.StartupPath + "\" + pdf, FileMode.Create))

                ' Same scaling rule: 600 divided by the image width, times 100.
                percentage1 = ((page.Width - xMarg - yMarg) / image.Width) * 100

                doc.Open()

                image.ScalePercent(percentage1)
                image.SetAbsolutePosition(0, 0)
                doc.Add(image)

                doc.Close()
            Next

        End If
    End Sub


    ''' <summary>
    ''' Same steps again, for Autre nodes with Autre_Talnevex.jpg. Being last in the load order, it
    ''' overwrites any earlier file of the same name.
    ''' </summary>
    Private Sub lire_fichier_autre()
        'declaration de la zone d'impression
        Dim page As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(640, 792)
        'declation des marges
        Dim xMarg As Integer = 20
        Dim yMarg As Integer = 20

        Dim path As String = Application.StartupPath + "\dctsTalnevexPDF.XML"

        Dim dom As New Xml.XmlDocument
        dom.XmlResolver = Nothing
        dom.Load(path)

        'récupération de la liste de tous les tags traités 
        Dim Listes As System.Xml.XmlNodeList = dom.DocumentElement.SelectNodes("/WIMESSAGE/requete/fonction/f_Talnevex/Autre")

        Dim Dossier As String = ""
        Dim Compteur As String
        Dim Facture As String = ""
        Dim IDfact As String
        Dim Id As String = ""
        Dim pdf As String

        If Len(Dir(Application.StartupPath + "\Autre_Talnevex.jpg")) > 0 Then

            For Each Liste As Xml.XmlNode In Listes
                Dossier = Liste.SelectSingleNode("Dossier").InnerText
                Id = Liste.SelectSingleNode("Id").InnerText
                Facture = Liste.SelectSingleNode("Facture").InnerText
                IDfact = Liste.SelectSingleNode("IDfact").InnerText
                Compteur = Liste.SelectSingleNode("Compteur").InnerText
                pdf = Liste.SelectSingleNode("pdf").InnerText

                Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 0.0F, 0.0F, 0.0F, 0.0F)
                Dim writer1 As iTextSharp.text.pdf.PdfWriter
                Dim image As iTextSharp.text.Image
                Dim path1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Dim imagePath As String
                imagePath = System.IO.Path.Combine(Application.StartupPath, "Autre_Talnevex.jpg")

                Dim percentage1 As Single

                image = iTextSharp.text.Image.GetInstance(imagePath)
                ' Output goes to the startup folder under the node's pdf name, replacing any
                ' existing file.
                writer1 = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream(Application.StartupPath + "\" + pdf, FileMode.Create))

                percentage1 = ((page.Width - xMarg - yMarg) / image.Width) * 100

                doc.Open()

                image.ScalePercent(percentage1)
                ' Placed at the bottom-left corner like the other two passes.
                image.SetAbsolutePosition(0, 0)
                doc.Add(image)

                doc.Close()
            Next

        End If
    End Sub

End Class

Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Xunit

' Jobs 1-3: WindowsApplication1.exe run as users do (mono, MONO_IOMAP=all) in a fresh folder holding
' dctsTalnevexPDF.XML and the template images. Jobs 4-6: the public calls of GestionPDF.
Public Class WindowsApplication1Tests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "wa1_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dossier)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dossier, True)
    End Sub

    Private Shared Sub CopierDossier(ByVal source As String, ByVal cible As String)
        Directory.CreateDirectory(cible)
        For Each f In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(cible, Path.GetFileName(f)))
        Next
        For Each d In Directory.GetDirectories(source)
            CopierDossier(d, Path.Combine(cible, Path.GetFileName(d)))
        Next
    End Sub

    Private Shared Sub Jpeg(ByVal chemin As String, ByVal largeur As Integer, ByVal hauteur As Integer)
        Using b As New Bitmap(largeur, hauteur)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.SteelBlue)
            End Using
            b.Save(chemin, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    Private Shared Function Entree(ByVal categorie As String, ByVal pdf As String) As String
        Return "<" & categorie & "><Dossier>D1</Dossier><Id>1</Id><Facture>F1</Facture><IDfact>11</IDfact><Compteur>1</Compteur><pdf>" & pdf & "</pdf></" & categorie & ">"
    End Function

    ' Runs the exe with the three entries; the templates named in modeles are present.
    Private Function Lancer(ParamArray modeles As String()) As String
        Dim sortie As String = AppDomain.CurrentDomain.BaseDirectory
        Dim config As String = New DirectoryInfo(sortie).Parent.Name
        Dim app As String = Path.Combine(dossier, "app")
        CopierDossier(Path.GetFullPath(Path.Combine(sortie, "..", "..", "..", "..", "src", "bin", config, "net48")), app)
        For Each m In modeles
            Jpeg(Path.Combine(app, m), 1200, 800)
        Next
        File.WriteAllText(Path.Combine(app, "dctsTalnevexPDF.XML"), "<?xml version=""1.0"" encoding=""utf-8""?><WIMESSAGE><requete><fonction><f_Talnevex>" &
            Entree("Ordonnance", "ordo.pdf") & Entree("Cerfa", "cerfa.pdf") & Entree("Autre", "autre.pdf") & "</f_Talnevex></fonction></requete></WIMESSAGE>")
        Dim psi As New ProcessStartInfo("mono", "WindowsApplication1.exe") With {.WorkingDirectory = app, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(60000))
        End Using
        Return app
    End Function

    Private Shared Function NombreImages(ByVal pdf As String) As Integer
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Assert.Equal(1, doc.NumberOfPages)
            Return doc.GetPage(1).GetImages().Count()
        End Using
    End Function

    ' GestionPDF is a module of the exe (Friend): its public calls are reached by reflection.
    Private Shared Function Appeler(ByVal nom As String, ParamArray args As Object()) As Object
        Dim t As Type = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WindowsApplication1.exe")).GetType("WindowsApplication1.GestionPDF")
        Try
            Return t.GetMethod(nom).Invoke(Nothing, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Private Function PdfTexte(ByVal nom As String, ParamArray pages As String()) As String
        Dim chemin As String = Path.Combine(dossier, nom)
        Dim doc As New Document()
        PdfWriter.GetInstance(doc, New FileStream(chemin, FileMode.Create))
        doc.Open()
        For i = 0 To pages.Length - 1
            If i > 0 Then doc.NewPage()
            doc.Add(New Paragraph(pages(i)))
        Next
        doc.Close()
        Return chemin
    End Function

    ' A 200 x 400 page with "Haut" near its top-left corner, shown turned by the given /Rotate.
    Private Function PdfTourne(ByVal nom As String, ByVal rotation As Integer) As String
        Dim brut As String = Path.Combine(dossier, "brut_" & nom)
        Dim chemin As String = Path.Combine(dossier, nom)
        Dim doc As New Document(New iTextSharp.text.Rectangle(200, 400))
        Dim w As PdfWriter = PdfWriter.GetInstance(doc, New FileStream(brut, FileMode.Create))
        doc.Open()
        Dim cb As PdfContentByte = w.DirectContent
        cb.BeginText()
        cb.SetFontAndSize(BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.WINANSI, False), 12)
        cb.SetTextMatrix(10, 380)
        cb.ShowText("Haut")
        cb.EndText()
        doc.Close()
        Dim r As New PdfReader(brut)
        r.GetPageN(1).Put(PdfName.ROTATE, New PdfNumber(rotation))
        Using fs As New FileStream(chemin, FileMode.Create)
            Dim st As New PdfStamper(r, fs)
            st.Close()
        End Using
        Return chemin
    End Function

    ' Size of each page, and where the first letter of "Haut" starts on it.
    Private Shared Function Pages(ByVal pdf As String) As String()
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return Enumerable.Range(1, doc.NumberOfPages).Select(Function(n)
                Dim p = doc.GetPage(n)
                Dim l = p.Letters.First()
                Return p.Width & "x" & p.Height & (If(l.StartBaseLine.X < 100, " gauche", " droite")) & (If(l.StartBaseLine.Y < 100, " bas", " haut"))
            End Function).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub RotatedPages_AreCopiedUprightOnTheirShownSize()
        Dim p90 As String = PdfTourne("r90.pdf", 90)
        Dim p270 As String = PdfTourne("r270.pdf", 270)
        Dim concat As String = Path.Combine(dossier, "concat.pdf")
        Dim sel As String = Path.Combine(dossier, "sel.pdf")
        Appeler("PDFConcatPage", p90, p270, concat)
        Appeler("PDFSelectPage", p270, 1, 1, sel)
        ' Turned a quarter clockwise, the top-left corner is shown top right; anticlockwise, bottom left.
        Assert.Equal({"400x200 droite haut", "400x200 gauche bas"}, Pages(concat))
        Assert.Equal({"400x200 gauche bas"}, Pages(sel))
    End Sub

    <Fact>
    Public Sub Start_EachCategory_WritesOnePagePdfWithItsTemplate()
        Dim app As String = Lancer("Ordo_Talnevex.jpg", "Cerfa_Talnevex.jpg", "Autre_Talnevex.jpg")
        For Each nom In {"ordo.pdf", "cerfa.pdf", "autre.pdf"}
            Assert.Equal(1, NombreImages(Path.Combine(app, nom)))
        Next
    End Sub

    <Fact>
    Public Sub Start_MissingTemplate_SkipsItsCategory()
        Dim app As String = Lancer("Ordo_Talnevex.jpg", "Autre_Talnevex.jpg")
        Assert.False(File.Exists(Path.Combine(app, "cerfa.pdf")))
        Assert.Equal(1, NombreImages(Path.Combine(app, "autre.pdf")))
    End Sub

    <Fact>
    Public Sub PDFSelectPage_CopiesTheRange()
        Dim dest As String = Path.Combine(dossier, "sel.pdf")
        Appeler("PDFSelectPage", PdfTexte("src.pdf", "Alpha", "Bravo", "Charlie"), 2, 3, dest)
        Assert.Equal(2, New PdfReader(dest).NumberOfPages)
        Assert.Contains("Bravo", CStr(Appeler("PDFParseText", dest, 1, 1)))
    End Sub

    <Fact>
    Public Sub PDFConcatPage_AppendsSecondAfterFirst()
        Dim dest As String = Path.Combine(dossier, "concat.pdf")
        Appeler("PDFConcatPage", PdfTexte("a.pdf", "Alpha", "Bravo"), PdfTexte("b.pdf", "Charlie"), dest)
        Assert.Equal(3, New PdfReader(dest).NumberOfPages)
        Assert.Contains("Charlie", CStr(Appeler("PDFParseText", dest, 3, 3)))
    End Sub

    <Fact>
    Public Sub PDFParseText_ReversedRange_ReadsPagesInOrder()
        Dim texte As String = CStr(Appeler("PDFParseText", PdfTexte("t.pdf", "Alpha", "Bravo", "Charlie"), 3, 2))
        Assert.DoesNotContain("Alpha", texte)
        Assert.True(texte.IndexOf("Bravo") >= 0 AndAlso texte.IndexOf("Bravo") < texte.IndexOf("Charlie"), texte)
    End Sub

End Class

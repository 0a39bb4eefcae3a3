' Shared helpers for the program: command-line option flags, a timestamp name, directory creation,
' an MD5 digest, and writing HTML or text to files in the startup folder for display in a modal
' browser window. pf_creeFichierHTML wraps a fragment in a page linked to the configured
' stylesheet and returns its path. pf_afficheForm shows a file, or raw text written to a file, in
' a WebBrowser dialog. pf_afficheEasterEgg writes an image and a page, shows them through
' pf_afficheForm, and deletes them once the window closes. Each temporary file has a fixed name
' and is overwritten on every call.
Imports System.IO

Module modMain

    ' valeur à indiquer lorsque l'on ne sait pas si un paramètre chaine est vide ou pas encore renseigné
    Public Const NOTYET As String = ""
    ' Paramètres optionnels passés en ligne de commande
    Public p_affichageFenetres As Boolean = False
    Public p_easterEgg As Boolean = False
    Public p_IHM As Boolean = False
    Public p_fichierInterface As String = ""
    Public p_config As Boolean = False
    ' Fonction retournant une chaine servant de nom unique aux transactions
    ' Forme retournée : <date><heure>
    Public Function pf_nomUnique() As String
        ' Now is read once, so all six parts come from the same instant. The result is 14 digits:
        ' a 4-digit year followed by 2 digits each for month, day, hour, minute and second. Two
        ' calls within the same second return the same name.
        Dim uneDate As Date = Now
        Dim leJour As String = Day(uneDate).ToString("00")
        Dim leMois As String = Month(uneDate).ToString("00")
        Dim lAnnee As String = Year(uneDate).ToString("0000")
        Dim lHeure As String = Hour(uneDate).ToString("00")
        Dim laMinute As String = Minute(uneDate).ToString("00")
        Dim laSeconde As String = Second(uneDate).ToString("00")
        pf_nomUnique = lAnnee & leMois & leJour & lHeure & laMinute & laSeconde
    End Function
    'Cree la page html qui va etre affichee
    'renvoi le chemin du fichier html cree
    Public Function pf_creeFichierHTML(ByVal SourceHTML As String) As String
        Dim Param As Parametre = New Parametre
        ' The fixed name means each call overwrites the page written by the previous call.
        Dim file As String = System.Windows.Forms.Application.StartupPath & "\tmp.htm"
        Dim htmlText As String = ""
        Try

            ' False overwrites any existing file, and the text is written in the system's default
            ' ANSI code page.
            Dim str As New StreamWriter(file, False, System.Text.Encoding.Default)
            htmlText &= "<HTML>"
            htmlText &= "<head>"
            htmlText &= "<link rel='stylesheet' href='file:///' ' type='text/css' />"
            htmlText &= "<link rel='stylesheet' href='file:///" & Replace(Parametre.f_getParam(Parametre.eParam.feuilleStyleCSS), "\", "/") & "' type='text/css' />"
            htmlText &= "</head>"
            ' contentEditable lets the user edit the displayed body inside the browser control.
            htmlText &= "<body contentEditable='true'>"
            htmlText &= "<div class='normal'>"

            htmlText &= SourceHTML
            htmlText &= "</div>"
            htmlText &= "</body>"
            htmlText &= "</HTML>"
            str.Write(htmlText)
            str.Close()
        Catch ex As Exception
            ' Any failure returns an empty string instead of a path, so callers must test for it.
            Return ""
        End Try
        Return file
    End Function

    ' Fonction renvoyant le md5 d'une chaine
    Private Function pf_crypteMD5(ByVal Valeur As String) As String
        Dim ByteSourceText() As Byte
        Dim ByteHash() As Byte
        Dim Md5 As System.Security.Cryptography.MD5CryptoServiceProvider
        Dim Ue As New System.Text.UTF8Encoding
        ' The text is encoded as UTF-8 before hashing. The 16-byte digest comes out as a
        ' 24-character Base64 string.
        ByteSourceText = Ue.GetBytes(Valeur)
        Md5 = New System.Security.Cryptography.MD5CryptoServiceProvider
        ByteHash = Md5.ComputeHash(ByteSourceText)
        pf_crypteMD5 = Convert.ToBase64String(ByteHash)
    End Function

    Public Function pf_creeRepertoire(ByVal chaine As String) As Boolean ' Retourne VRAI si réussi
        Dim sPathArray() As String
        Dim chem As String
        'Va créer le/les repertoire(s) demandé(s)
        If System.IO.Directory.Exists(chaine) = True Then Return True
        ' The first element is kept as the root, typically a drive such as "C:". Each later
        ' element is appended and created if it is missing. For "C:\a\b", the loop checks "C:\a"
        ' and then "C:\a\b".
        sPathArray = Split(chaine, "\")
        chem = sPathArray(0) & "\"
        For i = 1 To sPathArray.Length - 1
            chem = chem & sPathArray(i)
            If System.IO.Directory.Exists(chem) = False Then
                System.IO.Directory.CreateDirectory(chem)
            End If
            chem = chem & "\"
        Next
        ' True is returned whenever the loop finishes. An exception from CreateDirectory
        ' propagates to the caller instead of producing False.
        pf_creeRepertoire = True
    End Function
    'Retour le chemin du fichier html contenant la source 
    'retourn le chemin du fichier compris le textOR file
    Public Function pf_afficheForm(ByVal textORfile As String, Optional ByVal formTitle As String = "") As String
        Dim form As New Form
        form.Width = 600
        form.Height = 400
        form.StartPosition = FormStartPosition.CenterScreen
        form.Text = formTitle
        Dim fileName As String = textORfile
        Dim browser As New WebBrowser
        ' An argument that is not an existing file is treated as content and written to tmp.txt,
        ' replacing any earlier contents.
        If Not IO.File.Exists(textORfile) Then
            fileName = Application.StartupPath & "\tmp.txt"
            Dim str As New StreamWriter(fileName, False)
            str.Write(textORfile)
            str.Flush()
            str.Close()
        End If
        browser.Navigate(fileName)
        browser.Dock = DockStyle.Fill
        form.Controls.Add(browser)
        ' ShowDialog blocks until the window closes, so the form can be disposed and the path
        ' returned right after.
        form.ShowDialog()
        form.Dispose()
        Return fileName
    End Function
    ''' <summary>
    ''' Fonction d'affichage de l'"Easter Egg" qui vaut beaucoup mieux que "Easter Ham"
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub pf_afficheEasterEgg()
        ' The embedded image is saved as a PNG next to the executable, so the page below can
        ' reference it by absolute path.
        My.Resources.rct.Save(Application.StartupPath & "\ee.png", System.Drawing.Imaging.ImageFormat.Png)

        Dim fichierHTML As String = Application.StartupPath & "\ee.htm"
        Dim htmlText = ""
        htmlText &= "<HTML><HEAD><TITLE> Allez Toulon </TITLE></HEAD>"
        htmlText &= "<BODY BGCOLOR='white'>"
        htmlText &= "<MARQUEE SCROLLAMOUNT='3' DIRECTION='down' bgcolor='white'>"
        htmlText &= "<CENTER>"
        htmlText &= "<img src='" & Application.StartupPath & "\ee.png' border='0' />"
        htmlText &= "</CENTER>"
        htmlText &= "</MARQUEE>"
        htmlText &= "</BODY></HTML>"
        Dim writer As StreamWriter = New StreamWriter(fichierHTML)
        writer.Write(htmlText)
        writer.Flush()
        writer.Close()
        ' Because this call blocks until the window is closed, the files are deleted only after
        ' they have been displayed.
        pf_afficheForm(fichierHTML, "Allez Toulon !")
        ' Both files are deleted only when the image still exists, and any error during deletion
        ' is ignored.
        If File.Exists(Application.StartupPath & "\ee.png") Then
            Try
                File.Delete(Application.StartupPath & "\ee.htm")
                File.Delete(Application.StartupPath & "\ee.png")
            Catch ex As Exception
            End Try
        End If

    End Sub
End Module

Imports System.ComponentModel
Imports System.Net
Imports System.IO
Imports System.Xml

''' <summary>
''' Updater window driven by a parameter file named on the command line. Load reads that file into
''' Echange, shows the versions and the news link, then downloads the setup file into the user's
''' Personal folder, either at once or on a button click. Every way out of the form writes the XML
''' return file, so the calling program learns the outcome.
''' </summary>
Public Class frmMain

    ' OBJETS
    Private Echange As New Exchange
    ''' <summary>
    ''' Written and read only inside client_ProgressChanged, and replaced on every progress event.
    ''' </summary>
    Private totalOctets As Double

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim PanosStep As String = ""

        ' gestion des arguments de l'exe
        Try

            traiteArgs()

        Catch ex As Exception
            ' A failure while reading the arguments or the parameter file is recorded, then
            ' rethrown so the load stops before afficheInfos can read an unfilled Echange.
            createReturnFile(True, ex.Message)
            Throw New InvalidOperationException(ex.Message)
        End Try


        ' affichages de liaisons
        afficheInfos()

        ' In auto mode afficheInfos has already hidden btTelecharger, so no click is needed.
        If Echange.autoExecDownload = True Then
            ' on power on pour le téléchargement
            telecharge()
        End If

    End Sub

    Private Sub traiteArgs()

        Dim ArgSupp As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        Dim ErrMsg As String = ""

        ' contrôle de la présence des arguments --> !!!!!!!! argument important $$$$$$$$$$
        If ArgSupp.Count = 0 Then
            ErrMsg = "L'appel du module de mise à jour ne peut pas être lancé sans argument." & Environment.NewLine
            ErrMsg &= "Veuillez lancer le module avec un argument correct."
            MessageBox.Show(ErrMsg, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
            createReturnFile(True, ErrMsg)
            Throw New InvalidOperationException(ErrMsg)
        End If

        ' Only the first argument is read; any further ones are ignored.
        Try
            ' lecture des interfaces
            fichierInterface = ArgSupp(0)

            ' vérifier l'existence du fichier en paramètre
            If Not System.IO.File.Exists(fichierInterface) Then
                ErrMsg = "Le fichier de la ligne de commande (" & fichierInterface & ") n'a pas été trouvé." & Environment.NewLine
                ErrMsg &= "Veuillez vérifier son existence."
                MessageBox.Show(ErrMsg, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
                createReturnFile(True, ErrMsg)
                Throw New InvalidOperationException(ErrMsg)
            End If

        Catch ex As Exception
            createReturnFile(True, ex.Message)
            Throw New InvalidOperationException(ex.Message)
        End Try

        ' ALIMENTATION DE l'OBJET (qui va lire le fichier de paramètre)
        Echange.f_get(fichierInterface)

    End Sub

    ''' <summary>
    ''' Writes a retourMAJ element holding errorNumber ("0" or "1" from isError) and errorText
    ''' (default "RAS") to Echange.returnFile, replacing any earlier file. The last call before the
    ''' form closes therefore decides what the caller reads: for example, a failed check in
    ''' lanceInstall overwrites the success record written when the download completed.
    ''' </summary>
    Private Sub createReturnFile(ByVal isError As Boolean, Optional ByVal Texte As String = "RAS")

        Dim r_file As String
        Dim TextPanos As String = ""

        ' OBJETS 
        ' la classe de paramétrage
        Dim writerOptions As New XmlWriterSettings()

        ' RECUPERER LE NOM DU FICHIER RETOUR
        r_file = Echange.returnFile

        writerOptions.Indent = True
        writerOptions.NewLineOnAttributes = False
        writerOptions.Encoding = System.Text.Encoding.UTF8

        ' on supprime si besoin le fichier de retour
        If System.IO.File.Exists(r_file) Then
            ' A failed delete is only shown in a message box, and XmlWriter.Create then still
            ' tries to write the file.
            Try
                System.IO.File.Delete(r_file)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        ' on insère les valeurs de retour
        Using wrter As System.Xml.XmlWriter = XmlWriter.Create(r_file, writerOptions)

            wrter.WriteStartElement("retourMAJ")

            wrter.WriteElementString("errorNumber", IIf(isError = False, "0", "1"))
            wrter.WriteElementString("errorText", Texte)

            wrter.WriteEndElement()
            wrter.Flush()

        End Using

    End Sub

    Private Sub afficheInfos()

        ' version courante
        lblVersionCourante.Text = "Version courante : " & Echange.versionCurrent

        ' version mise à jour
        lblVersionDispo.Text = "Version disponible : " & Echange.versionUpgrade & " (" & Echange.versionInternal & ")"

        ' liens url
        ' news
        If Echange.urlNews Is String.Empty Then
            llNews.Visible = False
        Else
            ' Text shows only the title, while Tag carries the URL that llNews_LinkClicked later
            ' opens.
            llNews.Text = Echange.urlNewsTitle
            llNews.Tag = Echange.urlNews
        End If

        ' ligne de téléchargement
        btTelecharger.Visible = Not (Echange.autoExecDownload)

        lblTelechargement.Text = "En attente du téléchargement"

    End Sub

    Private Sub telecharge()

        ' on ajuste les objets en ligne
        btTelecharger.Visible = False
        Progressbar1.Visible = True
        lblTelechargement.Visible = True
        ' Repaints now so the progress bar and label appear before the download starts.
        Refresh()

        ' CLASSES (instances)
        Dim clientOnline As New WebClient

        ' Both handlers are attached before DownloadFileAsync starts, so no event is missed.
        ' WebClient raises them on the UI thread that started the call, which lets them touch
        ' controls directly.
        AddHandler clientOnline.DownloadProgressChanged, AddressOf client_ProgressChanged
        AddHandler clientOnline.DownloadFileCompleted, AddressOf client_DownloadCompleted

        lblTelechargement.Text = "Démarrage du téléchargement"

        Try
            ' The target path must stay identical to the one lanceInstall rebuilds. This Catch
            ' only sees errors raised while starting the call, such as an invalid URI; network
            ' failures arrive later in client_DownloadCompleted through e.Error.
            clientOnline.DownloadFileAsync(New Uri(Echange.urlSetupFileToDownload), Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & Echange.localNameSetupFile)
        Catch ex As Exception
            createReturnFile(True, ex.Message)

            MessageBox.Show(ex.Message, "Erreur lors du téléchargement", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub

    ''' <summary>
    ''' Example: 524288 of 2097152 bytes gives 25 percent and the label "512.00 Ko / 2.00 Mo", with
    ''' the decimal separator following the current culture. The bar is moved only when the total
    ''' size is positive.
    ''' </summary>
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        Dim bytesDl As Double
        Dim pourcentage As Double

        bytesDl = Double.Parse(e.BytesReceived.ToString())
        totalOctets = Double.Parse(e.TotalBytesToReceive.ToString())
        pourcentage = (bytesDl / totalOctets) * 100

        lblTelechargement.Text = "Téléchargement : " & f_formatOctets(bytesDl) & " / " & f_formatOctets(totalOctets)
        If totalOctets > 0 Then
            Progressbar1.Value = Integer.Parse(Math.Truncate(pourcentage).ToString())
        End If
    End Sub

    ''' <summary>
    ''' Uses binary units. For example, 1536 gives "1.50 Ko", 1048576 gives "1.00 Mo", and anything
    ''' under 1024 is printed as a plain count such as "500 o".
    ''' </summary>
    Private Function f_formatOctets(ByVal nbOctets As Double) As String

        Dim constMEGA As Double = 1048576
        Dim constKILO As Double = 1024
        Dim ret As String = ""

        If nbOctets >= constMEGA Then
            ret = (nbOctets / constMEGA).ToString("0.00") & " Mo"
        ElseIf nbOctets >= constKILO Then
            ret = (nbOctets / constKILO).ToString("0.00") & " Ko"
        Else
            ret = nbOctets.ToString() & " o"
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Runs once the async download ends. Cancellation or an error records a failure and closes the
    ''' form. Success records errorNumber 0 and shows btInstaller, whose visibility btAnnuler_Click
    ''' later reads as an install that was not launched.
    ''' </summary>
    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        ' échec ou annulation du téléchargement
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            Dim msgErr As String = "Le téléchargement a été annulé."
            If e.Error IsNot Nothing Then
                msgErr = e.Error.Message
            End If
            Progressbar1.Visible = False
            createReturnFile(True, msgErr)
            MessageBox.Show(msgErr, "Erreur lors du téléchargement", MessageBoxButtons.OK, MessageBoxIcon.Stop)

            Me.Dispose()
            Exit Sub
        End If

        ' This success record is the final answer only if nothing later replaces it;
        ' lanceInstall's checks and btAnnuler_Click can both overwrite it.
        createReturnFile(False)

        ' on ajuste les objets en ligne
        lblTelechargement.Text = "Téléchargement Terminé"
        lblTelechargement.Visible = False
        btInstaller.Visible = True
        Progressbar1.Visible = False

        ' affichage status de la dl
        afficheResultat()

        ' on lance l'exécutable (si besoin) à la fin du téléchargement
        If Echange.urlSetupFileToDownloadLaunch = True Then
            ' An automatic launch goes through the same file checks as a click on btInstaller.
            lanceInstall()
        End If

    End Sub

    Private Sub afficheResultat()

        ' modification du bouton txt
        btAnnuler.Text = "&Quitter"
        ' rien de plus a l'heure actuelle

    End Sub

    Private Sub btInstaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInstaller.Click

        lanceInstall()

    End Sub

    ''' <summary>
    ''' Rebuilds the download path and rejects a missing or zero-length file with an error record
    ''' and a closed form. On success the return file keeps whatever was last written, which is
    ''' errorNumber 0 after a completed download. The setup then runs as a separate process, and the
    ''' form closes without waiting for it.
    ''' </summary>
    Private Sub lanceInstall()

        ' lance l'installation si le bouton de prise en compte est appuyé (en html)
        Dim setup As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & Echange.localNameSetupFile
        Dim errMsg As String

        ' tester si le fichier existe
        If Not IO.File.Exists(setup) Then
            errMsg = "Une erreur s'est produite lors du téléchargement de la mise à jour." & Environment.NewLine
            errMsg &= "Le fichier n'a pas été téléchargé correctement." & Environment.NewLine
            errMsg &= "La procédure de mise à jour doit être effectuée manuellement."
            MessageBox.Show(errMsg, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
            createReturnFile(True, errMsg)

            Me.Dispose()
            Exit Sub
        Else
            ' tester le poids du fichier
            Dim fichierSetupInfo As New IO.FileInfo(setup)

            If fichierSetupInfo.Length = 0 Then
                errMsg = "Une erreur s'est produite lors du téléchargement de la mise à jour." & Environment.NewLine
                errMsg &= "La taille du fichier téléchargé semble ne pas convenir."
                MessageBox.Show(errMsg, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
                createReturnFile(True, errMsg)

                Me.Dispose()
                Exit Sub
            End If
        End If

        ' lancement de l'exécutable
        Process.Start(setup)

        ' si besoin lancement de l'aide - ouverture du site web
        If Echange.urlHelpWebSiteLaunch = True Then
            ' Opened only after the setup process has started, and only when the parameter file
            ' asks for it.
            Process.Start(Echange.urlHelpWebSite)
        End If

        Me.Dispose()

    End Sub

    Private Sub btTelecharger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTelecharger.Click

        telecharge()

    End Sub

    Private Sub llNews_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llNews.LinkClicked

        ' Process.Start hands the URL stored in Tag to the system's default handler.
        Process.Start(llNews.Tag)

    End Sub

    Private Sub llSiteWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSiteWeb.LinkClicked

        Process.Start(Echange.webSiteOptimum)

    End Sub

    ''' <summary>
    ''' btInstaller is visible only after a successful download, so quitting at that point is
    ''' recorded as an error. In every other state, including before any download, a success record
    ''' with the default text is written.
    ''' </summary>
    Private Sub btAnnuler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAnnuler.Click

        ' écriture du "log" de retour à placer avant le close puisqu'il n'y a pas d'admin
        If btInstaller.Visible = True Then
            createReturnFile(True, "L'installation n'a pas été lancée")
        Else
            createReturnFile(False)
        End If

        Me.Dispose()

    End Sub

End Class

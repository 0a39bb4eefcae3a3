' Runs a selected order-exchange interface (Logon, ACEP or Obnovik) from an exchange file and
' shows the results in this form. Command-line switches are parsed first into shared p_ flags, and
' those flags decide between a batch run and an interactive run. Both paths load the exchange file
' into Optimum with f_Load before reading Optimum.Interf.iType, which picks the interface object
' whose f_start result is then displayed. File paths come from Parametre, whose settings file is
' created at startup if it is missing. Progress events from Optimum update the status label tss.
Imports System.IO
Imports System.Xml

Public Class frmMain

    ''' <summary>
    ''' Each of these three fields holds the most recently started interface of its type; every run
    ''' of that type replaces it with a new instance.
    ''' </summary>
    Private _Logon As Logon
    Private _acep As ACEP
    Private _Obnovik As Obnovik
    ''' <summary>
    ''' Declared WithEvents so that evt_traitementEnCours and evt_endReadDatas from the loader reach
    ''' the handlers further down. Interf is read only after f_Load has been called on it.
    ''' </summary>
    Private WithEvents Optimum As New iOptimum

#Region "INITIALISATIONS"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run before anything else here, because it sets p_fichierInterface, p_IHM, p_config
        ' and p_easterEgg, which the rest of this method reads.
        f_traiteArgs(My.Application.CommandLineArgs)
        Me.Visible = False

        '-----Initialisation du fichier de paramètres si celui-ci n'existe pas
        If Not System.IO.File.Exists(Application.StartupPath & "\LORRONIX_params.xml") Then
            ' The settings file is looked up next to the executable and is only created when it is
            ' absent, so existing settings are kept.
            Call Parametre.pf_creeFichierParam()
        End If


        If Not My.Computer.Network.IsAvailable Then
            ' With no network, Load stops here and neither the batch path nor the interactive path
            ' runs.
            MsgBox("Computer is not connected.")
            Exit Sub
        End If

        If p_easterEgg Then
            pf_afficheEasterEgg()
        End If

        '------------------------------------------------------------------
        '
        ' 1. Avant toute chose, si le programme a été appelé avec un fichier d'échange en paramètre
        '    Alors ce fichier doit être traité quoi qu'il arrive même si le paramètre -IHM est inscrit dans
        '    le shortcut.
        '
        '------------------------------------------------------------------------------------------

        If p_fichierInterface.Length > 0 Then
            ' A -f: file takes precedence over -config. For example, "-f:C:\req.xml -config" goes
            ' straight to s_demarreSansIHM. The form becomes visible only if -ihm was also given.
            Me.Visible = p_IHM
            Me.Refresh()
            s_demarreSansIHM()
        Else
            ' ------------------------------------------------------------------------
            ''          La ligne de commande ne spécifie pas de fichier d'échange ( -f:xxxxx )
            ''          On travaille donc avec le fichier d'échange indiqué dans le fichier de paramètres
            ''          LORRONIX_Params.xml
            '--------------------------------------------------------------------------------------------

            ' Appel du programme avec le paramètre -config : gestion des paramètres
            If p_config Then
                ' The parameter window is shown modally with this form as owner. The form is
                ' disposed once that dialog closes.
                Me.Visible = False

                ' affichage de la fenêtre de paramètres
                Dim frm As New frmParams
                frm.ShowInTaskbar = True
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.ShowDialog(Me)
                Me.Dispose()
            End If


            '------------------------------------------------------------------
            'On vérifie si l'IHM doit ête affichée
            '-----------------------------------------------------------------------------

            If Not p_IHM Then
                ' Without -ihm the Panel1 controls are hidden, but the interactive start still
                ' runs.
                Panel1.Visible = False
            End If

            ' On lance le traitement automatique du fichier d'échange puisqu'aucun
            ' fichier n'a été spécifié dans la ligne de commande.

            s_demarreAvecIHM()
        End If
    End Sub

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' Traite les arguments passés sur la ligne de commande d'exécution
    ''' </summary>
    ''' <param name="Args"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------

    Private Sub f_traiteArgs(Args As Collections.ObjectModel.ReadOnlyCollection(Of String))


        ' With no arguments at all, both p_IHM and p_affichageFenetres are set to True and Panel1
        ' is hidden.
        If Args.Count = 0 Then ' Aucun argument dans ligne de commande
            Panel1.Visible = False ' On désactive l'ihm
            p_IHM = True
            p_affichageFenetres = True
        Else
            ' Each argument is matched on a case-insensitive prefix and unknown arguments are
            ' ignored. Because only the prefix is compared, "-ihmX" also sets p_IHM. When -f:, -w
            ' or +w is repeated, the last occurrence wins.
            Dim i As Integer = 0
            Dim partieNom As String = ""
            Dim nomFichier As String
            For Each tmp As String In Args
                If Microsoft.VisualBasic.Left(tmp, 3).ToLower = "-f:" Then
                    i = InStr(tmp, ":")
                    partieNom = Microsoft.VisualBasic.Left(tmp, i - 1)
                    ' The file name is everything after the three-character prefix, taken by
                    ' length rather than by the colon's position, so drive colons survive.
                    ' Example: "-f:C:\data\req.xml" (18 chars) gives Right(tmp, 15) =
                    ' "C:\data\req.xml".
                    nomFichier = Microsoft.VisualBasic.Right(tmp, Len(tmp) - 3)
                    p_fichierInterface = nomFichier
                ElseIf Microsoft.VisualBasic.Left(tmp, 2).ToLower = "-w" Then
                    p_affichageFenetres = False
                ElseIf Microsoft.VisualBasic.Left(tmp, 2).ToLower = "+w" Then
                    p_affichageFenetres = True
                ElseIf Microsoft.VisualBasic.Left(tmp, Len("-rugby")).ToLower = "-rugby" Then
                    p_easterEgg = True
                ElseIf Microsoft.VisualBasic.Left(tmp, Len("-ihm")).ToLower = "-ihm" Then
                    p_IHM = True
                ElseIf Microsoft.VisualBasic.Left(tmp, Len("-config")).ToLower = "-config" Then
                    p_config = True
                End If
            Next
        End If


    End Sub

#End Region

#Region "LANCEMENT DE L'INTERFACE"

    ''' <summary>
    ''' Méthode appelée lorsque le programme est appelé avec un fichier d'échange en paramètre
    ''' Pas d'affichage de l'IHM, fenêtres contextuelles selon paramètres
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_demarreSansIHM()

        'Stockage lors de l'appel des différentes interfaces
        '-----------------------------------------------------

        Dim MsgErreur As String
        ' Both strings start empty. For the ICOM and SEIKO types no f_start runs, so
        ' DerniereInformation keeps this initial value when it reaches the display step.
        MsgErreur = ""
        Dim DerniereInformation As String
        DerniereInformation = ""


        ' When the file is missing, a ServiceNotification message box is shown on the active
        ' desktop even though no form is visible. The form is then disposed and no interface is
        ' run.
        If Not System.IO.File.Exists(p_fichierInterface) Then
            MsgErreur = "Le fichier d'échange : " & p_fichierInterface & ControlChars.Lf & "est introuvable." & ControlChars.Lf & _
                "Veuillez vérifier son existence avant l'appel de l'interface Logon."
            MessageBox.Show(MsgErreur, "Fichier introuvable", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
            Me.Dispose()
            Exit Sub
        End If

        '------------------------------------------------------------
        '           Chargement du fichier d'échange

        Optimum.f_Load(p_fichierInterface)


        '-----------------------------------------------------------------
        '   Process d'appel de l'interface en fonction du fichier d'échange


        Select Case Optimum.Interf.iType

            ' Each f_start receives the loaded Optimum and returns a string that is kept in
            ' DerniereInformation and shown by the display step below.
            Case iInterface.eTypeInterface.LOGON
                _Logon = New Logon
                DerniereInformation = _Logon.f_start(Optimum)


            Case iInterface.eTypeInterface.ACEP
                '------------------------------------------------------
                'Lancement de l'interface ACEP  
                '------------------------------------------------------
                Dim tmpFichier As String = ""
                _acep = New ACEP
                DerniereInformation = _acep.f_start(Optimum)

            Case iInterface.eTypeInterface.HOYAILOG
                Dim tmpFichier As String = ""
                _Obnovik = New Obnovik
                DerniereInformation = _Obnovik.f_start(Optimum)

            Case iInterface.eTypeInterface.ICOM
                MsgBox("L'interface iCom n'est pas encore implémentée")

            Case iInterface.eTypeInterface.SEIKO
                MsgBox("L'interface SEIKO n'est pas encore implémentée")

        End Select

        ' The display depends on both flags. With windows and -ihm, the result goes to
        ' WB.Navigate. With windows but no -ihm, it goes to pf_afficheForm. With "-w" and no -ihm,
        ' nothing is shown.
        If p_affichageFenetres AndAlso p_IHM Then
            WB.Navigate(DerniereInformation)
        ElseIf p_affichageFenetres Then
            pf_afficheForm(DerniereInformation, "")
        End If

        ' Without -ihm the form is disposed as soon as the run ends.
        If Not p_IHM Then Me.Dispose()
    End Sub
#End Region

    Private Sub s_demarreAvecIHM()
        ' The exchange file path here comes from the settings file, not from the command line.
        Dim f As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)

        TabControl1.SelectTab("tpDivers")
        Try
            ' Any failure while setting the welcome page is swallowed, so loading the exchange
            ' file still happens.
            WB.DocumentText = My.Resources.pageAccueil
            tslPage.Text = "Liste des arguments"
        Catch ex As Exception
        End Try


        Optimum.f_Load(f)

        ' Only the Obnovik interface fills the session tree. ACEP and LOGON only show their type.
        Select Case Optimum.Interf.iType
            Case iInterface.eTypeInterface.ACEP
            Case iInterface.eTypeInterface.ICOM
                MsgBox("ICOM: Not yet implemented")
            Case iInterface.eTypeInterface.LOGON
            Case iInterface.eTypeInterface.SEIKO
                MsgBox("SEIKO: Not yet implemented")
            Case iInterface.eTypeInterface.HOYAILOG
                remplitTVSessions()
        End Select
        ' The interface type's enum name is shown in the status strip, whichever branch ran.
        tslInterface.Text = Optimum.Interf.iType.ToString
        tss.Text = "Ouverture automatique du fichier " & f
    End Sub

    Private Sub remplitTVSessions()
    End Sub

    ''' <summary>
    ''' Returns False if either file is missing or if any exception occurs, and the exception
    ''' message is shown in a box. With ValidationType.Schema and no ValidationEventHandler
    ''' attached, a schema violation throws during Read, so reaching the end of the loop means the
    ''' document validated.
    ''' </summary>
    Private Function f_valideXml(ByVal xmlFile As String, ByVal xsdFile As String) As Boolean
        Try
            Dim reader As XmlReader
            Dim settings As New XmlReaderSettings
            If Not System.IO.File.Exists(xmlFile) Then
                Return False
            End If
            If Not System.IO.File.Exists(xsdFile) Then
                Return False
            End If
            ' Passing Nothing as the namespace makes the target namespace be taken from the schema
            ' file itself.
            settings.Schemas.Add(Nothing, xsdFile)
            settings.ValidationType = ValidationType.Schema
            reader = XmlReader.Create(xmlFile, settings)
            ' The loop body is empty on purpose: reading every node is what drives the validation.
            Do While reader.Read()
            Loop
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' ShowDialog does not dispose the form when it closes, hence the explicit Dispose afterwards.
    ''' </summary>
    Private Sub btParams_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmParams
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub btParamsLogon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btParamsLogon.Click
        ' Opens the configuration of the Logon assistant library rather than this program's own
        ' parameter form.
        Dim assistant As New DRAVOVIA.LogonAssistant.Logon
        assistant.Config()
    End Sub

#Region "AIDE CONTEXTUELLE"
    ''' <summary>
    ''' One handler serves six buttons; the tooltip title and text are chosen by the sending
    ''' control's Name.
    ''' </summary>
    Private Sub aideContextuelle_Boutons_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFichierAppel.MouseHover, btFichierReponse.MouseHover, btParamsLogon.MouseHover, btLancementAuto.MouseHover, btAcepShowLastFile.MouseHover, btAcepCreerExFile.MouseHover

        ' The tooltip setting is stored as "1" or "0". Only "0" turns tooltips off; any other
        ' value keeps them.
        If Parametre.f_getParam(Parametre.eParam.afficheInfoBulles).ToLower = "0" Then
            ToolTip1.RemoveAll()
            Exit Sub
        End If
        '---------------------------------------------------------------------
        '           Afficher tooltip
        Dim ctrl As Button
        Dim Aide As String = ""
        Dim Titre As String = ""

        ' The cast holds because only Button events are listed in the Handles clause.
        ctrl = CType(sender, Button)
        Select Case ctrl.Name

            Case "btLancementAuto"
                Titre = "Lancement automatique"
                Aide = "Appelle l'interface désignée par le fichier d'échange." & ControlChars.Lf
                Aide += "Suit la procédure de création de fichiers, d'appel aux différents webServices, ..." & ControlChars.Lf
                Aide += "Le lancement automatique de la procédure génère un fichier final d'échange." & ControlChars.Lf
                Aide += "C'est le fichier qui permettra au programme appelant de traiter le retour d'informations" & ControlChars.Lf

            Case "btFichierAppel"
                Titre = "Affichage fichier appel"
                Aide = "Affiche le fichier attendu par Logon (b2bOpticRequest.xml)." & ControlChars.Lf
                Aide += "Ce fichier est généré dynamiquement lors du traitement du fichier d'échange."

            Case "btFichierReponse"
                Titre = "Affichage fichier réponse"
                Aide = "Affiche le dernier fichier (b2bOpticInfo.xml) retourné par Logon." & ControlChars.Lf
                Aide += "Ce fichier contient l'état de la transaction effectuée." & ControlChars.Lf
                Aide += "Indique si une erreur est apparue lors de la transaction et retourne, le cas échéant, " & _
                "le numéro de transaction si celle-ci s'est correctement passée."

            Case "btParamsLogon"
                Titre = "Gestion des paramètres Logon"
                Aide = "Appelle le formulaire permettant la gestion des paramètres de l'interface Logon."

            Case "btAcepCreerExFile"
                Titre = "Création du fichier ACEP"
                Aide = "Si les informations du fichier d'échange correspondent à l'exécution du script ACEP," & ControlChars.Lf
                Aide += "Un fichier au format attendu par ACEP sera généré:" & ControlChars.Lf
                ' The current parameter values are read at hover time, so a changed ACEP setting
                ' shows up without a restart.
                Aide += "- Nom du fichier PMS 2 OMA (paramètre actuel) ---> " & Parametre.f_getParam(Parametre.eParam.acepPMS2OMA) & ControlChars.Lf
                Aide += "- Répertoire ACEP (paramètre actuel) ---> " & Parametre.f_getParam(Parametre.eParam.acepDirectory)

            Case "btAcepShowLastFile"
                Titre = "Voir le Fichier Retour"
                Aide = "Affichage du dernier fichier de retour ACEP" & ControlChars.Lf
                Aide += "- Nom du fichier OMA 2 PMS (paramètre actuel) ---> " & Parametre.f_getParam(Parametre.eParam.acepOMA2PMS) & ControlChars.Lf
                Aide += "- Répertoire ACEP (paramètre actuel) ---> " & Parametre.f_getParam(Parametre.eParam.acepDirectory)

        End Select
        ' A button name with no matching Case leaves Titre and Aide empty.
        ToolTip1.ToolTipTitle = Titre
        ToolTip1.SetToolTip(ctrl, Aide)

    End Sub
#End Region

#Region "LANCEMENT AUTOMATIQUE"
    ''' <summary>
    ''' Steps run in this order: the button is disabled, buttons from the previous run are removed,
    ''' the exchange file is loaded, a request-file button is added, the interface runs, and a
    ''' response-file button is added. The missing-file branch re-enables the button and restores
    ''' the cursor before leaving.
    ''' </summary>
    Private Sub btLancementAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btLancementAuto.Click
        ' test de compatibilité
        Dim SMTP_OK As Boolean
        Me.Cursor = Cursors.WaitCursor

        Dim Fichier As String

        btLancementAuto.Enabled = False

        Fichier = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)
        deleteButtons()

        If Not System.IO.File.Exists(Fichier) Then
            Dim MsgFichier As String = "Le fichier d'échange : " & Fichier & ControlChars.Lf & "est introuvable." & ControlChars.Lf & _
                "Veuillez vérifier son existence avant l'appel de l'interface Logon."
            MessageBox.Show(MsgFichier, "Fichier introuvable", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
            Me.btLancementAuto.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' The file is loaded before the button is created and before iType is read, because the
        ' interface type is only known after loading.
        Optimum.f_Load(Fichier)
        createButton(Fichier, "Request file")
        tslInterface.Text = Optimum.Interf.iType.ToString

        Dim f As String
        Dim DerniereInformation As String
        Dim MsgErreur As String

        '---------------------------------------------------------------------------------
        '           Vérifier la compatibilité du fichier d'échange en fonction
        '           du type d'interface appelée
        '------------------------------------------------------------------------------------
        f = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)

        DerniereInformation = ""
        MsgErreur = ""

        Dim struct As New Stockage


        Select Case Optimum.Interf.iType

            Case iInterface.eTypeInterface.LOGON
                _Logon = New Logon
                DerniereInformation = _Logon.f_start(Optimum)
                tsbFichierRetour.Enabled = True
                ' The Logon service reply is checked: an error item is reported in the status bar,
                ' otherwise the reply is parsed.
                Dim fichierReponseLogon As String = Parametre.f_getParam(Parametre.eParam.logonDirectory) & "\" & Parametre.f_getParam(Parametre.eParam.logonFileResponse)
                ' The reply is tested for an error file first; only a non-error reply is parsed
                ' into a Reponse object.
                If _Logon.f_isErrorFile(fichierReponseLogon) Then
                    tss.Text = "Une erreur est remontée par le webService"
                Else
                    Dim rep As New Reponse
                    rep.f_getObject(fichierReponseLogon, iInterface.eTypeInterface.LOGON)

                    ' A status of OTHER is treated as a reply that could not be interpreted.
                    If rep.Status = Reponse.eStatus.OTHER Then
                        tss.Text = "Le fichier de retour n'a pas pu être traité"
                    Else
                        tss.Text = rep.Titre & " OrderStatus: " & rep.Status & " Transaction n°: " & rep.idTransaction
                    End If
                End If

                SMTP_OK = True

            Case iInterface.eTypeInterface.ICOM
                MsgErreur = "L'interface iCom n'est pas encore implémentée"
                Me.Cursor = Cursors.Default
                Exit Sub

            Case iInterface.eTypeInterface.SEIKO
                MsgErreur = "L'interface SEIKO n'est pas encore implémentée."
                Me.Cursor = Cursors.Default
                Exit Sub

            Case iInterface.eTypeInterface.ACEP
                '------------------------------------------------------
                'Lancement de l'interface ACEP  
                '------------------------------------------------------

                _acep = New ACEP
                ' Unlike the LOGON branch, this branch adds no extra file button; only the final
                ' response button follows.
                DerniereInformation = _acep.f_start(Optimum)
                Me.Cursor = Cursors.Default
                SMTP_OK = True


            Case iInterface.eTypeInterface.HOYAILOG
                _Obnovik = New Obnovik
                DerniereInformation = _Obnovik.f_start(Optimum)
                ' The Obnovik request file path is built from the Obnovik directory and request-file
                ' parameters, joined with a backslash.
                createButton(Parametre.f_getParam(Parametre.eParam.obnovikDirectory) & "\" & _
                              Parametre.f_getParam(Parametre.eParam.obnovikFileRequest), "obnovikRequest")
                Me.Cursor = Cursors.Default
                SMTP_OK = True
        End Select


        ' When SMTP_OK is False, the MsgErreur text is written to an HTML file by
        ' pf_creeFichierHTML. That path is stored in btFichierReponse.Tag and then displayed.
        If SMTP_OK Then
            WB.Navigate(DerniereInformation)
        Else
            DerniereInformation = pf_creeFichierHTML(MsgErreur)
            btFichierReponse.Tag = DerniereInformation
            WB.Navigate(DerniereInformation)
        End If
        btLancementAuto.Enabled = True
        ' Whatever DerniereInformation now holds (the interface's result or the HTML error page)
        ' becomes the target of the new response button.
        createButton(DerniereInformation, "ResponseFile")

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub deleteButtons()
        ' DoEvents first processes the pending window messages before any controls are removed.
        System.Windows.Forms.Application.DoEvents()

        Dim linkLabel As Button
        ' Controls are collected into a list first and disposed afterwards, because disposing a
        ' control removes it from tpDivers.Controls and would change the collection while it is
        ' being enumerated. btLancementAuto is the only control kept.
        Dim myLinkLabels As New List(Of Button)
        For Each linkLabel In tpDivers.Controls
            If linkLabel.Name <> "btLancementAuto" Then
                myLinkLabels.Add(linkLabel)
            End If

        Next
        For Each linkLabel In myLinkLabels
            linkLabel.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The file path is stored in the button's Tag, and afficheFichier reads it back on click. Each
    ''' button is docked to the top of tpDivers.
    ''' </summary>
    Private Sub createButton(ByVal CheminFichier As String, ByVal Caption As String)
        Dim bouton As New Button
        bouton.Tag = CheminFichier
        bouton.Text = Caption
        bouton.Dock = DockStyle.Top
        AddHandler bouton.Click, AddressOf afficheFichier

        tpDivers.Controls.Add(bouton)
    End Sub

    Private Sub afficheFichier(ByVal Bt As Button, ByVal e As EventArgs)
        ' Navigates to whatever path the clicked button carries in its Tag.
        WB.Navigate(Bt.Tag)
    End Sub


    Private Sub Optimum_evt_endReadDatas() Handles Optimum.evt_endReadDatas
        ' Clears the status text once Optimum signals that reading has finished.
        tss.Text = ""
    End Sub

    Private Sub Optimum_evt_traitementEnCours(ByVal Info As String) Handles Optimum.evt_traitementEnCours
        ' Each progress message from Optimum replaces the status text.
        tss.Text = Info
    End Sub
#End Region

#Region "BOUTONS ONGLET LOGON"

    Private Sub btFichierEchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)

        ' Shows the exchange file's creation time before navigating to it.
        tss.Text = "Fichier créé le : " & System.IO.File.GetCreationTime(f)
        WB.Navigate(f)
    End Sub

    Private Sub btFichierAppel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFichierAppel.Click

        Dim FilePath = Parametre.f_getParam(Parametre.eParam.logonDirectory)
        Dim fichier As String = Parametre.f_getParam(Parametre.eParam.logonFileRequest)

        ' The request path is the Logon directory and request-file parameters joined with a
        ' backslash. It is only opened if the file exists; otherwise a message names the missing
        ' path.
        Dim Chemin As String = FilePath & "\" & fichier

        If System.IO.File.Exists(Chemin) Then
            WB.Navigate(Chemin)
        Else
            MsgBox("Le fichier recherché :" & ControlChars.Lf & Chemin & ControlChars.Lf & "est introuvable")
        End If
    End Sub

    Private Sub btFichierReponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFichierReponse.Click
        Dim FilePath As String = Parametre.f_getParam(Parametre.eParam.logonDirectory)
        ' Built the same way as the request path, but from the response-file parameter.
        Dim Chemin As String = FilePath & "\" & Parametre.f_getParam(Parametre.eParam.logonFileResponse)
        If System.IO.File.Exists(Chemin) Then
            WB.Navigate(Chemin)
        Else
            MsgBox("Fichier introuvable")
        End If


    End Sub
#End Region

#Region "WEB BROWSER"
    Private Sub WB_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WB.DocumentCompleted
        Try
            tss.Text = "document completed"
            ' Pages set through DocumentText, such as the welcome page, report about:blank as
            ' their URL, so the document title is shown instead. For real files the URL is shown.
            If WB.Document.Url.ToString = "about:blank" Then
                tslPage.Text = WB.Document.Title
            Else
                tslPage.Text = WB.Document.Url.ToString
            End If
            ' problème de focus avec le webbrowser. ça résoud le suivant ...
            WB.Focus()
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "TOOLSTRIP"
    ''' <summary>
    ''' Opens the parameter window modally.
    ''' </summary>
    Private Sub tsbParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbParams.Click
        Dim frm As New frmParams
        frm.ShowDialog()
    End Sub

#Region "FICHIER D'ECHANGE"

    ''' <summary>
    ''' Yes opens the default exchange file, No lets the user pick another file, and Cancel does
    ''' nothing.
    ''' </summary>
    Private Sub tsbFichierEchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFichierEchange.Click
        Dim rep As DialogResult
        Dim stFichier As String

        stFichier = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)
        Dim msg As String = "Voulez-vous ouvrir le fichier d'échange par défaut ?" & ControlChars.Lf & stFichier

        rep = MessageBox.Show(msg, "LORRONIX_Request.xml", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        Select Case rep
            Case DialogResult.Cancel
                Exit Sub

            Case DialogResult.Yes

                WB.Navigate(stFichier)

            Case DialogResult.No
                Dim Dialog As New OpenFileDialog()
                Dialog.Filter = "LORRONIX_Request|*.xml"
                Dialog.Title = "Sélectionner le fichier d'interface"

                If Dialog.ShowDialog() = DialogResult.OK Then
                    ' The comparison ignores case, so the same path typed in a different case is
                    ' not offered as a new default.
                    If CInt(String.Compare(Dialog.FileName, stFichier, True)) <> 0 Then
                        msg = "Le fichier que vous venez de sélectionner n'est pas le fichier d'échange par défaut utilisé par le module d'interface." & ControlChars.Lf & _
                        "Voulez-vous que le nom du fichier sélectionné soit le fichier d'échange par défaut pour LORRONIX_Request ?"
                        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fichier d'échange") = MsgBoxResult.Yes Then
                            Parametre.f_setParam(Parametre.eParam.LORRONIX_Exchange, Dialog.FileName)
                        End If
                    End If

                    WB.Navigate(Dialog.FileName)

                    ' Optimum is reloaded from the stored parameter. If the user declined to make
                    ' the chosen file the default, the file shown and the file loaded are
                    ' different.
                    Optimum.f_Load(Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange))
                End If

        End Select


    End Sub

    Private Sub tsbFichierRetour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFichierRetour.Click
        Dim filename As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Response)
        ' A missing response file is ignored without any message.
        If System.IO.File.Exists(filename) Then
            WB.Navigate(filename)
        End If
    End Sub

#End Region

#End Region

#Region "BOUTONS ONGLET ACEP"
    Private Sub btAcepCreerExFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAcepCreerExFile.Click
        Dim tmp As String = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)

        Optimum.f_Load(tmp)
        ' f_start runs only when the loaded file is of type ACEP. Otherwise a warning is shown and
        ' the exchange file is displayed so its content can be checked.
        If Optimum.Interf.iType = iInterface.eTypeInterface.ACEP Then
            _acep = New ACEP
            _acep.f_start(Optimum)
        Else
            MsgBox("Le fichier d'échange ne semble pas être formaté pour un échange vers ACEP.")
            WB.Navigate(tmp)
        End If

    End Sub

    Private Sub btAcepShowLastFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btAcepShowLastFile.Click
    End Sub

#End Region

#Region "BOUTONS ONGLET OBNOVIK"

    Private Sub tvObnovik_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvObnovik.AfterSelect

    End Sub

    Private Sub tvObnovik_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvObnovik.DoubleClick
        ' Nothing happens when no node is selected; otherwise the selected node's Tag is navigated
        ' to.
        If tvObnovik.SelectedNode Is Nothing Then Exit Sub
        WB.Navigate(tvObnovik.SelectedNode.Tag)
    End Sub

#End Region

End Class

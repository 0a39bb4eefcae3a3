' Shows the values held in LORRONIX_Params.xml through the Parametre class and writes each edit
' straight back with Parametre.f_setParam. On load, chargeParams fills the fixed text boxes and
' the checkbox, then chargeTVparams lists every parameter in a tree view. Each tree node keeps its
' value in Tag: selecting a node copies the Tag into txtValeurNode, and validating that box writes
' to the file and updates the Tag. Validation handlers pick the target parameter from the sender
' control's Name, so a renamed control no longer matches any Case. Regenerating the file deletes
' it, recreates the defaults and reloads the whole form.
Option Explicit On
Imports System.ComponentModel

''' <summary>
''' Settings dialog for LORRONIX_Params.xml. There is no save button: each value is written through
''' Parametre.f_setParam as soon as its box validates, its checkbox changes or a browse dialog
''' returns OK.
''' </summary>
Public Class frmParams

    ''' <summary>
    ''' Runs once when the form opens, so every box and the tree show the file's current values
    ''' before the user can edit anything.
    ''' </summary>
    Private Sub frmParams_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                Handles Me.Load
        chargeParams() ' charge les valeurs renseignées dans LORRONIX_Params.xml

    End Sub
    ''' <summary>
    ''' Reads every value through Parametre.f_getParam. It also runs again after the file is
    ''' regenerated, so it must overwrite every control it fills.
    ''' </summary>
    Private Sub chargeParams()
        ' Without the parameters file, the XML editor button is disabled and the boxes and tree
        ' stay unfilled, because the method returns before any read.
        If Not System.IO.File.Exists(Application.StartupPath & "\LORRONIX_params.xml") Then
            btEditeXML.Enabled = False
            Exit Sub
        End If
        txtLogonDirectory.Text = Parametre.f_getParam(Parametre.eParam.logonDirectory)
        txtLORRONIX_Exchange.Text = Parametre.f_getParam(Parametre.eParam.LORRONIX_Exchange)
        txtLORRONIX_Schema.Text = Parametre.f_getParam(Parametre.eParam.LORRONIX_SchemaFile)
        txtLogonURI.Text = Parametre.f_getParam(Parametre.eParam.logonURI)
        txtLogonFileRequest.Text = Parametre.f_getParam(Parametre.eParam.logonFileRequest)
        txtLogonFileResponse.Text = Parametre.f_getParam(Parametre.eParam.logonFileResponse)
        ' Setting Checked raises CheckedChanged, which would write the value back to the file
        ' while it is only being loaded. Detaching the handler here and reattaching it after the
        ' assignment avoids that write.
        RemoveHandler chkInfoBulles.CheckedChanged, AddressOf chkInfoBulles_CheckedChanged
        ' The stored flag is "1" when tooltips are on. Any other text, including an empty value,
        ' leaves the box unchecked.
        chkInfoBulles.Checked = IIf(Parametre.f_getParam(Parametre.eParam.afficheInfoBulles) = "1", True, False)
        AddHandler chkInfoBulles.CheckedChanged, AddressOf chkInfoBulles_CheckedChanged

        txtLogonDirectory.Text = Parametre.f_getParam(Parametre.eParam.logonDirectory)
        txtFeuilleStyleCSS.Text = Parametre.f_getParam(Parametre.eParam.feuilleStyleCSS)
        txtAcepDirectory.Text = Parametre.f_getParam(Parametre.eParam.acepDirectory)
        txtAcepOMA2PMS.Text = Parametre.f_getParam(Parametre.eParam.acepOMA2PMS)
        txtAcepPMS2OMA.Text = Parametre.f_getParam(Parametre.eParam.acepPMS2OMA)
        txtSmartCenter.Text = Parametre.f_getParam(Parametre.eParam.acepSmartCenter)
        txtObnovikURL.Text = Parametre.f_getParam(Parametre.eParam.obnovikURL)
        txtObnovikDirectory.Text = Parametre.f_getParam(Parametre.eParam.obnovikDirectory)
        txtObnovikFileRequest.Text = Parametre.f_getParam(Parametre.eParam.obnovikFileRequest)
        txtObnovikFileResponse.Text = Parametre.f_getParam(Parametre.eParam.obnovikFileResponse)
        txtSecurityKey.Text = Parametre.f_getParam(Parametre.eParam.obnovikSecurityKey)
        txtObnovikAppelWeb.Text = Parametre.f_getParam(Parametre.eParam.obnovikAppelWeb)
        chargeTVparams()
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from scratch, with one root node per parameter, named after Parametre.Nom.
    ''' </summary>
    Private Sub chargeTVparams()

        tvParams.Nodes.Clear()   ' Efface le TreeView

        ' Chage la List<Parametre>
        Dim tbParamsList As New List(Of Parametre)
        tbParamsList = Parametre.f_getParams

        ' Rempli le TreeView avec la List<Parametre>
        Dim newNode As TreeNode
        ' BeginUpdate and EndUpdate hold back redrawing until all nodes are added, so the list is
        ' painted only once.
        tvParams.BeginUpdate()
        For Each leParam As Parametre In tbParamsList
            '  Add node
            newNode = tvParams.Nodes.Add(leParam.Nom)
            ' The tag holds a copy of the value, kept up to date by txtValeurNode_Validating. The
            ' value box is filled from this tag when a node is selected.
            newNode.Tag = leParam.Valeur
            ' Mettre l'image appropriée
            Select Case leParam.Concerne
                ' The icon shows which group the parameter belongs to: divers 0, logon 1, obnovik
                ' 2, acep 3, lorronix 4. A Concerne value outside these cases leaves the node's
                ' default image.
                Case Parametre.eConcerne.divers
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
                Case Parametre.eConcerne.logon
                    newNode.ImageIndex = 1
                    newNode.SelectedImageIndex = 1
                Case Parametre.eConcerne.obnovik
                    newNode.ImageIndex = 2
                    newNode.SelectedImageIndex = 2
                Case Parametre.eConcerne.acep
                    newNode.ImageIndex = 3
                    newNode.SelectedImageIndex = 3
                Case Parametre.eConcerne.lorronix
                    newNode.ImageIndex = 4
                    newNode.SelectedImageIndex = 4
            End Select
        Next
        tvParams.EndUpdate()

        '  Selection du 1er Node s'il existe
        If tvParams.Nodes.Count > 0 Then
            ' Selecting the first node raises AfterSelect, which fills txtValeurNode and its label
            ' at once.
            tvParams.SelectedNode = tvParams.Nodes(0)
        End If

    End Sub
    ''' <summary>
    ''' One handler serves four browse buttons. The button's Name picks the file filter, dialog
    ''' title, parameter and target text box.
    ''' </summary>
    Private Sub btRechercheFichier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btLORRONIX_Exchange.Click, LORRONIX_Schema.Click, btFeuilleStyleCSS.Click, btChercheSmartCenter.Click
        Dim leBouton As Button

        ' Déclarations
        Dim openFD As New OpenFileDialog
        Dim msg As String = ""
        Dim filt As String = ""
        Dim leChemin As String
        Dim leParamEnum As Parametre.eParam
        Dim leTextBox As TextBox = Nothing


        leBouton = CType(sender, Button)
        '  Définition de la boîte de dialogue de sélection
        Select Case leBouton.Name
            Case "btLORRONIX_Exchange"
                filt = "LORRONIX XML|*.xml"
                msg = "Recherche du fichier d'échange LORRONIX"
                leParamEnum = Parametre.eParam.LORRONIX_Exchange
                leTextBox = txtLORRONIX_Exchange
            Case "LORRONIX_Schema"
                filt = "Schémas xsd|*.xsd"
                msg = "Recherche du schéma de validation du fichier d'échange"
                leParamEnum = Parametre.eParam.LORRONIX_SchemaFile
                leTextBox = txtLORRONIX_Schema
            Case "btFeuilleStyleCSS"
                filt = "Feuille de style CSS|*.css"
                msg = "Recherche de la feuille de style CSS"
                leParamEnum = Parametre.eParam.feuilleStyleCSS
                leTextBox = txtFeuilleStyleCSS
            Case "btChercheSmartCenter"
                filt = "SmartCenter|*.exe"
                msg = "Recherche de smartCenter (Centerer4)"
                leParamEnum = Parametre.eParam.acepSmartCenter
                leTextBox = txtSmartCenter
        End Select

        leChemin = ""
        ' When a path is already typed, the dialog opens in that path's folder. GetDirectoryName
        ' can throw on a malformed path, and the catch then leaves the dialog's default folder.
        If leTextBox.Text.Length > 0 Then
            Try
                leChemin = System.IO.Path.GetDirectoryName(leTextBox.Text)
                openFD.InitialDirectory = leChemin
            Catch ex As Exception
                ' on laisse le répertoire original par défaut
            End Try
        End If

        openFD.Filter = filt 'Regle le filtre de fichier
        openFD.Title = msg   'Regle le titre
        openFD.FilterIndex = 0

        openFD.Multiselect = False        ' pas de multisélection

        '  Rappel des fichiers
        '  affiche la boîte de dialogue
        If openFD.ShowDialog = DialogResult.OK Then
            ' enregistre le chemin du fichier dans les params
            leTextBox.Text = openFD.FileName
            ' Only a confirmed choice updates the box and the file. Cancel leaves both unchanged.
            Parametre.f_setParam(leParamEnum, openFD.FileName)
        End If
        ' The dialog is disposed on every path, whether or not a file was chosen.
        openFD.Dispose()
    End Sub
    ''' <summary>
    ''' Shared validation for boxes that hold a bare file name, or the security key. It cleans the
    ''' name, adds the expected extension and saves.
    ''' </summary>
    Private Sub validation_des_TextBoxes(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogonFileRequest.Validating, txtLogonFileResponse.Validating, txtAcepOMA2PMS.Validating, txtAcepPMS2OMA.Validating, txtObnovikFileRequest.Validating, txtObnovikFileResponse.Validating, txtSecurityKey.Validating
        Dim i As Integer
        Dim lexts() As String
        Dim finDeNom As String = ""
        Dim leParametre As Parametre.eParam
        Dim Nom As String
        Dim leControle As TextBox

        ' Tableau des séparateurs interdits
        lexts = {"/", "\", """", ":", " ", "*", "?", "<", ">", "|"}

        Dim bOK As Boolean = True

        leControle = CType(sender, TextBox)
        Nom = leControle.Text

        '  Vérifier si vide
        If leControle.Text.Length = 0 Then
            ' An empty name is refused. Setting e.Cancel keeps focus in the box, so the user
            ' cannot leave it blank.
            MsgBox("Le nom du fichier ne peut pas être vide." & vbLf & "Merci de saisir un nom de fichier valide.", MsgBoxStyle.Information, "Saisie erronée")
            e.Cancel = True
            Exit Sub
        End If

        ' Vérifier répertoire/fichier  sans séparateur interdit etc...
        Dim p As Integer ' n° du séparateur non autorisé dans le tableau
        ' Each forbidden character becomes "_". Replace changes every occurrence at once and keeps
        ' the length, so the outer loop bound stays valid. Example: "mon fichier:1" becomes
        ' "mon_fichier_1".
        For i = 0 To Nom.Length - 1
            For p = 0 To lexts.Length - 1
                If Mid(Nom, i + 1, 1) = lexts(p) Then
                    Nom = Replace(Nom, lexts(p), "_")
                End If
            Next p
        Next i

        '  Retour
        leControle.Text = Nom

        '  Opérations suivant le controle
        Select Case leControle.Name
            ' Each file box maps to its parameter and the extension it must end with: ".xml" for
            ' request and response files, ".txt" for the acep exchange files.
            Case "txtLogonFileRequest"
                leParametre = Parametre.eParam.logonFileRequest : finDeNom = ".xml"
            Case "txtLogonFileResponse"
                leParametre = Parametre.eParam.logonFileResponse : finDeNom = ".xml"
            Case "txtAcepOMA2PMS"
                leParametre = Parametre.eParam.acepOMA2PMS : finDeNom = ".txt"
            Case "txtAcepPMS2OMA"
                leParametre = Parametre.eParam.acepPMS2OMA : finDeNom = ".txt"
            Case "txtObnovikFileRequest"
                leParametre = Parametre.eParam.obnovikFileRequest : finDeNom = ".xml"
            Case "txtObnovikFileResponse"
                leParametre = Parametre.eParam.obnovikFileResponse : finDeNom = ".xml"
            Case "txtSecurityKey"
                ' The security key is not a file name, so bOK = False skips the extension step. It
                ' still goes through the character replacement above.
                leParametre = Parametre.eParam.obnovikSecurityKey : finDeNom = "" : bOK = False
        End Select
        If bOK Then
            ' Contôle si fin du nom avec la fin prévu (ex: ".xml" )
            If Microsoft.VisualBasic.Right(leControle.Text.ToLower, 4) <> finDeNom Then
                leControle.Text &= finDeNom  ' Si alors ajout de la fin au nom
            End If
        End If

        '  Ecrire le nom dans le Xml
        Parametre.f_setParam(leParametre, leControle.Text)
    End Sub
    ''' <summary>
    ''' Saves "1" when checked and "0" when not, the form chargeParams reads back.
    ''' </summary>
    Private Sub chkInfoBulles_CheckedChanged(sender As Object, e As EventArgs) Handles chkInfoBulles.CheckedChanged
        Dim vIB As Integer = 0

        ' affecter la vraie valeur case cochée
        If chkInfoBulles.Checked = True Then vIB = 1

        ' sauvegarde dans le XML
        Parametre.f_setParam(Parametre.eParam.afficheInfoBulles, vIB.ToString)

    End Sub
    ''' <summary>
    ''' One handler serves the three folder buttons. The button's Name picks the text box and the
    ''' directory parameter.
    ''' </summary>
    Private Sub btChercheReps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btChercheRepLogon.Click, btChercheRepACEP.Click, btChercheRepObnovik.Click
        Dim foldLORRONIX As New FolderBrowserDialog
        Dim leBouton As Button = CType(sender, Button)
        Dim leParametre As Parametre.eParam
        Dim leTextBox As TextBox = Nothing

        Select Case leBouton.Name
            Case "btChercheRepLogon"
                leTextBox = txtLogonDirectory
                leParametre = Parametre.eParam.logonDirectory
            Case "btChercheRepACEP"
                leTextBox = txtAcepDirectory
                leParametre = Parametre.eParam.acepDirectory
            Case "btChercheRepObnovik"
                leTextBox = txtObnovikDirectory
                leParametre = Parametre.eParam.obnovikDirectory
        End Select
        ' Vérifie si le répertoire existe
        If IO.Directory.Exists(leTextBox.Text) = True Then
            ' The dialog starts on the typed folder only when that folder exists. Otherwise the
            ' dialog uses its own default.
            foldLORRONIX.SelectedPath = leTextBox.Text
        End If
        ' Affiche la boite de dialogue de sélection d'un répertoire
        If foldLORRONIX.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            leTextBox.Text = foldLORRONIX.SelectedPath
            ' The box and the file are written only on OK. A cancelled dialog changes nothing.
            Parametre.f_setParam(leParametre, foldLORRONIX.SelectedPath)
            foldLORRONIX = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Validates the CSS, exchange and schema paths. The file must exist before it is saved.
    ''' </summary>
    Private Sub txtFichiers_Exchange_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFeuilleStyleCSS.Validating, txtLORRONIX_Exchange.Validating, txtLORRONIX_Schema.Validating
        ' The Static flag is shared by the three boxes this handler serves. Calling Focus below
        ' can raise Validating again, and the flag makes such a nested call return at once.
        Static EnValidation As Boolean

        If EnValidation Then Return
        EnValidation = True
        Dim leParametre As Parametre.eParam
        Dim leFichier As String
        Dim leControle As TextBox
        Dim msg As String

        leControle = CType(sender, TextBox)
        leFichier = ""

        '-----------------------------------------------------------------------------
        'Appliquer trim()
        leControle.Text = leControle.Text.Trim

        ' Obtenir le chemin du fichier
        Select Case leControle.Name
            Case "txtFeuilleStyleCSS"
                leFichier = txtFeuilleStyleCSS.Text
                leParametre = Parametre.eParam.feuilleStyleCSS
            Case "txtLORRONIX_Exchange"
                leFichier = txtLORRONIX_Exchange.Text
                leParametre = Parametre.eParam.LORRONIX_Exchange
            Case "txtLORRONIX_Schema"
                leFichier = txtLORRONIX_Schema.Text
                leParametre = Parametre.eParam.LORRONIX_SchemaFile
        End Select
        ' For a missing file the old value stays in the parameters file. The text is selected and
        ' focus returned so the user can retype, but e.Cancel is not set.
        If IO.File.Exists(leFichier) = False Then
            msg = "Le fichier n'existe pas." & vbLf & "Veuillez saisir un emplacement de fichier valide."
            MsgBox(msg)
            leControle.SelectionStart = 0
            leControle.SelectionLength = leControle.Text.Length
            leControle.Focus()
        Else
            ' ecrire le nom du fichier dans les params
            Parametre.f_setParam(leParametre, leFichier)
        End If
        EnValidation = False
    End Sub
    ''' <summary>
    ''' Same pattern as the file-path handler, for the three folder boxes. The folder must exist,
    ''' and the trimmed path is what gets saved.
    ''' </summary>
    Private Sub txtDirectory_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogonDirectory.Validating, txtAcepDirectory.Validating, txtObnovikDirectory.Validating
        Static EnValidation As Boolean

        If EnValidation = True Then Return
        EnValidation = True

        Dim leParametre As Parametre.eParam
        Dim leRepertoire As String
        Dim leControle As TextBox
        Dim msg As String

        leControle = CType(sender, TextBox)
        leRepertoire = leControle.Text.Trim

        '-----------------------------------------------------------------------------
        ' Obtenir le chemin du répertoire
        Select Case leControle.Name
            Case "txtLogonDirectory"
                leRepertoire = txtLogonDirectory.Text.Trim
                leParametre = Parametre.eParam.logonDirectory
            Case "txtAcepDirectory"
                leRepertoire = txtAcepDirectory.Text.Trim
                leParametre = Parametre.eParam.acepDirectory
            Case "txtObnovikDirectory"
                leRepertoire = txtObnovikDirectory.Text
                leParametre = Parametre.eParam.obnovikDirectory
        End Select
        ' For a folder that does not exist, nothing is saved. The message and text selection
        ' invite a correction.
        If IO.Directory.Exists(leRepertoire) = False Then
            msg = "Le répertoire n'existe pas." & vbLf & "Veuillez saisir un emplacement valide."
            MsgBox(msg)
            leControle.SelectionStart = 0
            leControle.SelectionLength = leControle.Text.Length
            leControle.Focus()
        Else
            ' ecrire le nom du répertoire dans les params
            Parametre.f_setParam(leParametre, leRepertoire)
        End If
        EnValidation = False
    End Sub
    Private Sub btGenereParamsFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenereParamsFile.Click
        Dim msg As String

        msg = "Le fichier des paramètres va être supprimé et recréé avec les valeurs par défaut." & Environment.NewLine & _
              "Voulez-vous continuer ?"

        ' Only Yes continues; No leaves the file as it is.
        If MessageBox.Show(msg, "Supprimer params.xml", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Recreates the file with default values. The reload that follows refreshes every box and
        ' rebuilds the tree from the new values.
        Parametre.pf_creeFichierParam()
        chargeParams()
    End Sub
    ''' <summary>
    ''' Checks only that the address is not empty. Any non-empty text is saved as typed, with no
    ''' format check.
    ''' </summary>
    Private Sub URL_URI(sender As Object, e As CancelEventArgs) Handles txtLogonURI.Validating, txtObnovikURL.Validating, txtObnovikAppelWeb.Validating
        Dim leParametre As Parametre.eParam
        Dim saisie As String
        Dim leControle As TextBox

        leControle = CType(sender, TextBox)
        saisie = leControle.Text

        '-----------------------------------------------------------------------------
        '  Vérifier si vide
        If leControle.Text.Length = 0 Then
            MsgBox("La saisie ne peut être vide." & vbLf & "Merci de saisir une adresse valide.", MsgBoxStyle.Information, "Saisie erronée")
            e.Cancel = True
            Exit Sub
        End If
        Select Case leControle.Name
            Case "txtLogonURI" : leParametre = Parametre.eParam.logonURI
            Case "txtObnovikURL" : leParametre = Parametre.eParam.obnovikURL
            Case "txtObnovikAppelWeb" : leParametre = Parametre.eParam.obnovikAppelWeb
        End Select

        'balancer la valeur de la saisie dans params.xml
        Parametre.f_setParam(leParametre, leControle.Text)
    End Sub
    ''' <summary>
    ''' Double-clicking the label makes the security key box editable.
    ''' </summary>
    Private Sub Label19_DoubleClick(sender As Object, e As EventArgs) Handles Label19.DoubleClick
        ' possibilité de venir modifier la clé de sécurité
        txtSecurityKey.Enabled = True
    End Sub
    ''' <summary>
    ''' Opens the raw XML editor as a modal dialog owned by this form, titled with the file name.
    ''' </summary>
    Private Sub btEditeXML_Click(sender As Object, e As EventArgs) Handles btEditeXML.Click

        Dim diagueXML As New frmEditeur
        diagueXML.Text = "LORRONIX_Params.xml"
        diagueXML.ShowDialog(Me)


    End Sub
    '================================================
    Private Sub tvParams_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvParams.AfterSelect
        Dim n As TreeNode

        n = tvParams.SelectedNode
        ' The node's Tag holds the value; CStr turns a Nothing tag into an empty string. The label
        ' names the parameter being edited.
        txtValeurNode.Text = CStr(n.Tag)
        lblValeur.Text = "Valeur de : " & n.Text
    End Sub

    ''' <summary>
    ''' Saves the value of the selected tree node. A blank entry is ignored: nothing is written and
    ''' focus may leave.
    ''' </summary>
    Private Sub txtValeurNode_Validating(sender As Object, e As EventArgs) Handles txtValeurNode.Validating
        Dim leNode As TreeNode
        Dim lParam As Parametre.eParam

        If txtValeurNode.Text.Trim.Length = 0 Then Exit Sub
        leNode = tvParams.SelectedNode ' Node en edit
        ' The node text must be exactly the name of a Parametre.eParam member, because Enum.Parse
        ' is case-sensitive here and throws otherwise. Example: a node "logonURI" gives
        ' eParam.logonURI.
        lParam = [Enum].Parse(GetType(Parametre.eParam), leNode.Text)
        Parametre.f_setParam(lParam, txtValeurNode.Text.Trim)
        ' The tag follows, so the node shows the saved value when it is chosen again.
        leNode.Tag = txtValeurNode.Text.Trim
    End Sub

    Private Sub txtObnovikURL_TextChanged(sender As Object, e As EventArgs) Handles txtObnovikURL.TextChanged

    End Sub
End Class

Imports System.Data
Public Class ModifierActe


    Private Sub Bt_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Undo.Click
        ' modification des textbox de controles
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        'unload modification
        Me.Close()
    End Sub

    Private Sub ModifierActe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' chargement des données en lien avec la facture
        'type Prestation
        'SUPPORT -SECONDAIRE   
        Cb_TypePrestation.Items.Clear()
        Cb_TypePrestation.Items.Add("")
        Cb_TypePrestation.Items.Add("SUPPORT")
        Cb_TypePrestation.Items.Add("SECONDAIRE")


        'type CodeActe
        'FRAIS_PH -LPP - CCAM -NABM -NGAP
        Cb_TypeCodeActe.Items.Clear()
        Cb_TypeCodeActe.Items.Add("")
        Cb_TypeCodeActe.Items.Add("NGAP")
        Cb_TypeCodeActe.Items.Add("LPP")
        Cb_TypeCodeActe.Items.Add("FRAIS_PH")
        Cb_TypeCodeActe.Items.Add("NABM")
        Cb_TypeCodeActe.Items.Add("CCAM")

        ' chargement des données pour la combobox Qualificatif Dépense
        Dim DtQualifDepense As DataTable
        DtQualifDepense = New DataTable

        '1°) création des colonnes
        DtQualifDepense.Columns.Add("C1")
        DtQualifDepense.Columns.Add("C2")

        '2°) alimentation des lignes
        DtQualifDepense.Rows.Add("", "N/A")
        DtQualifDepense.Rows.Add("D", "D - Entente directe, réservée aux stomatologues et chirurgiens dentistes")
        DtQualifDepense.Rows.Add("E", "E - Exigence Particulière du Malade")
        DtQualifDepense.Rows.Add("F", "F - Déplacement non prescrit")
        DtQualifDepense.Rows.Add("G", "G - Acte gratuit")
        DtQualifDepense.Rows.Add("N", "N - Acte à ne pas rembourser en AMO")
        DtQualifDepense.Rows.Add("A", "A - Dépassement Autorisé")
        DtQualifDepense.Rows.Add("M", "M - Dépassement Maîtrisé")
        DtQualifDepense.Rows.Add("B", "B - Dépassement Autorisé et entente directe")
        DtQualifDepense.Rows.Add("C", "C - Dépassement Maîtrisé et exigence particulière")
        DtQualifDepense.Rows.Add("L", "L - Prestation soumise à un accord de prise en charge SMG")

        '3°) boucle d'alimentation de la combobox
        With Cb_QualificatifDepense
            ' C1 holds the stored code and C2 the text shown. With DropDown style, the user can
            ' still type free text that matches no row.
            .DataSource = DtQualifDepense
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données pour la combobox Code Justificatif Exoneration
        Dim DtCodeJustificationExon As DataTable
        DtCodeJustificationExon = New DataTable

        '1°) création des colonnes
        DtCodeJustificationExon.Columns.Add("C1")
        DtCodeJustificationExon.Columns.Add("C2")

        '2°) alimentation des lignes
        DtCodeJustificationExon.Rows.Add("", "N/A")
        DtCodeJustificationExon.Rows.Add("0", "0 - Pas d'exonération")
        DtCodeJustificationExon.Rows.Add("3", "3 - Soins particuliers exonérés")
        DtCodeJustificationExon.Rows.Add("4", "4 - Soins relatifs aux affections liste, hors liste ou multiples (ALD)")
        DtCodeJustificationExon.Rows.Add("5", "5 - Assuré ou bénéficiaire exonéré (C.A.S.)")
        DtCodeJustificationExon.Rows.Add("6", "6 - Exonération régimes spéciaux (Service médical SNCF, régime des Mines)")
        DtCodeJustificationExon.Rows.Add("7", "7 - Soins dispensés en risque maladie et exonérés dans le cadre d'un dispositif de prévention")
        DtCodeJustificationExon.Rows.Add("8", "8 - Réservé Régime Général")
        DtCodeJustificationExon.Rows.Add("9", "9 - FSV")
        ' The stored value is a lowercase "c" even though the text shows "C". Any code that
        ' selects this row must use the lowercase value.
        DtCodeJustificationExon.Rows.Add("c", "C - Soin exonéré en codage CCAM ")


        '3°) boucle d'alimentation de la combobox
        With Cb_CodeJustification
            .DataSource = DtCodeJustificationExon
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données pour la combobox Groupe Général
        Dim DtGroupeG As DataTable
        DtGroupeG = New DataTable

        '1°) création des colonnes
        DtGroupeG.Columns.Add("C1")
        DtGroupeG.Columns.Add("C2")

        '2°) alimentation des lignes
        DtGroupeG.Rows.Add("0", "0 - N/A")
        DtGroupeG.Rows.Add("1", "1 - FORFAIT_TECHNIQUE")
        DtGroupeG.Rows.Add("2", "2 - INDEMINTES_DEPLACEMENT")
        DtGroupeG.Rows.Add("3", "3 - MEDICAMENT")
        DtGroupeG.Rows.Add("4", "4 - OPTIQUE")
        DtGroupeG.Rows.Add("5", "5 - PERMANENCE_SOINS")
        DtGroupeG.Rows.Add("6", "6 - SD_SMG")
        DtGroupeG.Rows.Add("7", "7 - SOINS_DENTAIRES")

        '3°) boucle d'alimentation de la combobox
        With Cb_GroupeGeneral
            .DataSource = DtGroupeG
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données pour la combobox Code Detail Groupé
        Dim DtGroupeD As DataTable
        DtGroupeD = New DataTable

        '1°) création des colonnes
        DtGroupeD.Columns.Add("C1")
        DtGroupeD.Columns.Add("C2")

        '2°) alimentation des lignes
        DtGroupeD.Rows.Add("0", "0 - N/A")
        DtGroupeD.Rows.Add("1", "1 - CMU_C")
        DtGroupeD.Rows.Add("2", "2 - FORFAIT_CMU")
        DtGroupeD.Rows.Add("3", "3 - FORFAITAIRE")
        DtGroupeD.Rows.Add("4", "4 - KILOMETRIQUE)")
        DtGroupeD.Rows.Add("5", "5 - LENTILLE")
        DtGroupeD.Rows.Add("6", "6 - ODF")
        DtGroupeD.Rows.Add("7", "7 - POUR_PRESTATION_NR")
        DtGroupeD.Rows.Add("8", "8 - POUR_PRESTATION_R")
        DtGroupeD.Rows.Add("9", "9 - PROTHETIQUES")

        '3°) boucle d'alimentation de la combobox
        With Cb_GroupeDetail
            .DataSource = DtGroupeD
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données pour la combobox Accord EP
        Dim DtAccordEP As DataTable
        DtAccordEP = New DataTable

        '1°) création des colonnes
        DtAccordEP.Columns.Add("C1")
        DtAccordEP.Columns.Add("C2")

        '2°) alimentation des lignes
        DtAccordEP.Rows.Add("0", "0 - Pas de réponse de la caisse dans le délai réglementaire")
        DtAccordEP.Rows.Add("4", "4 - Réponse favorable")
        DtAccordEP.Rows.Add("5", "5 - Notion d'urgence")
        DtAccordEP.Rows.Add("9", "9 - Acte non soumis à accord préalable")

        '3°) boucle d'alimentation de la combobox
        With Cb_accordEP
            ' Codes 1 to 3 and 6 to 8 are absent from this list, so they cannot be picked.
            .DataSource = DtAccordEP
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données pour la combobox TypePrestation LPP
        Dim DtPrestaLPP As DataTable
        DtPrestaLPP = New DataTable

        '1°) création des colonnes
        DtPrestaLPP.Columns.Add("C1")
        DtPrestaLPP.Columns.Add("C2")

        '2°) alimentation des lignes
        DtPrestaLPP.Rows.Add("A", "A - Achat")
        DtPrestaLPP.Rows.Add("E", "E - Entretien")
        DtPrestaLPP.Rows.Add("L", "L - Location")
        DtPrestaLPP.Rows.Add("R", "R - Réparation")
        DtPrestaLPP.Rows.Add("S", "S - Service")
        DtPrestaLPP.Rows.Add("V", "V - Livraison")

        '3°) boucle d'alimentation de la combobox
        With Cb_TypePrestaLPP
            .DataSource = DtPrestaLPP
            .ValueMember = "C1"
            .DisplayMember = "C2"
            .DropDownStyle = ComboBoxStyle.DropDown
        End With

        ' chargement des données spécifiques issues de la facture
        ' Dans un premier temps, nous récupérons le code pour la NABM et la CCAM afin de le remplir automatiquement
        Dim codeNABMCCAM As String = ""
        Dim libelNABMCCAM As String
        Tb_LibelPdt.Text = Accueil.Zt_Option9.Text ' récupération du libellé du produit 
        ' Part RO is set while the base is still empty, so its handler first sees a rate of 100.
        ' That value is replaced two lines further down.
        Tb_PartRO.Text = Accueil.Zt_Option5.Text
        Tb_BaseRO.Text = Accueil.Zt_Option4.Text
        ' The rate box is still enabled here, so setting it runs the rate handler. That handler
        ' rewrites Part RO from the base and rate, replacing the value loaded from Zt_Option5. The
        ' base must therefore be loaded before the rate.
        Tb_TauxExoneration.Text = Accueil.Zt_Option6.Text
        Dim dbl_prixUnit As Double

        Tb_CodeLPP.Text = Accueil.Zt_Option3.Text  ' chargement du Code LPP 

        ' Chargement automatique du codeActe suivant la prestation.
        Select Case Val(Accueil.Zt_Option2.Text)
            ' The act code follows the prestation number in Zt_Option2. A number not listed here
            ' leaves the act code box empty.
            Case 1, 2, 3, 4, 5, 6, 9, 10, 11, 12, 13, 14
                Tb_CodeActe.Text = "VER"

            Case 7, 15
                Tb_CodeActe.Text = "LUN"

            Case 8, 16, 19, 20
                ' le code acte dépend du code LPP
                Select Case Accueil.Zt_Option3.Text
                    Case "2202305"
                        Tb_CodeActe.Text = "OPT"

                    Case "2306832", "2312927", "2316782", "2325723", "2326190", _
                         "2335791", "2340119", "2341449", "2343856", "2344100", _
                         "2346441", "2349712", "2351548", "2352097", "2355084", _
                         "2355820", "2357338", "2369471", "2383933", "2392079"
                        Tb_CodeActe.Text = "PAU"

                    Case "2223342", "2227908", "2210546"
                        Tb_CodeActe.Text = "LUN"

                    ' An empty LPP code gives an empty act code, and any LPP code not listed above
                    ' falls back to VER.
                    Case ""
                        Tb_CodeActe.Text = ""

                    Case Else
                        Tb_CodeActe.Text = "VER"
                End Select

            Case 17, 18
                Tb_CodeActe.Text = "LEN"

        End Select

        ' sans justificatif de non remboursement, la qualif. de dépense est N
        If (Val(Accueil.Zt_Option2.Text) > 8 And Val(Accueil.Zt_Option2.Text) <= 16) Then
            If (Val(Accueil.Zt_Option8.Text) = 0) Then
                ' This only works because the qualifier list was bound to its DataTable above.
                ' Moving this step before the binding would leave nothing selected.
                Cb_QualificatifDepense.SelectedValue = "N"
            End If
        End If

        If Accueil.Zt_Option10.Text = "CMU" Then
            'rechercher le code CCAM
            codeNABMCCAM = ""
            ' For CMU, a match found in the nomenclature replaces the act code chosen above.
            If Db_Database.search_nomenclature(Tb_CodeLPP.Text, 2, codeNABMCCAM, dbl_prixUnit) = True Then
                Tb_CodeActe.Text = codeNABMCCAM
            End If

        End If


        ' The id starts at 0 so that a line not found in Fill_infosActes is treated as new.
        Tb_IdActe.Text = 0
        Dim idActe As Long = 0
        Db_Database.Add_Executant()

        idActe = Sv_Database.Fill_infosActes()

        ' Active ou désactive les champs suivant la case choix modification
        enabled_disabled_Fields()

        ' Active ou désactive le bouton Delete suivant que l'acte pré-existe (possède un ID en base)
        Select Case idActe
            ' An id of 0 means the line does not exist yet, so it can only be created, not
            ' deleted.
            Case 0
                Bt_Delete.Enabled = False
                Bt_CreerModifier.Text = "Créer"
            Case Else ' idActe possède un numéro positif ou négatif (cas anormal si négatif)
                Bt_Delete.Enabled = True
                Bt_CreerModifier.Text = "Modifier"
        End Select

        ' cacher la partie location suivant le type de prestation
        hide_Location()

        ' modification des textbox de controles
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"

    End Sub

    Private Sub Bt_CreerModifier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_CreerModifier.Click
        Try
            ' Particularisation suivant la variable ALD
            If (Chb_ALD.Checked = True) Then
                ' Setting the rate to 100 also recomputes Part RO as equal to the base through the
                ' rate handler, as long as the rate box is enabled.
                Tb_TauxExoneration.Text = 100
            End If

        Catch ex As Exception

        End Try

        ' Locals variables
        Dim success As Boolean
        Dim idActe_tmp As Long = 0

        ' Enregistrement de l'acte
        idActe_tmp = Sv_Database.Get_InfosActes
        ' The id returned by Get_InfosActes is passed straight to the insert. If the insert fails,
        ' the form stays open and the result remains "2".
        success = Sv_Database.Insert_InfosActes(idActe_tmp)

        If success = True Then

            ' modification des textbox de controles
            Accueil.ZtCode.Text = "0"
            Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

            'unload modification
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each force checkbox unlocks only the fields on its own tab. The main forcing box unlocks the
    ''' act, amount, group and location fields.
    ''' </summary>
    Public Function enabled_disabled_Fields()
        ' Active ou désactive les champs suivant la case choix corrections
        Select Case Chb_Forcage.Checked
            Case True
                Cb_QualificatifDepense.Enabled = True
                Cb_TypePrestation.Enabled = True
                Chb_ALD.Enabled = True
                Tb_BaseRO.Enabled = True
                Tb_CodeActe.Enabled = True
                Tb_CodeLPP.Enabled = True
                Tb_Coefficient.Enabled = True
                Tb_PartRO.Enabled = True
                Tb_TauxExoneration.Enabled = True

                Cb_GroupeDetail.Enabled = True
                Cb_GroupeGeneral.Enabled = True
                Cb_TypeCodeActe.Enabled = True

                Dt_DebutLocation.Enabled = True
                Dt_FinLocation.Enabled = True

            Case Else
                Cb_QualificatifDepense.Enabled = False
                Cb_TypePrestation.Enabled = False
                Chb_ALD.Enabled = False
                Tb_BaseRO.Enabled = False
                Tb_CodeActe.Enabled = False
                Tb_CodeLPP.Enabled = False
                Tb_Coefficient.Enabled = False
                Tb_PartRO.Enabled = False
                Tb_TauxExoneration.Enabled = False

                Cb_GroupeDetail.Enabled = False
                Cb_GroupeGeneral.Enabled = False
                Cb_TypeCodeActe.Enabled = False

                Dt_DebutLocation.Enabled = False
                Dt_FinLocation.Enabled = False

        End Select

        Select Case Chb_ForceEP.Checked
            Case True
                Cb_accordEP.Enabled = True
                Dt_Accord.Enabled = True
            Case Else
                Cb_accordEP.Enabled = False
                Dt_Accord.Enabled = False
        End Select

        Select Case Chb_ForceEX.Checked
            Case True
                Cb_Executant.Enabled = True
            Case Else
                Cb_Executant.Enabled = False
        End Select

        Select Case Chb_ForceJU.Checked
            Case True
                Cb_CodeJustification.Enabled = True
            Case Else
                Cb_CodeJustification.Enabled = False
        End Select

        Return Nothing
    End Function

    Private Sub Chb_Forcage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Active ou désactive les champs suivant la case choix corrections
        enabled_disabled_Fields()
    End Sub

    Private Sub Bt_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Delete.Click
        ' suppression de l'acte dans la table ZFacturesTauxLigne

        Dim success As Boolean

        ' Delete only acts on a positive id. Zero, blank or negative ids do nothing.
        If Val(Tb_IdActe.Text) > 0 Then
            success = False
            success = Sv_Database.Delete_Acte(Val(Tb_IdActe.Text))

            If success = True Then
                ' modification des textbox de controles
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

                'unload modification
                Me.Close()
            End If
        End If

    End Sub

    Private Sub Chb_Forcage_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Forcage.CheckedChanged
        ' Active ou désactive les champs suivant la case choix corrections
        enabled_disabled_Fields()
    End Sub


    Private Sub Chb_ForceEP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_ForceEP.CheckedChanged
        ' Active ou désactive les champs suivant la case choix corrections
        enabled_disabled_Fields()
    End Sub

    Private Sub Chb_ForceEX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_ForceEX.CheckedChanged
        ' Active ou désactive les champs suivant la case choix corrections
        enabled_disabled_Fields()
    End Sub

    Private Sub Chb_ForceJU_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_ForceJU.CheckedChanged
        ' Active ou désactive les champs suivant la case choix corrections
        enabled_disabled_Fields()
    End Sub

    Private Sub Chb_ALD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_ALD.CheckedChanged
        ' automatisation du renseignement du champs Tb_TauxExonération suivant la case ALD
        If Chb_ALD.Checked = True Then
            ' This write goes through the rate handler when the box is enabled, so Part RO follows
            ' the new rate.
            Tb_TauxExoneration.Text = 100
        Else
            Tb_TauxExoneration.Text = 0
        End If

        ' automatisation du renseignement pour la case ExécutantPrescripteur
        Try
            If Chb_ForceEX.Checked = True And Chb_ALD.Checked = True Then
                ' Chb_ForceJU must be checked before the value is set. Otherwise the justification
                ' handler would return early without accepting the code.
                Chb_ForceJU.Checked = True
                ' Code 4 is one of the three codes the justification handler allows to be entered
                ' by hand.
                Cb_CodeJustification.SelectedValue = 4
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Tb_PartRO_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tb_PartRO.TextChanged
        ' Modifie les champs Tb_Taux_Exoneration
        Dim dbl_partRo As Double
        Dim dbl_tauxEx As Double

        If Tb_PartRO.Enabled = False Then
            Exit Sub
        End If

        Try
            dbl_partRo = Val(Replace(nz(Me.Tb_PartRO.Text, 0), ",", "."))
            If Val(Replace(nz(Me.Tb_BaseRO.Text, 0), ",", ".")) > 0 Then
                ' The rate is Part RO divided by Base RO. For example, a part of 14 on a base of
                ' 20 gives 0.7, shown as 70.
                dbl_tauxEx = (dbl_partRo / Val(Replace(nz(Me.Tb_BaseRO.Text, 0), ",", ".")))
            Else
                ' An empty, zero or negative base counts as full cover, giving a rate of 100.
                dbl_tauxEx = 1
            End If
            ' écoute permanente sur Tb_tauxExo
            Tb_TauxExoneration.Enabled = False
            ' The rate box is disabled while it is written so that its own TextChanged handler
            ' exits at once. Without this, the rate and Part RO handlers would keep triggering
            ' each other.
            Me.Tb_TauxExoneration.Text = Format(dbl_tauxEx * 100, "0.##")
            Tb_TauxExoneration.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Tb_TauxExoneration_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tb_TauxExoneration.TextChanged
        ' Modifie le champs Tb_partRO

        If Tb_TauxExoneration.Enabled = False Then
            Exit Sub
        End If


        Dim dbl_baseRo As Double
        Dim dbl_tauxEx As Double

        Try
            dbl_baseRo = Val(Replace(nz(Me.Tb_BaseRO.Text, 0), ",", "."))
            dbl_tauxEx = Val(Replace(nz(Me.Tb_TauxExoneration.Text, 0), ",", "."))


            Tb_PartRO.Enabled = False
            ' Part RO is base × rate / 100. For example, a base of 20 at a rate of 70 gives 14.
            ' Part RO is disabled during the write so that its handler does not recompute the
            ' rate.
            Me.Tb_PartRO.Text = Format(dbl_baseRo * dbl_tauxEx / 100, "0.##")
            Tb_PartRO.Enabled = True


        Catch ex As Exception

        End Try


    End Sub

    Private Sub Cb_CodeJustification_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_CodeJustification.SelectedIndexChanged
        ' gestion utilisateur pour les codes justificatif impossible à saisir manuellement

        If Chb_ForceJU.Checked = False Then 'aucune modif possible
            Exit Sub
        End If

        Dim val_selex As String = ""


        Try
            val_selex = Cb_CodeJustification.SelectedValue


            ' Only 3, 4, 6 or blank may be chosen by hand. Any other code is refused and reset to
            ' blank, which runs this handler again and passes.
            Select Case val_selex

                Case "3", _
                     "4", _
                     "6", _
                     ""

                Case Else
                    MsgBox("Ce code Justificatif d'Exonération ne peut être saisi manuellement", MsgBoxStyle.Critical, "Sesam Vitale")
                    Cb_CodeJustification.SelectedValue = ""
            End Select

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cb_TypePrestaLPP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_TypePrestaLPP.SelectedIndexChanged
        ' visibilité des dates de début et fin de location en fonction de la prestation
        hide_Location()
    End Sub


    Public Sub hide_Location()
        ' fonction qui cache la location si non active
        Try
            ' Only L allows rental dates to be entered. Every other value, including no selection,
            ' locks them.
            Select Case Cb_TypePrestaLPP.SelectedValue
                Case "L" 'location autorisée
                    Dt_DebutLocation.Enabled = True
                    Dt_FinLocation.Enabled = True

                Case Else 'conditions inchangées
                    Dt_DebutLocation.Enabled = False
                    Dt_FinLocation.Enabled = False

            End Select

            Exit Sub

        Catch ex As Exception

        End Try
    End Sub

   
    ''' <summary>
    ''' This resets the complementary-insurance formula reference: the formula id becomes blank, and
    ''' the parameter id and value become 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' reinitialisation de l'id formule, id param et val param.
        Tb_idFormule.Text = ""
        Tb_idParam.Text = 0
        Tb_valeur.Text = 0

    End Sub
End Class

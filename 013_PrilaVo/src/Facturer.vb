' Drives the billing dialog for one insured person. On load it fills the identity labels and the
' coded drop-downs from several data lookups, sets the payer checkboxes from the Accueil options
' and the complementary insurer data, then checks AMO and AMC rights and shows each as open or
' closed. The security-mode combo, the migrant checkbox and the AMO proof combo each re-run shared
' visibility routines, so the dates, the rights box and the exoneration list follow the latest of
' those choices. BtFacturer_Click validates the choices, calls the update routines and then runs
' the billing calls in sequence, stopping at the first one that returns False. Results go back to
' Accueil through its ZtCode, ZtLibelle and ZtDescription fields, which are preset to an
' abandonment result.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Public Class Facturer
    ''' <summary>
    ''' Replaced by the cookie container of the last form post sent from Button3_Click.
    ''' </summary>
    Dim logincookie As CookieContainer


    ''' <summary>
    ''' The order of steps matters. Each combo gets its data table before a stored code is assigned
    ''' to it. The mode and migrant values are set before the visibility routine and the rights
    ''' checks run, because those read the controls and not these locals.
    ''' </summary>
    Private Sub Facturer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim topALD As Boolean
        Dim ps_type As Byte
        Dim dateDebAMO As Date
        Dim dateDebAMC As Date
        Dim dateFinAMC As Date
        Dim dateFinAMO As Date
        Dim dateModif As Date
        Dim dateCreation As Date
        Dim dateMagasin As Date
        Dim topDroitsAMC As Boolean
        Dim topDroitsAMO As Boolean
        Dim facturationElectronique As Boolean
        Dim idAssure As Long
        Dim codeExo As Byte
        Dim idFacture As Long
        Dim topMigrant As Boolean
        Dim Affichage_lecteurcarte_XVI As Boolean
        Dim ModeSecurAMO As Byte
        Dim montantTotal As Double
        Dim NumMutuelleAMC As Long
        Dim ecart_creationFSE As Double
        Dim TopAlsaceMoselle As Boolean
        Dim prix As Double

        TopMost = True

        Dim isElectronic As Boolean
        Dim telAssure As String
        Dim adresse1 As String
        Dim adresse2 As String
        Dim num_Organisme As String
        Dim dateRef_AMC As String
        Dim inseeOrga As String
        Dim cpOrga As String
        Dim AddCmt As String
        Dim codePostal As String
        Dim sigleOrganisme As String
        Dim sigleMutuelleAMC As String
        Dim ServiceAMO As String
        Dim num_ps As String
        Dim dateFacture As Date
        Dim portAMC As String
        Dim serveurDomaineAMC As String
        Dim dateTS As Date
        Dim codeAssure As String
        Dim dateNaissance As Date
        Dim lastConnexion As Date
        Dim tbMode2 As DataTable
        Dim tbMode3 As DataTable
        Dim tbMode4 As DataTable
        Dim tbMode5 As DataTable
        Dim tbMode6 As DataTable
        Dim nomServeurAMC As String
        Dim tbMode As DataTable
        Dim mailAssure As String
        Dim nomPS As String
        Dim periode_AMC As String
        Dim PasswordAMC As String
        Dim raisonSocialeAMC As String
        Dim dateRef_AMO As String
        Dim qualiteAssure As String
        Dim libelle As String
        Dim NatureAssurance As String
        Dim assur_prenom1 As String
        Dim nomOrga As String
        Dim AllowNS As Boolean
        Dim prenomPS As String
        Dim idAni As String
        Dim periodeDroits As String
        Dim talnevex As String
        Dim numMutuelle As String
        Dim nir_assure As String
        Dim numAMC_assure As String
        Dim dateDerniereModif As Date
        Dim modeDegrade As String
        Dim AttestationAMC As String
        Dim attestationAMO As String
        Dim assur_nomNaissance As String
        Dim rangNaissance As Integer
        Dim libComplementaire As String
        Dim IdActe As Integer
        Dim ret As Boolean
        Dim certifie As Boolean
        Dim etat_assure As Integer
        Dim TLA As Boolean
        Dim montantActe As Double
        Dim typeAssur_STS As String
        Dim NumContrat As Integer
        Dim TopSecuriteSociale As String
        Dim ville As String
        Dim LoginSTs As String
        Dim ExigibilteSTs As String
        Dim PasswordSTs As String

        ' The button caption follows the function chosen on Accueil. Any other text leaves the
        ' caption set in the designer.
        Select Case Accueil.LFunction.Text
            Case "Facturer"
                BtFacturer.Text = "Facturer"
            Case "Simuler"
                BtFacturer.Text = "Simuler"
            Case "STS"
                BtFacturer.Text = "Assistance"
        End Select
        Tools.logs_prilavo("Facturer_Load - " & BtFacturer.Text)

        ' These defaults stay in place wherever the civil-status lookup does not overwrite them,
        ' so the labels below show empty text instead of failing on Nothing.
        codeAssure = ""
        nir_assure = ""
        num_Organisme = ""
        numAMC_assure = ""
        sigleOrganisme = ""
        inseeOrga = ""
        cpOrga = ""
        nomOrga = ""
        assur_prenom1 = ""
        assur_nomNaissance = ""
        adresse1 = ""
        adresse2 = ""
        codePostal = ""
        ville = ""
        mailAssure = ""
        qualiteAssure = ""
        libComplementaire = ""
        numMutuelle = ""
        telAssure = ""
        rangNaissance = 0
        dateNaissance = #1/1/1960#
        certifie = False
        ' idAssure starts at zero. Whatever value it holds after this call is written to
        ' Tb_IdAssure, and Controle_Droits_AMO and Controle_Droits_AMC read it back from there.
        ret = CBool(tmp_Database.Search_infos_EtatCivil(idAssure, assur_prenom1, assur_nomNaissance, nir_assure, num_Organisme, libComplementaire, adresse1, adresse2, codePostal, ville, numMutuelle, telAssure, mailAssure, rangNaissance, qualiteAssure, dateNaissance, certifie))
        L_nomAssure.Text = assur_prenom1 & " " & assur_nomNaissance
        L_adresse1Assure.Text = adresse1
        L_Adresse2Assure.Text = adresse2
        L_cpVille.Text = codePostal & " " & ville
        L_NirAssure.Text = "Identifié sous le N° " & nir_assure & ""
        L_Complementaire.Text = libComplementaire
        ' With no complementary label there is no AMC to bill, so the AMC rights label and its
        ' three checkboxes are hidden.
        If Tools.nz(libComplementaire, "") = "" Then
            L_InfosDroits_AMC.Visible = False
            chb_DreSeule.Visible = False
            Chb_TPAMC.Visible = False
            Chb_TRAMC.Visible = False
        End If

        Tb_IdAssure.Text = idAssure


        ' In each code table, C1 holds the code used as SelectedValue and C2 holds the text shown.
        ' The codes are strings, so later assignments must pass strings, for example
        ' CStr(ModeSecurAMO).
        tbMode = New DataTable()
        tbMode.Columns.Add("C1")
        tbMode.Columns.Add("C2")

        ' Mode 5 is the one the rest of the form treats specially. It unlocks the migrant choice
        ' and the rights dates, and it makes an exoneration code mandatory at billing.
        tbMode.Rows.Add("1", "SESAM_VITALE")
        tbMode.Rows.Add("2", "SESAM_SANS_VITALE")
        tbMode.Rows.Add("3", "TLA")
        tbMode.Rows.Add("4", "DESYNCHRONISE")
        tbMode.Rows.Add("5", "DEGRADE")
        Cb_modeSecur.DataSource = tbMode
        Cb_modeSecur.ValueMember = "C1"
        Cb_modeSecur.DisplayMember = "C2"
        Cb_modeSecur.DropDownStyle = ComboBoxStyle.DropDown

        tbMode2 = New DataTable()
        tbMode2.Columns.Add("C1")
        tbMode2.Columns.Add("C2")
        tbMode2.Rows.Add("10", "10 - Maladie")
        tbMode2.Rows.Add("31", "31 - Maternité")
        tbMode2.Rows.Add("41", "41 - Accident de Travail")
        tbMode2.Rows.Add("99", "99 - Soins Médicaux Gratuits")
        Cb_NatureAssurance.DataSource = tbMode2
        Cb_NatureAssurance.ValueMember = "C1"
        Cb_NatureAssurance.DisplayMember = "C2"
        Cb_NatureAssurance.DropDownStyle = ComboBoxStyle.DropDown

        tbMode3 = New DataTable()
        tbMode3.Columns.Add("C1")
        tbMode3.Columns.Add("C2")
        tbMode3.Rows.Add("00", "00 - Le bénéficiaire n'a pas de service AMO spécifique")
        tbMode3.Rows.Add("01", "01 - Le bénéficiaire a une CMU complémentaire gérée par une AMO")
        tbMode3.Rows.Add("02", "02 - Le bénéficiaire a une CMU complémentaire gérée par une AMC en convention ou en délégation avec une AMO")
        tbMode3.Rows.Add("03", "03 - Le bénéficiaire a une CMU complémentaire gérée par une AMC")
        tbMode3.Rows.Add("10", "10 - Le bénéficiaire est sortant de CMU complémentaire")
        tbMode3.Rows.Add("11", "11 - Bénéficiaire du dispositif d'aide à l'acquisition d'une complémentaire")
        tbMode3.Rows.Add("12", "12 - Bénéficiaire du dispositif TPi ACS A")
        tbMode3.Rows.Add("13", "13 - Bénéficiaire du dispositif TPi ACS B")
        tbMode3.Rows.Add("14", "14 - Bénéficiaire du dispositif TPi ACS C")
        Cb_ServiceAMO.DataSource = tbMode3
        Cb_ServiceAMO.ValueMember = "C1"
        Cb_ServiceAMO.DisplayMember = "C2"
        Cb_ServiceAMO.DropDownStyle = ComboBoxStyle.DropDown

        ' Code "A" is not numeric. CByte fails on it in Hide_unhide_listeExo, which then exits,
        ' and Val turns it into 0 in the AMC check.
        tbMode4 = New DataTable()
        tbMode4.Columns.Add("C1")
        tbMode4.Columns.Add("C2")
        tbMode4.Rows.Add("0", "0 - Le patient n'a présenté aucun Justificatif")
        tbMode4.Rows.Add("1", "1 - L'assuré a présenté un bulletin de salaire, une attestation de droits.")
        tbMode4.Rows.Add("2", "2 - L'assuré a présenté sa Carte d'assuré social (attestation AMO) ou télématique")
        tbMode4.Rows.Add("4", "4 - L'assuré a présenté sa carte Vitale")
        tbMode4.Rows.Add("A", "A - Les droits ont été récupérés sur ADR")
        Cb_AttestationAMO.DataSource = tbMode4
        Cb_AttestationAMO.ValueMember = "C1"
        Cb_AttestationAMO.DisplayMember = "C2"
        Cb_AttestationAMO.DropDownStyle = ComboBoxStyle.DropDown

        tbMode5 = New DataTable()
        tbMode5.Columns.Add("C1")
        tbMode5.Columns.Add("C2")
        tbMode5.Rows.Add("0", "0 - Le patient n'a présenté aucun Justificatif")
        tbMode5.Rows.Add("1", "1 - le PS a vérifié les droits du patient sur le serveur de l'AMC")
        tbMode5.Rows.Add("2", "2 - le PS a vérifié les droits du patient sur un autre support que la carte vitale")
        tbMode5.Rows.Add("3", "3 - Demande de Prise en Charge")
        tbMode5.Rows.Add("4", "4 - L'assuré a présenté sa carte Vitale")
        tbMode5.Rows.Add("A", "A - Les droits ont été récupérés sur ADR")
        Cb_AttestationAMC.DataSource = tbMode5
        Cb_AttestationAMC.ValueMember = "C1"
        Cb_AttestationAMC.DisplayMember = "C2"
        Cb_AttestationAMC.DropDownStyle = ComboBoxStyle.DropDown

        tbMode6 = New DataTable()
        tbMode6.Columns.Add("C1")
        tbMode6.Columns.Add("C2")
        tbMode6.Rows.Add("1", "Date de délivrance")
        tbMode6.Rows.Add("2", "Date de facturation")
        tbMode6.Rows.Add("3", "Date de Prescription")
        Cb_DateRefAMC.DataSource = tbMode6
        Cb_DateRefAMC.ValueMember = "C1"
        Cb_DateRefAMC.DisplayMember = "C2"
        Cb_DateRefAMC.DropDownStyle = ComboBoxStyle.DropDown

        ' Placeholder dates until the AMO rights dates from Get_Infos_Nature_Assurance are applied
        ' in the setcontrols step.
        dateDerniereModif = #1/1/2000#
        Dt_DateDroitDeb.Text = dateDerniereModif
        Dt_DateDroitFin.Text = dateDerniereModif

        NatureAssurance = ""
        ServiceAMO = ""
        attestationAMO = ""
        AttestationAMC = ""
        isElectronic = False
        dateTS = #1/1/2000#
        modeDegrade = ""
        dateFacture = Nothing
        TLA = False
        periodeDroits = ""
        montantActe = 0
        AddCmt = ""
        AllowNS = False
        Db_Database.Get_Infos_Nature_Assurance(ModeSecurAMO, dateDebAMO, dateDebAMC, dateFinAMO, dateFinAMC, topMigrant, topDroitsAMO, topDroitsAMC, NatureAssurance, TopAlsaceMoselle, codeExo, ServiceAMO, attestationAMO, AttestationAMC, isElectronic, dateTS, modeDegrade, dateFacture, TLA, periodeDroits, montantActe, AddCmt, facturationElectronique, idFacture, dateCreation, dateModif, ps_type, topALD, AllowNS, montantTotal)

        etat_assure = 0
        typeAssur_STS = ""
        idAni = ""
        libelle = ""
        talnevex = ""
        TopSecuriteSociale = ""
        num_ps = ""
        nomPS = ""
        prenomPS = ""
        periode_AMC = ""
        NumContrat = 0
        IdActe = 0
        dateRef_AMO = ""
        dateRef_AMC = ""
        sigleMutuelleAMC = ""
        raisonSocialeAMC = ""
        nomServeurAMC = ""
        portAMC = ""
        serveurDomaineAMC = ""
        PasswordAMC = ""
        lastConnexion = DateTime.Now

        ' Option 3 set to 1 ticks third-party payment for AMO. Empty or non-numeric text gives Val
        ' 0 and leaves it unticked.
        Select Case Val(Accueil.Zt_Option3.Text)
            Case 1
                Chb_TPAMO.Checked = True
            Case Else
                Chb_TPAMO.Checked = False
        End Select
        ' Option 4 set to 1 ticks both AMC boxes as a starting point. The checks that follow may
        ' untick them again.
        Select Case Val(Accueil.Zt_Option4.Text)
            Case 1
                Chb_TRAMC.Checked = True
                Chb_TPAMC.Checked = True
            Case Else
                Chb_TRAMC.Checked = False
                Chb_TPAMC.Checked = False
        End Select

        ' Changing Chb_Migrant fires Chb_Migrant_CheckedChanged. The layout is then computed from
        ' whatever mode the combo shows at this moment, and it is computed again once the stored
        ' mode is set.
        Try
            Select Case topMigrant
                Case True
                    Chb_Migrant.Checked = True
                Case Else
                    Chb_Migrant.Checked = False
            End Select
        Catch ex As Exception
        End Try

        Try
            Select Case topALD
                Case True
                    Chb_PatientALD.Checked = True
                Case Else
                    Chb_PatientALD.Checked = False
            End Select
        Catch ex As Exception
        End Try

        ' A False result from the AMC lookup unticks both AMC boxes, whatever the options set
        ' above.
        ret = CBool(Sv_Database.Search_Infos_AMC_Facturation(idAssure, AttestationAMC, etat_assure, typeAssur_STS, idAni, libelle, talnevex, TopSecuriteSociale, num_ps, nomPS, prenomPS, periode_AMC, NumContrat, IdActe, dateRef_AMO, dateRef_AMC, sigleMutuelleAMC, raisonSocialeAMC, nomServeurAMC, portAMC, serveurDomaineAMC, PasswordAMC, lastConnexion))
        Tools.logs_prilavo("Facturer_Load - Fin Search_Infos_AMC_Facturation")
        If ret = False Then
            Chb_TRAMC.Checked = False
            Chb_TPAMC.Checked = False
        End If
        ' This repeats the earlier check because the option step may have ticked the AMC boxes.
        ' Without a complementary label they are unticked as well as hidden.
        If Tools.nz(libComplementaire, "") = "" Then
            Chb_TRAMC.Checked = False
            Chb_TPAMC.Checked = False
            L_InfosDroits_AMC.Visible = False
            chb_DreSeule.Visible = False
            Chb_TPAMC.Visible = False
            Chb_TRAMC.Visible = False
        End If

        Tools.logs_prilavo("Facturer_Load - Lire_Infos_AMC_Facturation")
        ' The steps below run after the hiding check, so they can tick the AMC boxes again while
        ' those boxes are hidden.
        ret = CBool(Sv_Facturation.Lire_Infos_AMC_Facturation(NumMutuelleAMC, prix))
        Select Case Accueil.LFunction.Text
            Case "Facturer", "Simuler"
                ' Worked cases for Facturer or Simuler. With prix 0 and NumMutuelleAMC among the
                ' three listed numbers, the AMC boxes copy Chb_TPAMO. With prix 0 and any other
                ' NumMutuelleAMC, they are ticked only when numMutuelle from the civil-status
                ' lookup is 75500017. With a nonzero prix and etat_assure 0, they copy Chb_TPAMO.
                ' With a nonzero prix and any other etat_assure, they are left as they were.
                If prix = 0 Then
                    Select Case NumMutuelleAMC
                        Case 99999997, 88888888, 75500017
                            If Chb_TPAMO.Checked = True Then
                                Chb_TRAMC.Checked = True
                                Chb_TPAMC.Checked = True
                            Else
                                ' The second pair of assignments repeats the first and changes
                                ' nothing.
                                Chb_TRAMC.Checked = False
                                Chb_TPAMC.Checked = False
                                Chb_TRAMC.Checked = False
                                Chb_TPAMC.Checked = False
                            End If
                        Case Else
                            If Val(numMutuelle) = 75500017 Then
                                Chb_TRAMC.Checked = True
                                Chb_TPAMC.Checked = True
                            Else
                                Chb_TRAMC.Checked = False
                                Chb_TPAMC.Checked = False
                            End If
                    End Select
                ElseIf etat_assure = 0 Then
                    Chb_TRAMC.Checked = Chb_TPAMO.Checked
                    Chb_TPAMC.Checked = Chb_TPAMO.Checked
                End If
            ' In assistance mode both AMC boxes start ticked. The CMU_C rule below can still clear
            ' them.
            Case "STS"
                Chb_TRAMC.Checked = True
                Chb_TPAMC.Checked = True
        End Select
        ' For CMU_C both branches end with the AMC boxes equal to Chb_TPAMO: ticked when it is
        ' ticked, unticked otherwise. This overrides every earlier step, including the ticking in
        ' assistance mode.
        Select Case typeAssur_STS
            Case "CMU_C"
                If Chb_TPAMO.Checked = True Then
                    Chb_TRAMC.Checked = True
                    Chb_TPAMC.Checked = True
                Else
                    Chb_TRAMC.Checked = Chb_TPAMO.Checked
                    Chb_TPAMC.Checked = Chb_TPAMO.Checked
                End If
        End Select


        '------------ setcontrols---------------
        Cb_modeSecur.SelectedValue = CStr(ModeSecurAMO)
        ' Assigning the mode fires the combo's SelectedValueChanged and SelectedIndexChanged
        ' handlers. These rerun both visibility routines and, for a mode above 0,
        ' Controle_Droits_AMO.
        Cb_NatureAssurance.SelectedValue = NatureAssurance
        Chb_TopAlsaceMoselle.Checked = TopAlsaceMoselle
        Cb_ServiceAMO.SelectedValue = ServiceAMO
        Cb_AttestationAMO.SelectedValue = attestationAMO
        Cb_AttestationAMC.SelectedValue = AttestationAMC
        ' This overrides the line above, so the AMC proof combo always opens on code "0".
        ' Controle_Droits_AMC still receives the stored AttestationAMC variable, not the combo
        ' value.
        Cb_AttestationAMC.SelectedValue = "0"
        Dt_DateDroitDeb.Text = dateDebAMO
        Dt_DateDroitFin.Text = dateFinAMO
        ' Only a nine-character affiliation number is split into its parts, 2 + 3 + 4: "AABBBCCCC"
        ' gives sigle "AA", insee "BBB" and code "CCCC". With any other length the three keys stay
        ' empty and L_Affiliation keeps its designer text.
        If Len(num_Organisme) = 9 Then
            sigleOrganisme = num_Organisme.Substring(0, 2)
            inseeOrga = num_Organisme.Substring(2, 3)
            cpOrga = num_Organisme.Substring(5, 4)
            L_Affiliation.Text = num_Organisme
        End If
        Tools.logs_prilavo("Facturer_Load - get_Organisme")
        ret = CBool(tmp_Database.get_Organisme(sigleOrganisme, inseeOrga, cpOrga, nomOrga))

        ' If the first lookup fails, a second one runs with the last part set to "0000". Its
        ' result is not checked, and nomOrga is shown whatever it holds.
        If ret = False Then
            cpOrga = "0000"
            tmp_Database.get_Organisme(sigleOrganisme, inseeOrga, cpOrga, nomOrga)
        End If

        L_NomCaisse.Text = nomOrga

        Tools.logs_prilavo("Facturer_Load - initSession")
        ' The exoneration list is loaded only when the session opens and reference data exists for
        ' the organisation sigle. Otherwise Cb_Exonerations keeps whatever items it had.
        If SV_General.InitSession() = True Then
            LoginSTs = ""
            PasswordSTs = ""
            ExigibilteSTs = ""
            SV_General.R_InitSession(LoginSTs, PasswordSTs, ExigibilteSTs)

            If Sv_Referentiel.getinfos_Exonerations(sigleOrganisme) = True Then
                Sv_Referentiel.Fill_SituationsExonerations()
                ' The stored code is padded to two digits to match the list values, so codeExo 3
                ' selects "03".
                Cb_Exonerations.SelectedValue = Format(Val(codeExo), "00")
            End If
        End If
        Tools.logs_prilavo("Facturer_Load - Hide_unHide_Exonerations")
        ' Runs again so that the layout reflects the final mode and migrant state.
        Hide_unHide_Exonerations()
        Tools.logs_prilavo("Facturer_Load - Sortie Hide_unHide_Exonerations")
        ' Cleared so that the AMO check below is the only source of the rights text.
        L_InfosDroits.Text = ""

        ' Both checks always return Nothing, so CBool gives False and ret has no meaning here.
        ' Their effect is on the labels and checkboxes.
        ret = CBool(Controle_Droits_AMO(ModeSecurAMO))
        ret = CBool(Controle_Droits_AMC(ModeSecurAMO, numMutuelle, AttestationAMC))
        Try
            ' In degraded mode the exoneration list is enabled even if Hide_unhide_listeExo
            ' disabled it for AMO proof code 4. Hide_unHide_Exonerations never enables it itself.
            If ModeSecurAMO = 5 Then
                Cb_Exonerations.Enabled = True
            End If
        Catch ex As Exception

        End Try

        ' Preset to the abandonment result, so that closing the form by any path reports code 2
        ' unless a later step replaces these fields.
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"

        ' The long date uses the current culture, so day and month names follow the machine's
        ' language.
        Date_Heure.Text = DateTime.Now.ToString("dddd d MMMM yyyy")

        ret = CBool(Db_Database.search_InfosMagasins(ecart_creationFSE, Affichage_lecteurcarte_XVI, dateMagasin))
        ' The two tests are exclusive: when the flag is false the auto-close box is hidden, and
        ' when it is true the ALD box is hidden, so exactly one of the two is shown.
        If Affichage_lecteurcarte_XVI = False Then
            Chb_CloseAuto.Visible = False
        End If

        If Affichage_lecteurcarte_XVI = True Then
            Chb_PatientALD.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Writes the abandonment result again before closing, because billing calls made since load
    ''' may have changed these Accueil fields.
    ''' </summary>
    Private Sub Bt_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Undo.Click
        Accueil.ZtCode.Text = "2"
        Accueil.ZtLibelle.Text = "Abandon de l'utilisateur"
        Accueil.ZtDescription.Text = "Abandon de l'utilisateur"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and the first failure ends the click. A nature code of 0 or
    ''' non-numeric silently becomes "10". Empty AMO proof text, a situation option of 0, or
    ''' degraded mode without an exoneration code shows a message and stops.
    ''' </summary>
    Private Sub BtFacturer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFacturer.Click
        Dim ret As Boolean
        If Val(Cb_NatureAssurance.SelectedValue) = 0 Then
            Cb_NatureAssurance.SelectedValue = "10"

        End If
        If Cb_AttestationAMO.Text = "" Then
            MsgBox("L'attestation AMO est obligatoire", MsgBoxStyle.Critical, "Situation")
            Exit Sub
        End If
        If Val(Accueil.Zt_Option5.Text) = 0 Then
            MsgBox("Aucune situation n'a été définie", MsgBoxStyle.Critical, "Situation")
            Exit Sub
        End If
        If Val(Cb_modeSecur.SelectedValue) = 5 Then
            If Val(Cb_Exonerations.SelectedValue) = 0 Then
                MsgBox("En mode dégradé la saisie d'un libellé Taux Exonération est obligatoire.", MsgBoxStyle.Critical, "Situation")
                Cb_Exonerations.Focus()
                Exit Sub
            End If
        End If

        ret = False
        Cursor.Current = Cursors.WaitCursor

        ' The two updates run before billing starts and whatever its outcome, so the chosen nature
        ' and AMC proof values are written even when a later call fails.
        Db_Database.Update_Nature_AssuranceFacture()
        Sv_Database.Update_attestationAMC()

        ' Each call runs only if the previous one returned True: create the invoice, open the
        ' session, read the session credentials, bill, read the billing result with those
        ' credentials, then record the return. Any False stops the chain without a message.
        If Sv_Facturation.ws_creerFacture() = True Then
            Tools.logs_prilavo("BtFacturer_Click - Etape 1")

            If SV_General.InitSession() = True Then

                Dim LoginSTs As String = ""
                Dim PasswordSTs As String = ""
                Dim ExigibilteSTs As String = ""
                SV_General.R_InitSession(LoginSTs, PasswordSTs, ExigibilteSTs)

                If Sv_Facturation.fFacturer() = True Then
                    Tools.logs_prilavo("BtFacturer_Click - Etape 2")
                    ret = CBool(Sv_Facturation.R_fFacturer(LoginSTs, PasswordSTs, ExigibilteSTs))

                    If ret = True Then
                        Tools.logs_prilavo("BtFacturer_Click - Etape 3")
                        Sv_Facturation.update_retourFacturation()
                        Tools.logs_prilavo("BtFacturer_Click - Etape 4")
                        ' Auto-close depends on the box state even when the box is hidden, in
                        ' which case its designer state decides.
                        If Chb_CloseAuto.Checked = True Then Me.Close()
                    End If
                End If
            End If
        End If
        ' Restores the default cursor after the chain, whether it completed or stopped early.
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Sets the rights-date and rights-box layout from the security mode and the migrant flag. In
    ''' modes 1 to 4 every rights control is read-only: a migrant sees the locked dates, anyone else
    ''' sees the locked open-rights box. In mode 5 the same pair is shown but editable, and the
    ''' migrant box can be changed. A mode outside 1 to 5 leaves the layout unchanged.
    ''' </summary>
    Public Sub Hide_unHide_Exonerations()
        Dim mode_secur As Byte
        Try
            ' Exits without changing anything when the selected value is not a byte, for example
            ' when nothing is selected.
            mode_secur = CByte(Cb_modeSecur.SelectedValue)
        Catch ex As Exception
            Exit Sub
        End Try

        Select Case mode_secur
            Case 1, 2, 3, 4
                Cb_Exonerations.Enabled = False
                L_CodeExos.Enabled = False
                Chb_DroitsAMOOuverts.Visible = False
                Dt_DateDroitDeb.Visible = False
                Dt_DateDroitFin.Visible = False
                L_DroitsAMO.Visible = False
                Chb_Migrant.Enabled = False

                Select Case Chb_Migrant.Checked
                    Case True
                        Dt_DateDroitDeb.Visible = True
                        Dt_DateDroitDeb.Enabled = False
                        Dt_DateDroitFin.Visible = True
                        Dt_DateDroitFin.Enabled = False
                        Chb_DroitsAMOOuverts.Visible = False
                        Chb_DroitsAMOOuverts.Enabled = False
                        L_DroitsAMO.Visible = True
                        L_DroitsAMO.Enabled = True
                    Case Else
                        Dt_DateDroitDeb.Visible = False
                        Dt_DateDroitDeb.Enabled = False
                        Dt_DateDroitFin.Visible = False
                        Dt_DateDroitFin.Enabled = False
                        Chb_DroitsAMOOuverts.Visible = True
                        Chb_DroitsAMOOuverts.Enabled = False
                        L_DroitsAMO.Visible = True
                        L_DroitsAMO.Enabled = True
                End Select

            Case 5
                'degrade
                Chb_DroitsAMOOuverts.Visible = True
                Chb_Migrant.Enabled = True

                Select Case Chb_Migrant.Checked
                    Case True
                        Dt_DateDroitDeb.Visible = True
                        Dt_DateDroitDeb.Enabled = True
                        Dt_DateDroitFin.Visible = True
                        Dt_DateDroitFin.Enabled = True
                        Chb_DroitsAMOOuverts.Visible = False
                        L_DroitsAMO.Visible = True
                        L_DroitsAMO.Enabled = True
                    Case Else
                        Dt_DateDroitDeb.Visible = False
                        Dt_DateDroitFin.Visible = False
                        Chb_DroitsAMOOuverts.Visible = True
                        Chb_DroitsAMOOuverts.Enabled = True
                        L_DroitsAMO.Visible = True
                        L_DroitsAMO.Enabled = True
                End Select


        End Select
    End Sub

    ''' <summary>
    ''' Enables the exoneration list unless the AMO proof is code 4. A code that is not a byte, such
    ''' as "A" or an empty selection, leaves the list as it was. The last of this routine,
    ''' Hide_unHide_Exonerations and the degraded-mode step in load to run decides whether the list
    ''' is enabled.
    ''' </summary>
    Public Sub Hide_unhide_listeExo()
        Dim attestationAMO As Byte

        Try
            attestationAMO = CByte(Cb_AttestationAMO.SelectedValue)
        Catch ex As Exception
            Exit Sub
        End Try


        Select Case attestationAMO
            Case 4
                'Assuré Vitale - Caisse en ligne 
                Cb_Exonerations.Enabled = False
                L_CodeExos.Enabled = False
            Case Else
                Cb_Exonerations.Enabled = True
                L_CodeExos.Enabled = True

        End Select
    End Sub

    'Appeler chaque fois lors du changement de date de droits ou de la modif de l'exo

    Private Sub Chb_Migrant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_Migrant.CheckedChanged
        Hide_unHide_Exonerations()
    End Sub

    ''' <summary>
    ''' The lookup uses the mode passed in, but the branches read the mode from Cb_modeSecur. Mode 5
    ''' changes nothing. For a non-migrant both outcomes tick the open-rights box and show open
    ''' rights. Only a migrant gets dates from the stored values, with open rights and ticked AMO
    ''' third-party payment when the lookup succeeds, or closed rights and unticked payment when it
    ''' fails.
    ''' </summary>
    Private Function Controle_Droits_AMO(ByVal modeSecurNa As Object) As Object
        Dim idAni_AMO As String = ""
        Dim periode_AMO As String = ""
        ' Val turns empty or non-numeric text into 0, so the lookup then runs with id 0.
        Dim idAssur As Long = CLng(Val(Tb_IdAssure.Text))
        Dim ret As Boolean
        Dim tempDate As String
        Dim dateDeb As Date
        Dim tempDate2 As String
        Dim dateFin As Date

        ' Returns Nothing in every case. The caller sees only the controls changed below.
        ret = CBool(Db_Database.Search_Periode_AMO(modeSecurNa, idAssur, idAni_AMO, periode_AMO))
        If ret = True Then
            ' This CByte is outside a Try, unlike the other conversions of this combo's value.
            Select Case CByte(Cb_modeSecur.SelectedValue)
                Case 5
                    'En mode dégradé le control est fait directement sur la caisse
                Case Else
                    Select Case Chb_Migrant.Checked
                        Case True
                            ' Both stored values are read as YYYYMMDD and rebuilt as DD/MM/YYYY
                            ' before Convert.ToDateTime reads them with the current culture. Each
                            ' string needs at least eight characters or Substring throws.
                            tempDate = idAni_AMO.Substring(6, 2) & "/" & idAni_AMO.Substring(4, 2) & "/" & idAni_AMO.Substring(0, 4)
                            dateDeb = Convert.ToDateTime(tempDate)
                            Dt_DateDroitDeb.Text = dateDeb

                            tempDate = periode_AMO.Substring(6, 2) & "/" & periode_AMO.Substring(4, 2) & "/" & periode_AMO.Substring(0, 4)
                            dateDeb = Convert.ToDateTime(tempDate)
                            Dt_DateDroitFin.Text = dateDeb
                            Chb_TPAMO.Checked = True
                            L_InfosDroits.Text = "DROITS OUVERTS"
                        Case Else
                            ' Ticking the box also fires Chb_DroitsAMOOuverts_CheckedChanged,
                            ' which writes the same open-rights text.
                            Chb_DroitsAMOOuverts.Checked = True
                            L_InfosDroits.Text = "DROITS OUVERTS"

                    End Select
            End Select
        Else
            'Controle AMO selon la pattern des informations sur la fiche de l'assuré
            Select Case CByte(Cb_modeSecur.SelectedValue)
                Case 5

                Case Else
                    Select Case Chb_Migrant.Checked
                        Case True
                            ' The dates are parsed here the same way as in the found case, so a
                            ' migrant whose stored values are shorter than eight characters throws
                            ' in this branch too.
                            tempDate2 = idAni_AMO.Substring(6, 2) & "/" & idAni_AMO.Substring(4, 2) & "/" & idAni_AMO.Substring(0, 4)
                            dateFin = Convert.ToDateTime(tempDate2)
                            Dt_DateDroitDeb.Text = dateFin

                            tempDate2 = periode_AMO.Substring(6, 2) & "/" & periode_AMO.Substring(4, 2) & "/" & periode_AMO.Substring(0, 4)
                            dateFin = Convert.ToDateTime(tempDate2)
                            Dt_DateDroitFin.Text = dateFin

                            L_InfosDroits.Text = "DROITS FERMES"
                            Chb_TPAMO.Checked = False

                        Case Else
                            Chb_DroitsAMOOuverts.Checked = True
                            L_InfosDroits.Text = "DROITS OUVERTS"

                    End Select
            End Select
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Only proof code 4 queries the stored AMC period; every other code, "A" or an empty code
    ''' among them, shows the complementary rights as open. The ByRef argument is never
    ''' changed. It always returns Nothing.
    ''' </summary>
    Private Function Controle_Droits_AMC(ByVal modeSecurNa As Object, ByVal numMutuelle As Object, ByRef pieceJustifAMC As Object) As Object
        Dim idAni_AMC As String
        Dim periode_AMC As String
        Dim idAssur As Long
        Dim retour As Boolean
        Dim droitsAMCOuvert As Boolean

        If Val(numMutuelle) = 0 Then
            L_InfosDroits_AMC.Text = ""
        End If
        Select Case Val(pieceJustifAMC)
            Case 4
                'Patient en Vitale - Caisse en Ligne
                idAni_AMC = ""
                periode_AMC = ""
                idAssur = CLng(Val(Tb_IdAssure.Text))
                ' Only the Boolean result is used to choose the label text.
                retour = CBool(Db_Database.Search_Periode_AMc(modeSecurNa, idAssur, idAni_AMC, periode_AMC, numMutuelle))
                droitsAMCOuvert = retour
                If droitsAMCOuvert = True Then
                    L_InfosDroits_AMC.Text = "DROITS OUVERTS"
                Else
                    L_InfosDroits_AMC.Text = "DROITS FERMES"
                End If

            Case Else
                L_InfosDroits_AMC.Text = "DROITS OUVERTS"
        End Select
        Return Nothing

    End Function

    ''' <summary>
    ''' The layout is updated first. The AMO check then runs only for a mode above 0, with any mode
    ''' that cannot be converted counted as 0.
    ''' </summary>
    Private Sub Cb_modeSecur_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cb_modeSecur.SelectedValueChanged
        Dim modeSec As Byte

        Hide_unHide_Exonerations()

        Try
            modeSec = CByte(Cb_modeSecur.SelectedValue)
        Catch ex As Exception
            modeSec = 0
        End Try

        If modeSec > 0 Then Controle_Droits_AMO(modeSec)
    End Sub

    ''' <summary>
    ''' The label shows open rights in every case but one: when the box is ticked and the patient is
    ''' a migrant, the label is left as it was, so the dates decide the text.
    ''' </summary>
    Private Sub Chb_DroitsAMOOuverts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chb_DroitsAMOOuverts.CheckedChanged
        If Chb_DroitsAMOOuverts.Checked = True Then
            Select Case Chb_Migrant.Checked
                Case True
                Case Else
                    L_InfosDroits.Text = "DROITS OUVERTS"

            End Select

        Else
            Select Case Chb_Migrant.Checked
                Case True
                    L_InfosDroits.Text = "DROITS OUVERTS"
                Case Else
                    L_InfosDroits.Text = "DROITS OUVERTS"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Changing the AMO proof re-evaluates whether the exoneration list may be used.
    ''' </summary>
    Private Sub Cb_AttestationAMO_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_AttestationAMO.SelectedValueChanged
        Hide_unhide_listeExo()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sv_Facturation.update_retourFacturation()
    End Sub

    ''' <summary>
    ''' A mode change also reruns the proof-based rule. The exoneration state therefore depends on
    ''' which of the mode handlers runs last.
    ''' </summary>
    Private Sub Cb_modeSecur_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cb_modeSecur.SelectedIndexChanged
        Hide_unhide_listeExo()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Db_Database.search_InfosMaternite()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim byteData As Byte()
        Dim utf8 As UTF8Encoding
        Dim url As String
        Dim postData As String = "nomRessLect=Log_SV&codePorteurPS=&facture=" & HttpUtility.UrlEncode(Rt_xml.Text) & "&topSimulation=1&topSilencieux=0&nomLogiciel=AREAFSE&versionLogiciel=2.2&numAutorisation="
        Dim request As HttpWebRequest
        Dim reader As StreamReader
        Dim requestStream As Stream
        Dim response As HttpWebResponse
        Dim tempCookies As New CookieContainer()
        utf8 = New UTF8Encoding()
        byteData = utf8.GetBytes(postData)
        url = ""
        url = "http://" & Accueil.ZtUrl.Text & "/areafse/facturer?idSession=" & Accueil.ZT_IDSession.Text
        request = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "POST"
        request.KeepAlive = True
        request.CookieContainer = tempCookies
        request.ContentType = "application/x-www-form-urlencoded"
        request.Referer = url
        request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.1; ru; rv:1.9.2.3) Gecko/20100401 Firefox/4.0 (.NET CLR 3.5.30729)"
        request.ContentLength = byteData.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(byteData, 0, byteData.Length)
        requestStream.Close()
        response = CType(request.GetResponse(), HttpWebResponse)
        tempCookies.Add(response.Cookies)
        logincookie = tempCookies
        reader = New StreamReader(response.GetResponseStream())
        Dim thePage As String = reader.ReadToEnd()
        Tb_Response.Text = thePage
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim ret As Boolean
        Dim talnevexActif As Boolean = False
        ret = CBool(Sv_Database.Get_talnevexActif(talnevexActif))
    End Sub


    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub


End Class

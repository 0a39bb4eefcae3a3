' Builds an invoice or simulation request as an XML document rooted at factureFR and saves it in
' the application folder. Values come from database lookups, from controls on the PrilaVo Facturer
' and Accueil forms, and from an act list in LORRONIX_facturer.XML. They are appended in a fixed
' order: header flags and dates, health professional, beneficiary with AMO and optional AMC
' attestations, prescription, one insurance-nature block, optional PEC, then one prestationFR per
' act. The text of Accueil.LFunction picks the Facturer path, which alone obtains a real invoice
' number. A failed check returns False before anything is saved.
Imports System.Xml

Partial Module Sv_Facturation

    ''' <summary>
    ''' Returns True once the request file has been saved, archived and passed to
    ''' Tools.ReadXMLFromFile. It returns False after a message box for a missing prescriber,
    ''' prescription date, Carte Vitale history, PEC reference or executant. No return type is
    ''' declared, so callers receive these values as Object. The Facturer and Accueil form controls
    ''' must be filled before the call, because nearly every input is read straight from them rather
    ''' than passed in.
    ''' </summary>
    Public Function ws_creerFacture()

        Dim DateFacture As Date
        Dim DateTraitement As Date
        Dim Date_Jour As Date
        Dim Montant_Paye As Double
        Dim Grille_TiersPayant As Boolean
        Dim ValeurAlpha As String
        Dim Resultat_OK As Boolean
        Dim Extension As String
        Dim DateFactureAlpha As String
        Dim NumFactureAlpha As String
        ' Set from the value selected in Cb_DateRefAMC and used to choose which date goes into
        ' dateRefAMC. Val turns an empty or non-numeric selection into 0, which matches no case,
        ' so no dateRefAMC element is written.
        Dim NumeroPart As Integer
        Dim idcallFact As String
        ' Holds a yyyyMMdd string. One header branch sets it for dateRefAMC, and it is then
        ' recomputed for each act as dateExec, which the LPP dateDebut also reuses. Its value
        ' therefore depends on where in the method it is read.
        Dim DateDreRefAMC As String
        Dim tmp_dateRefAMC As String
        ' The request is built only in memory, and only the XmlTextWriter at the end writes it to
        ' disk. A file of the same name from an earlier call is replaced only on success.
        Dim FichierXML As New XmlDocument
        Dim EnregXML As XmlTextWriter
        Dim FichiersXML As String

        ' True only when the shop settings enable the tiers-payant grid and Count_Actes_Dossiers
        ' reports acts. For each act it decides whether details come from the database or from the
        ' act list file.
        Dim tmp_Optionnel As Boolean
        Dim NoDossie As Long
        Dim NumIdentAssure As Long
        Dim Resultat As Boolean
        Dim Immatriculation As String
        Dim tmp_qualifie As Boolean
        Dim PrescriptionRenouvelableNombreDeFois As Byte
        ' First holds the secure-mode text written to modeSecur. It is later reused to hold InStr
        ' positions while the renewable prescription is classified.
        Dim lModeSecurise As String
        Dim numeroFacture As Long
        Dim Prestation_Delegue_NoTarification As Long

        ' Dossier
        Dim tmp_Plafond_Montant As Double
        Dim tmp_Plafond_Remise As Double
        Dim tmp_Prestation_hono_ttc As Double
        Dim tmp_Mat_FinDroits As Date
        Dim tmp_Prescription_Prescripteur As String
        Dim tmp_Prescription_DateEntree As Date
        Dim tmp_Prescription_Renouvelable As String
        Dim tmp_PEC_prestation_OK As String
        Dim tmp_Prestation_honoho As Double
        Dim tmp_Prestation_date_debut As Date
        Dim tmp_Prestation_refus As Boolean
        Dim tmp_Prestation_date_fin As Date
        Dim tmp_Prestation_Forfait_TP As Boolean
        Dim tmp_Prestation_TP As Boolean
        ' tmp_Prestation_ValeurTarifLPP mirrors Chb_TPAMC and only drives topTpAMC.
        ' tmp_Prestation_Absconse mirrors Chb_TRAMC and drives topFactAMC. It also decides, for
        ' acts without an AMC formula, whether montantRemboursementAMC is written.
        Dim tmp_Prestation_ValeurTarifLPP As Boolean
        Dim tmp_Prestation_Absconse As Boolean

        ' Etat civil
        Dim tmp_DreNom As String
        Dim tmp_DrePrenom As String
        Dim tmp_Immatriculation As String
        Dim tmp_CodeCcamc As String
        Dim tmp_AUTDO_OuiNon As String
        Dim tmp_Facturation_Specialite As String
        Dim tmp_Facturation_Convention As String
        Dim tmp_Facturation_ZoneTarif As String
        Dim tmp_Facturation_AgregD2 As String
        Dim tmp_Facturation_GroupeFonctionnelD3 As String
        Dim tmp_Facturation_Numero_Adherent As String
        Dim tmp_date_naissance As String
        Dim tmp_rangNaiss As Integer
        Dim tmp_DreQualite As String
        Dim tmp_Identite_DateNaissance As Date

        ' Beneficiaire
        Dim tmp_iAffectationCle As String
        Dim tmp_AffectPosition As String
        Dim tmp_AffectationNom As String
        Dim tmp_AffectationPrenom As String
        Dim tmp_Facturation_ModeSecurise As Byte

        ' Emetteur et situation active
        Dim tmp_Emetteur_Id As String
        Dim tmp_Emetteur_Nom As String
        Dim tmp_Emetteur_Prenom As String
        Dim tmp_CodeConvention As String
        Dim tmp_CodeSpecialite As String
        Dim tmp_ActeZoneTarif As String
        Dim tmp_Facturation_Zone_IK As String
        Dim tmp_AffectAgregD1 As String
        Dim tmp_AffectAgregD2 As String
        Dim tmp_AffectAgregD3 As String
        Dim tmp_Facturation_TypeExercice As String
        Dim tmp_Facturation_Type_Structure As String
        Dim tmp_Facturation_NumeroStructure As String
        Dim tmp_Facturation_RaisonSociale As String

        ' Nature d'assurance
        Dim tmp_NatureAssurance As Byte
        Dim tmp_Mat_DEbutDroits As Date
        Dim tmp_Fac_DateDEbut As Date
        Dim tmp_Fac_DateSoins As Date
        Dim tmp_Fac_DateFin As Date
        Dim tmp_AnomalieIdentite As Boolean
        Dim tmp_AnomalieCV As Boolean
        Dim tmp_Domicile As Boolean
        Dim XML_tmp As String
        Dim tmp_AlsaceMoselle As Boolean
        Dim tmp_CodeJustificatifExoTicket As Byte
        Dim tmp_Prestation_PrestalainOuCmu As String
        Dim tmp_Prestation_PrestalainOuCmu_Qualif_LPP_Pour_CMU As String
        Dim tmp_CMU_TMA As String
        Dim tmp_AccidentDroitCommun As Boolean
        Dim tmp_DateMaternite As Date
        Dim tmp_OrigineAT As String
        Dim tmp_DateAT As Date
        Dim tmp_FactureAT As Boolean
        Dim tmp_NumAT As String
        Dim tmp_MontantPEC As Double
        Dim tmp_CodeJustificatifExo As String
        Dim tmp_Mat_TopForcee As Boolean
        Dim tmp_NumeroSituation As Long
        Dim tmp_Mat_FinDroits_Theorique As Date
        Dim tmp_Mat_FinDroits_Forcee As Date
        Dim tmp_OD As Byte
        Dim tmp_Prestation_lieu As Boolean
        Dim tmp_AMC_RO_conserve_DRE As Boolean
        Dim Rang_AT As Double

        ' Attestations
        Dim str_serviceAMO As String
        Dim str_attestationAMO As String
        Dim tmp_Esmp_Regime_code As String
        Dim tmp_Esmp_CG_code As String
        Dim tmp_Esmp_Centre_Gestion_code As String
        Dim tmp_AMC_NoAdherant As String
        ' Set when the AMC attestation type is AME_BASE, in any letter case. For acts not found in
        ' the database it forces the expense qualifier to N.
        Dim tmp_forceamemere As Boolean
        Dim tmp_Config_code_organisme As String
        Dim tmp_Config_Facture_TopGestionSeparee As Integer
        Dim tmp_AMC_Effectuant_NumMutuelle As String
        Dim tmp_AMC_Effectuant_NumADH As String
        Dim tmp_AMC_IdPFELibelle As String
        Dim tmp_AMC_PFELibelleST As String
        Dim tmp_AMC_CritSecondaire As String
        Dim tmp_AMC_Effectuant_Num_contrat_individuel As String
        Dim tmp_AMC_Effectuant_numero_adherent_mutuelle As String
        Dim tmp_AMC_effectuant_identifiant_Fichier As String
        Dim tmp_AMC_TypeContrat As Integer
        Dim tmp_AMC_IM_RefusTPSS_Code_Prestation As Integer
        Dim tmp_AMC_IMM_AMC_Reseau_Gestion_Code_Traitement As String
        Dim tmp_AMC_IMM_AMC_Reseau_Gestion_Client As String
        Dim tmp_AMC_IMM_AMC_Reseau_Gestion_Service_STS As String
        Dim tmp_AMC_IMM_AMC_Reseau_Gestion_acheminement As String
        Dim tmp_AMC_Tp_AMC_Identifiant_Client_Gestionaire_IM As String
        Dim tmp_IM_DebutValidite As String
        Dim tmp_IM_FinValidite As String
        Dim tmp_AMC_IMM_AMC_Reseau_Gestion_email As String
        Dim tmp_AMC_ResidExonere_A_date As Date

        ' Prescripteur
        Dim tmp_Prescription_numero_identification As String
        Dim tmp_Prescription_Rpps As String
        Dim tmp_Prescription_type_identification As String
        Dim tmp_Prescription_SNCF As Boolean
        Dim tmp_Prescription_code_specialite As String
        Dim tmp_Prescription_conventionnement As String
        Dim tmp_Prescription_zone_tarif As String
        Dim tmp_Prescription_Num_Finess_juridique As String
        Dim tmp_Date As Date

        ' Prestations
        Dim tmp_Rang As Byte
        Dim tmp_Prestation_qualitatif As String
        Dim CodeLPP As String
        Dim tmp_CodePresta As String
        Dim tmp_Prestation_typepresta As String
        Dim tmp_Prestation_GroupeFonctionnelGeneral As String
        Dim tmp_Prestation_GroupeFonctionnelDetaille As String
        Dim tmp_Prestation_TypeNomenclature As String
        Dim tmp_justificatif_exo_ticket_moderateur As String
        Dim tmp_Prestation_ConventionnementTechnique As Boolean
        Dim tmp_prestation_accordEP As Byte
        Dim acte_CodePresta As String
        Dim acte_Qualif As String
        Dim acte_CodeLPP As String
        Dim acte_Coeff As Byte
        Dim acte_PrixUnit As Long
        Dim acte_Taux As Long
        Dim acte_MontantAMO As Long
        Dim acte_TypePresta As String
        Dim acte_TypeNomenclature As String
        Dim acte_GroupeGeneral As String
        Dim acte_GroupeDetaille As String
        Dim acte_Details As String
        Dim acte_Trouve As Boolean
        Dim tmp_Prestation_GroupeFonctionnelDentaire As Boolean
        Dim acte_ExoTicket As Boolean
        Dim acte_AvecExecutant As Boolean
        Dim acte_AvecEP As Boolean
        Dim acte_ExoETM As Boolean
        Dim acte_AccordEP As Byte
        Dim acte_DateDemandeEP As Date
        Dim acte_IdentEP As String
        Dim tmp_Prestation_Numero_Executant As Long
        Dim tmp_Prestation_Numero_EP1 As String
        Dim acte_TypePrestaLPP As String
        Dim tmp_PresuffixeMatDebutDroit As String
        Dim tmp_prestation_type_transport_qtedistanceparam As Single
        Dim tmp_Prestation_CodeFormuleAMC As String
        Dim tmp_IdParamFormuleAMC As Integer
        Dim tmp_Prestation_LPP_DateDebut As Date
        Dim tmp_Prestation_LPP_DateFin As Date

        Dim QualifDepense As String
        Dim tmp_CMU_TMA_11 As String
        Dim tmp_Mode_Calcul_Tarif As String
        Dim tmp_CMU_TMA_19 As Double
        Dim tmp_Prix_RAC0 As Double
        Dim tmp_Prestation_CoeffMultiplicateur As Byte
        Dim tmp_Prestation_cout_unitaire As Long
        ' Carries acte_Taux for found acts and is written as tauxRemboursementAMO. Acts read from
        ' the file get 999, which is above the limit of 100 that gates both the AMO rate and the
        ' AMO amount elements, so those acts send neither.
        Dim tmp_Prestation_quantite As Long
        Dim tmp_Prestation_montant_remb_amo As Long
        Dim tmp_Prestation_montant_remb_amc As Long
        Dim tmp_PrestationRefusAMC As Boolean
        Dim tmp_verifmodesecur As String
        Dim tmp_DateDemandeEPAlpha As String
        Dim tmp_Plafond_Libelle As String
        Dim tmp_Prix_refus_facture As Double
        Dim tmp_Mode_Calcul_prix_refus_facture As String
        Dim tmp_Plafond_Prix_RAC0 As Double
        Dim tmp_Prestation_montant_tp As Long
        Dim tmp_Prestation_totalNet As Long
        Dim ExtensionActe As String
        Dim ValeurAlphaActe As String

        ' Noeuds XML
        Dim MFacture As XmlNode = FichierXML.AppendChild(FichierXML.CreateElement("factureFR"))
        Dim noeudFacture As XmlNode
        Dim PS As XmlNode
        Dim MBenef As XmlNode
        Dim MElement As XmlNode
        Dim MAMO As XmlNode
        Dim MAMC As XmlNode
        Dim MPresc As XmlNode
        Dim MAT As XmlNode
        Dim AT As XmlNode
        Dim SMG As XmlNode
        Dim MAL As XmlNode
        Dim MPEC As XmlNode
        Dim MPrest As XmlNode
        Dim MExec As XmlNode
        Dim MLPP As XmlNode
        Dim MFormule As XmlNode
        Dim MParam As XmlNode

        ' The search_InfosMagasins call below supplies three values. Montant_Paye is written as
        ' PMSS in cents. Grille_TiersPayant enables per-act database lookups. Date_Jour is the
        ' pivot date that chooses between the two nomenclature lookups.
        Tools.logs_prilavo("ws_creerFacture - Etape 1")

        ' Preparation du fichier XML
        Resultat = Db_Database.search_InfosMagasins(Montant_Paye, Grille_TiersPayant, Date_Jour)

        NumeroPart = CInt(Val(PrilaVo.Facturer.Cb_DateRefAMC.SelectedValue))
        lModeSecurise = ""

        ' Mode Securise
        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("modeSecur"))

        ' The displayed text of Cb_modeSecur goes into modeSecur. The numeric SelectedValue of the
        ' same combo later chooses the beneficiary source, and the text is compared with DEGRADE
        ' for each act.
        lModeSecurise = PrilaVo.Facturer.Cb_modeSecur.Text

        ' The insured identifier typed in Tb_IdAssure keys the civil-state and Carte Vitale
        ' lookups. Val stops at the first non-numeric character, so '123AB' gives 123 and blank
        ' text gives 0.
        NoDossie = CLng(Val(PrilaVo.Facturer.Tb_IdAssure.Text))
        noeudFacture.InnerText = lModeSecurise

        ' These resets are what later code sees for any output that Search_infos_Dossiers leaves
        ' unchanged.
        Immatriculation = ""
        tmp_Plafond_Montant = 0
        tmp_Plafond_Remise = 0
        DateTraitement = Nothing
        tmp_Prestation_hono_ttc = 0
        tmp_Mat_FinDroits = Nothing
        tmp_Prescription_Prescripteur = ""
        tmp_Prescription_DateEntree = Nothing
        tmp_Prescription_Renouvelable = ""
        tmp_PEC_prestation_OK = ""
        tmp_Prestation_honoho = 0
        tmp_Prestation_refus = False
        tmp_Prestation_date_fin = Nothing
        tmp_Prestation_Forfait_TP = False
        tmp_iAffectationCle = ""
        tmp_AffectPosition = ""
        tmp_AffectationNom = ""
        tmp_AffectationPrenom = ""
        tmp_date_naissance = ""
        tmp_Immatriculation = ""
        tmp_rangNaiss = 0

        ' Loads the dossier values used throughout. DateTraitement becomes dateFacture, and the
        ' end date becomes DateFacture and the execution date. The prescriber name and
        ' prescription date are checked further down. The PEC reference and the complementary fee
        ' in tmp_Prestation_honoho must be consistent with each other.
        Resultat = tmp_Database.Search_infos_Dossiers(Immatriculation _
                                             , DateTraitement _
                                             , tmp_Plafond_Montant _
                                             , tmp_Plafond_Remise _
                                             , tmp_Prestation_hono_ttc _
                                             , tmp_Mat_FinDroits _
                                             , tmp_Prescription_Prescripteur _
                                             , tmp_Prescription_DateEntree _
                                             , tmp_Prescription_Renouvelable _
                                             , tmp_PEC_prestation_OK _
                                             , tmp_Prestation_honoho _
                                             , tmp_Prestation_date_debut _
                                             , tmp_Prestation_refus _
                                             , tmp_Prestation_date_fin _
                                             )

        Tools.logs_prilavo("ws_creerFacture - Etape 2")

        ' DateFacture is the service end date, or today when that date still has its default
        ' value. Any function other than Facturer and Simuler leaves DateFacture at its default,
        ' which sorts before Date_Jour in the nomenclature comparisons made for each act.
        Dim lfunction As String = PrilaVo.Accueil.LFunction.Text
        Select Case lfunction
            Case "Facturer"
                DateFacture = tmp_Prestation_date_fin
                If IsDate(DateFacture) Then
                Else
                    DateFacture = Now.Date
                End If
                ' Year 1 marks a Date that was never assigned, so it is replaced by today. IsDate
                ' cannot detect this, because the variable is already a Date.
                If Year(DateFacture) = 1 Then
                    DateFacture = Now.Date
                End If

            Case "Simuler"
                DateFacture = tmp_Prestation_date_fin
                If IsDate(DateFacture) Then
                    DateFacture = tmp_Prestation_date_fin
                Else
                    DateFacture = Now.Date
                End If
                If Year(DateFacture) = 1 Then
                    DateFacture = Now.Date
                End If

        End Select

        Tools.logs_prilavo("ws_creerFacture - Etape 3")

        ' Module etat civil
        tmp_DreNom = ""
        ' These resets give the civil-state fields an empty value when the lookup does not set
        ' them. The regime code tmp_CodeCcamc feeds the AMO attestation, critSecondaire and
        ' orgaAT.
        tmp_DrePrenom = ""
        tmp_CodeCcamc = ""
        tmp_AUTDO_OuiNon = ""
        tmp_Facturation_Specialite = ""
        tmp_Facturation_Convention = ""
        tmp_Facturation_ZoneTarif = ""
        tmp_Facturation_AgregD2 = ""
        tmp_Facturation_GroupeFonctionnelD3 = ""
        tmp_Facturation_Numero_Adherent = ""
        tmp_DreQualite = ""
        ' Birth date is preset so a dossier without one still yields a value. It is later shown in
        ' Zt_Option12.
        tmp_Identite_DateNaissance = #1/1/1960#
        tmp_qualifie = False
        ' Looks up identity and coverage by dossier number. Name, first name and quality are used
        ' directly in secure mode 5. The adherent number is the fallback for the AMC numAdherent.
        Resultat = tmp_Database.Search_infos_EtatCivil(NoDossie,
                                          tmp_DreNom,
                                          tmp_DrePrenom,
                                          tmp_Immatriculation,
                                          tmp_CodeCcamc,
                                          tmp_AUTDO_OuiNon,
                                          tmp_Facturation_Specialite,
                                          tmp_Facturation_Convention,
                                          tmp_Facturation_ZoneTarif,
                                          tmp_Facturation_AgregD2,
                                          tmp_Facturation_GroupeFonctionnelD3,
                                          tmp_Facturation_Numero_Adherent,
                                          tmp_date_naissance,
                                          tmp_rangNaiss,
                                          tmp_DreQualite,
                                          tmp_Identite_DateNaissance,
                                          tmp_qualifie
                                         )

        ' When Chb_DreSeule is ticked, topFactAMO is written as 0. Otherwise the element is left
        ' out entirely rather than written as 1.
        tmp_Prestation_Forfait_TP = PrilaVo.Facturer.chb_DreSeule.Checked
        If tmp_Prestation_Forfait_TP = True Then

            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("topFactAMO"))
            noeudFacture.InnerText = "0"

        End If

        ' topTpAMO is always written, as 1 or 0 according to Chb_TPAMO.
        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("topTpAMO"))
        tmp_Prestation_TP = PrilaVo.Facturer.Chb_TPAMO.Checked
        If tmp_Prestation_TP Then
            noeudFacture.InnerText = "1"
        Else
            noeudFacture.InnerText = "0"
        End If

        tmp_Prestation_ValeurTarifLPP = PrilaVo.Facturer.Chb_TPAMC.Checked
        tmp_Prestation_Absconse = PrilaVo.Facturer.Chb_TRAMC.Checked

        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("topFactAMC"))
        If tmp_Prestation_Absconse = True Then
            noeudFacture.InnerText = "1"
        Else
            noeudFacture.InnerText = "0"
        End If

        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("topTpAMC"))
        If tmp_Prestation_ValeurTarifLPP = True Then
            noeudFacture.InnerText = "1"
        Else
            noeudFacture.InnerText = "0"
        End If

        Tools.logs_prilavo("ws_creerFacture - Etape 4")

        tmp_Optionnel = False

        ' The act count is only asked for when the tiers-payant grid is enabled. Both calls use
        ' the dossier values held in Zt_Option1 and Zt_Option2, which are passed again for each
        ' act lookup.
        If Grille_TiersPayant Then
            tmp_Optionnel = Sv_Database.Count_Actes_Dossiers(Val(PrilaVo.Accueil.Zt_Option1.Text) _
                                                  , PrilaVo.Accueil.Zt_Option2.Text)
        Else
            tmp_Optionnel = False
        End If

        Tools.logs_prilavo("ws_creerFacture - Etape 5")

        ' Shows the maternity end-of-rights date from the dossier in Zt_Option11, converted from
        ' Date to text in the current culture's format.
        PrilaVo.Accueil.Zt_Option11.Text = tmp_Mat_FinDroits

        ' Controle Prescripteur
        Tools.logs_prilavo("Ws_creerFacture - Controle Prescripteur")
        ' An empty prescriber aborts before any file is written and before the invoice number is
        ' requested.
        If tmp_Prescription_Prescripteur = "" Then
            MsgBox("Aucun Prescripteur n'a été renseigné", MsgBoxStyle.Critical, "Prescripteur")
            Return False
        End If

        ' A leading asterisk is stripped before the name is used to look up the prescriber, so
        ' '*ABC' searches for 'ABC'. The empty check just above guarantees that Substring(0, 1)
        ' has a character to read.
        If (tmp_Prescription_Prescripteur.Substring(0, 1) = "*") Then tmp_Prescription_Prescripteur = tmp_Prescription_Prescripteur.Substring(1, tmp_Prescription_Prescripteur.Length - 1)

        Tools.logs_prilavo("Ws_creerFacture - Controle Date Référence")
        DateDreRefAMC = ""
        ' dateRefAMC is written only when an AMC box is ticked, and only for part values 1, 2 or
        ' 3. Any other function value writes no dateRefAMC at all.
        Select Case PrilaVo.Accueil.LFunction.Text
            Case "Facturer"

                Select Case NumeroPart

                    Case 1
                        ' Part 1 while invoicing uses the service start date, clamped so it never
                        ' goes past today. An unset start date, with year 1, also gives today.
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then
                            If IsDate(tmp_Prestation_date_debut) Then
                                If Val(tmp_Prestation_date_debut.Year) = 1 Then
                                    DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                                Else
                                    Extension = ""
                                    Extension = Format(tmp_Prestation_date_debut.Year, "0000") & Format(tmp_Prestation_date_debut.Month, "00") & Format(tmp_Prestation_date_debut.Day, "00")
                                    ValeurAlpha = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                                    ' Both sides are eight-digit yyyyMMdd values, so the numeric
                                    ' comparison follows calendar order. A start date later than
                                    ' today is replaced by today's value.
                                    If Val(Extension) > ValeurAlpha Then
                                        DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                                    Else
                                        DateDreRefAMC = Extension
                                    End If
                                End If
                            Else
                                DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")

                            End If
                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))
                            noeudFacture.InnerText = DateDreRefAMC
                        End If
                    Case 2
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then
                            ' Part 2 always sends today's date.
                            tmp_dateRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))
                            noeudFacture.InnerText = tmp_dateRefAMC
                        End If

                    Case 3
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then
                            ' Part 3 sends the prescription date. An unset prescription date would
                            ' format as 00010101 here, but the prescription check further down
                            ' aborts before anything is saved.
                            tmp_dateRefAMC = Format(tmp_Prescription_DateEntree, "yyyyMMdd")
                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))
                            noeudFacture.InnerText = tmp_dateRefAMC
                        End If
                End Select

            Case "Simuler"

                ' Simulations never use the start date. Parts 1 and 2 both take today, and part 3
                ' takes the prescription date.
                Select Case NumeroPart
                    Case 1
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then
                            tmp_dateRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")

                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))

                            noeudFacture.InnerText = tmp_dateRefAMC
                        End If

                    Case 2
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then
                            tmp_dateRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")

                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))

                            noeudFacture.InnerText = tmp_dateRefAMC
                        End If

                    Case 3
                        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then

                            tmp_dateRefAMC = Format(tmp_Prescription_DateEntree, "yyyyMMdd")
                            noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateRefAMC"))
                            noeudFacture.InnerText = tmp_dateRefAMC
                        End If
                End Select

        End Select

        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("PMSS"))
        ' PMSS is Montant_Paye in cents, so an amount of 10.5 gives 1050. CInt throws
        ' OverflowException above the Integer range, which is about 21.47 million in euros.
        noeudFacture.InnerText = CInt(Montant_Paye * 100)

        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("dateFacture"))
        DateFactureAlpha = ""
        ' dateFacture comes from the dossier's processing date. It falls back to today when that
        ' date was never set, shown by year 1.
        DateFactureAlpha = Format(DateTraitement.Year, "0000") & Format(DateTraitement.Month, "00") & Format(DateTraitement.Day, "00")
        If Val(DateTraitement.Year) = 1 Then
            DateFactureAlpha = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
        Else
            DateFactureAlpha = Format(DateTraitement.Year, "0000") & Format(DateTraitement.Month, "00") & Format(DateTraitement.Day, "00")
        End If
        noeudFacture.InnerText = DateFactureAlpha

        Tools.logs_prilavo("Ws_creerFacture - Numero Facture")
        ' A placeholder is written now so that numFacture keeps its place in the element order.
        ' The Facturer path overwrites its text after the act loop.
        NumFactureAlpha = "000000000"
        Select Case PrilaVo.Accueil.LFunction.Text
            Case "Facturer"
                ' The invoice number is only requested once every later check has passed, just
                ' before the request is saved. Nine-digit padding turns 4217 into "000004217".

            Case Else
                ' Simulations and any other function value send this fixed number, and it is never
                ' replaced.
                NumFactureAlpha = "999999999"

        End Select

        noeudFacture = MFacture.AppendChild(FichierXML.CreateElement("numFacture"))

        noeudFacture.InnerText = NumFactureAlpha

        FichiersXML = ""

        ' Professionnel de sante
        PS = MFacture.AppendChild(FichierXML.CreateElement("PS"))

        MElement = PS.AppendChild(FichierXML.CreateElement("numSituation"))
        ' numSituation is copied as typed from Zt_Option5 on the Accueil form.
        MElement.InnerText = PrilaVo.Accueil.Zt_Option5.Text

        idcallFact = ""
        Tools.logs_prilavo("Ws_creerFacture - Appel Numero Facturation")
        Dim RO_cleservice As String = ""
        Dim i_Resultat_PartialRedo As Boolean = False
        Dim RO_Va_date_de_partial_tp As String = ""
        Dim RO_Va_date_de_final_tp As String = ""
        Dim init_Situation_Immatriculation As String = ""
        ' The idcallFact returned here is written as numIdentFact. It is also the key passed to
        ' get_SituationActive below, so this call must stay before the situation lookup.
        Sv_Database.Get_noFacturation(idcallFact, RO_cleservice, i_Resultat_PartialRedo, RO_Va_date_de_partial_tp, RO_Va_date_de_final_tp, init_Situation_Immatriculation)
        MElement = PS.AppendChild(FichierXML.CreateElement("numIdentFact"))
        MElement.InnerText = idcallFact

        Prestation_Delegue_NoTarification = 0

        ' Emetteur
        tmp_Emetteur_Id = ""
        tmp_Emetteur_Nom = ""
        tmp_Emetteur_Prenom = ""
        ' Only the sender's name and first name are written under PS.
        Sv_Database.Get_Emetteur(1, tmp_Emetteur_Id, tmp_Emetteur_Nom, tmp_Emetteur_Prenom)
        MElement = PS.AppendChild(FichierXML.CreateElement("nom"))
        MElement.InnerText = tmp_Emetteur_Nom
        MElement = PS.AppendChild(FichierXML.CreateElement("prenom"))
        MElement.InnerText = tmp_Emetteur_Prenom

        ' Situation active
        tmp_CodeConvention = ""
        tmp_CodeSpecialite = ""
        tmp_ActeZoneTarif = ""
        tmp_Facturation_Zone_IK = ""
        tmp_AffectAgregD1 = ""
        tmp_AffectAgregD2 = ""
        tmp_AffectAgregD3 = ""
        tmp_Facturation_TypeExercice = ""
        tmp_Facturation_Type_Structure = ""
        tmp_Facturation_NumeroStructure = ""
        tmp_Facturation_RaisonSociale = ""

        ' Supplies convention, specialty, tariff zones, aggregation codes, practice type and
        ' structure identity for the PS block. Each of these is written even when empty, so every
        ' PS element always appears.
        Sv_Database.get_SituationActive(idcallFact,
                            tmp_CodeConvention,
                            tmp_CodeSpecialite,
                            tmp_ActeZoneTarif,
                            tmp_Facturation_Zone_IK,
                            tmp_AffectAgregD1,
                            tmp_AffectAgregD2,
                            tmp_AffectAgregD3,
                            tmp_Facturation_TypeExercice,
                            tmp_Facturation_Type_Structure,
                            tmp_Facturation_NumeroStructure,
                            tmp_Facturation_RaisonSociale
                            )

        MElement = PS.AppendChild(FichierXML.CreateElement("codeConv"))
        MElement.InnerText = tmp_CodeConvention
        MElement = PS.AppendChild(FichierXML.CreateElement("spec"))
        MElement.InnerText = tmp_CodeSpecialite
        MElement = PS.AppendChild(FichierXML.CreateElement("zoneTarif"))
        MElement.InnerText = tmp_ActeZoneTarif
        MElement = PS.AppendChild(FichierXML.CreateElement("zoneIK"))
        MElement.InnerText = tmp_Facturation_Zone_IK

        MElement = PS.AppendChild(FichierXML.CreateElement("agr1"))
        MElement.InnerText = tmp_AffectAgregD1
        MElement = PS.AppendChild(FichierXML.CreateElement("agr2"))
        MElement.InnerText = tmp_AffectAgregD2
        MElement = PS.AppendChild(FichierXML.CreateElement("agr3"))
        MElement.InnerText = tmp_AffectAgregD3
        MElement = PS.AppendChild(FichierXML.CreateElement("condExercice"))
        MElement.InnerText = tmp_Facturation_TypeExercice

        ' code structure
        MElement = PS.AppendChild(FichierXML.CreateElement("typeIdentStruct"))
        MElement.InnerText = tmp_Facturation_Type_Structure
        ' No Siret
        MElement = PS.AppendChild(FichierXML.CreateElement("numIdentStruct"))
        MElement.InnerText = tmp_Facturation_NumeroStructure
        ' raison Sociale
        MElement = PS.AppendChild(FichierXML.CreateElement("nomStruct"))
        MElement.InnerText = tmp_Facturation_RaisonSociale

        Tools.logs_prilavo("Ws_creerFacture - Ecriture Beneficiaire")
        MBenef = MFacture.AppendChild(FichierXML.CreateElement("beneficiaire"))
        ' The numeric value of the secure-mode combo decides where the beneficiary identity comes
        ' from. Val gives 0 for non-numeric text, and CByte throws for values above 255.
        tmp_Facturation_ModeSecurise = CByte(Val(PrilaVo.Facturer.Cb_modeSecur.SelectedValue))

        ' Shows the birth date from the civil-state lookup in Zt_Option12.
        PrilaVo.Accueil.Zt_Option12.Text = tmp_Identite_DateNaissance

        ' Mode 5 takes the beneficiary straight from the civil-state record, with identification
        ' type A. Every other mode needs a stored Carte Vitale reading and aborts with a message
        ' when none is found.
        Select Case tmp_Facturation_ModeSecurise
            Case 5
                tmp_AffectationNom = tmp_DreNom
                tmp_AffectationPrenom = tmp_DrePrenom
                tmp_iAffectationCle = "A"
                tmp_AffectPosition = tmp_DreQualite
            Case Else
                ' This lookup may replace the birth date, birth rank and social security number
                ' already set by the civil-state lookup. In these modes those elements therefore
                ' describe the card's beneficiary.
                Resultat = Sv_Database.Search_Infos_CV_Beneficiaire(NoDossie, _
                                              tmp_iAffectationCle, _
                                              tmp_AffectPosition, _
                                              tmp_AffectationNom, _
                                              tmp_AffectationPrenom, _
                                              tmp_date_naissance, _
                                              tmp_rangNaiss, _
                                              tmp_Immatriculation)
                If Not Resultat Then
                    MsgBox("Il n'existe aucun historique de lecture de Carte Vitale", MsgBoxStyle.Critical, "Mode SESAM VITALE")
                    Return False
                End If
        End Select

        ' Code type identification Beneficiaire
        MElement = MBenef.AppendChild(FichierXML.CreateElement("typeIdentBenef"))
        MElement.InnerText = tmp_iAffectationCle

        ' nom du beneficiaire
        MElement = MBenef.AppendChild(FichierXML.CreateElement("nom"))
        MElement.InnerText = tmp_AffectationNom

        ' prenom du beneficiaire, sans caracteres accentues
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("é", "e")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("ê", "e")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("î", "i")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("è", "e")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("ê", "e")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("ô", "o")
        tmp_AffectationPrenom = tmp_AffectationPrenom.Replace("ô", "o")
        ' Only the listed lower-case accented letters are replaced, so 'Jérôme' becomes 'Jerome'.
        ' Capitals such as 'É', and letters such as 'ç' or 'ë', pass through unchanged. The nom
        ' element above gets no such treatment.
        MElement = MBenef.AppendChild(FichierXML.CreateElement("prenom"))
        MElement.InnerText = tmp_AffectationPrenom

        ' numero securite sociale du beneficiaire
        MElement = MBenef.AppendChild(FichierXML.CreateElement("numSecu"))
        MElement.InnerText = tmp_Immatriculation

        ' date de naissance du beneficiaire
        MElement = MBenef.AppendChild(FichierXML.CreateElement("dateNaissBenef"))
        MElement.InnerText = tmp_date_naissance
        MElement = MBenef.AppendChild(FichierXML.CreateElement("rangNaiss"))
        ' The Integer birth rank is converted to text implicitly, so a rank that was not found is
        ' written as '0'.
        MElement.InnerText = tmp_rangNaiss

        ' qualite du beneficiaire
        MElement = MBenef.AppendChild(FichierXML.CreateElement("qualite"))
        MElement.InnerText = tmp_AffectPosition

        str_serviceAMO = ""
        str_serviceAMO = PrilaVo.Facturer.Cb_ServiceAMO.SelectedValue
        ' codeServiceAMO is written only for a selected value of two or more characters; an empty
        ' or one-character value omits it. The same value is read again for each act to choose the
        ' plafondCMU rule.
        If Len(str_serviceAMO) > 1 Then
            MElement = MBenef.AppendChild(FichierXML.CreateElement("codeServiceAMO"))
            MElement.InnerText = str_serviceAMO
        End If

        ' These presets are what the document uses for any field that Get_Infos_Nature_Assurance
        ' leaves unchanged.
        tmp_NatureAssurance = 0
        XML_tmp = ""
        tmp_Prestation_PrestalainOuCmu = ""
        tmp_Prestation_PrestalainOuCmu_Qualif_LPP_Pour_CMU = ""
        tmp_CMU_TMA = ""
        tmp_AccidentDroitCommun = False
        tmp_DateMaternite = #1/1/2000#
        tmp_OrigineAT = ""
        tmp_DateAT = Nothing
        tmp_FactureAT = False
        tmp_NumAT = ""
        tmp_MontantPEC = 0
        tmp_CodeJustificatifExo = ""
        tmp_AMC_RO_conserve_DRE = False
        ' Loads the insurance-nature data used further down: ALD code, maternity dates,
        ' accident-at-work details, PEC total, exemption codes, the Alsace-Moselle flag, and the
        ' amount in Rang_AT that becomes mtAPIAS.
        Db_Database.Get_Infos_Nature_Assurance(tmp_NatureAssurance, _
                                   tmp_Mat_DEbutDroits, _
                                   tmp_Fac_DateDEbut, _
                                   tmp_Fac_DateSoins, _
                                   tmp_Fac_DateFin, _
                                   tmp_AnomalieIdentite, _
                                   tmp_AnomalieCV, _
                                   tmp_Domicile, _
                                   XML_tmp, _
                                   tmp_AlsaceMoselle, _
                                   tmp_CodeJustificatifExoTicket, _
                                   tmp_Prestation_PrestalainOuCmu, _
                                   tmp_Prestation_PrestalainOuCmu_Qualif_LPP_Pour_CMU, _
                                   tmp_CMU_TMA, _
                                   tmp_AccidentDroitCommun, _
                                   tmp_DateMaternite, _
                                   tmp_OrigineAT, _
                                   tmp_DateAT, _
                                   tmp_FactureAT, _
                                   tmp_NumAT, _
                                   tmp_MontantPEC, _
                                   tmp_CodeJustificatifExo, _
                                   tmp_Mat_TopForcee, _
                                   tmp_NumeroSituation, _
                                   tmp_Mat_FinDroits_Theorique, _
                                   tmp_Mat_FinDroits_Forcee, _
                                   tmp_OD, _
                                   tmp_Prestation_lieu, _
                                   tmp_AMC_RO_conserve_DRE, _
                                   Rang_AT _
                               )
        ' Ajout ALD
        If tmp_OD > 0 Then
            ' codeALD is written only when tmp_OD is positive. In degraded mode the same value
            ' later makes every act carry codeJustifETM 4.
            MElement = MBenef.AppendChild(FichierXML.CreateElement("codeALD"))
            MElement.InnerText = tmp_OD

        End If

        ' When the maternity end of rights was forced, both the theoretical and the forced end
        ' dates are sent as yyyyMMdd. Otherwise neither appears.
        If tmp_Mat_TopForcee = True Then
            tmp_Date = Convert.ToDateTime(tmp_Mat_FinDroits_Theorique)

            MElement = MBenef.AppendChild(FichierXML.CreateElement("dateFinMaterTheo"))
            MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")
            tmp_Date = Convert.ToDateTime(tmp_Mat_FinDroits_Forcee)

            MElement = MBenef.AppendChild(FichierXML.CreateElement("dateFinMaterForcee"))
            MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")
        End If

        ' Attestation papier a joindre si pas de carte vitale
        str_attestationAMO = ""
        str_attestationAMO = PrilaVo.Facturer.Cb_AttestationAMO.SelectedValue

        ' Attestation values 4 and A skip the exemption key. Any other value writes cleLibelleTaux
        ' when an exemption is selected. An empty or missing selection compares as not greater
        ' than "" and writes nothing.
        Select Case str_attestationAMO
            Case "4", "A"
            Case Else
                If PrilaVo.Facturer.Cb_Exonerations.SelectedValue > "" Then
                    MElement = MBenef.AppendChild(FichierXML.CreateElement("cleLibelleTaux"))
                    MElement.InnerText = PrilaVo.Facturer.Cb_Exonerations.SelectedValue
                End If
        End Select

        tmp_Esmp_Regime_code = ""
        tmp_Esmp_CG_code = ""
        tmp_Esmp_Centre_Gestion_code = ""

        ' The regime code is split only when it has exactly nine characters: 'AABBBCCCC' gives
        ' regime 'AA', caisseGest 'BBB' and centreGest 'CCCC'. Any other length leaves all three
        ' values empty, but the elements are still written.
        If Len(tmp_CodeCcamc) = 9 Then
            tmp_Esmp_Regime_code = tmp_CodeCcamc.Substring(0, 2)
            tmp_Esmp_CG_code = tmp_CodeCcamc.Substring(2, 3)
            tmp_Esmp_Centre_Gestion_code = tmp_CodeCcamc.Substring(5, 4)
        End If

        MAMO = MBenef.AppendChild(FichierXML.CreateElement("attestationAMO"))

        MElement = MAMO.AppendChild(FichierXML.CreateElement("regime"))
        MElement.InnerText = tmp_Esmp_Regime_code

        MElement = MAMO.AppendChild(FichierXML.CreateElement("caisseGest"))
        MElement.InnerText = tmp_Esmp_CG_code

        MElement = MAMO.AppendChild(FichierXML.CreateElement("centreGest"))
        MElement.InnerText = tmp_Esmp_Centre_Gestion_code

        MElement = MAMO.AppendChild(FichierXML.CreateElement("pieceJustifAMO"))
        MElement.InnerText = str_attestationAMO

        ' Read from the same text box as NoDossie; this value keys the AMC lookup.
        NumIdentAssure = CLng(Val(PrilaVo.Facturer.Tb_IdAssure.Text))

        ' Cleared outside the AMC block so that, when no AMC box is ticked, the adherent-number
        ' test in the ceiling step sees an empty string.
        tmp_AMC_NoAdherant = ""

        tmp_forceamemere = False

        ' The whole attestationAMC block, and the AME_BASE flag, exist only when either AMC box is
        ' ticked.
        If PrilaVo.Facturer.Chb_TRAMC.Checked Or PrilaVo.Facturer.Chb_TPAMC.Checked Then

            MAMC = MBenef.AppendChild(FichierXML.CreateElement("attestationAMC"))

            tmp_Config_code_organisme = ""
            tmp_Config_Facture_TopGestionSeparee = 0
            tmp_AMC_Effectuant_NumMutuelle = ""
            tmp_AMC_Effectuant_NumADH = ""
            tmp_AMC_IdPFELibelle = ""
            tmp_AMC_PFELibelleST = ""
            tmp_AMC_CritSecondaire = ""
            tmp_AMC_Effectuant_Num_contrat_individuel = ""
            tmp_AMC_Effectuant_numero_adherent_mutuelle = ""
            tmp_AMC_effectuant_identifiant_Fichier = ""
            tmp_AMC_TypeContrat = 0
            tmp_AMC_IM_RefusTPSS_Code_Prestation = 0
            tmp_AMC_IMM_AMC_Reseau_Gestion_Code_Traitement = ""
            tmp_AMC_IMM_AMC_Reseau_Gestion_Client = ""
            tmp_AMC_IMM_AMC_Reseau_Gestion_Service_STS = ""
            tmp_AMC_IMM_AMC_Reseau_Gestion_acheminement = ""
            tmp_AMC_Tp_AMC_Identifiant_Client_Gestionaire_IM = ""
            tmp_IM_DebutValidite = ""
            tmp_IM_FinValidite = ""
            tmp_AMC_IMM_AMC_Reseau_Gestion_email = ""
            tmp_AMC_ResidExonere_A_date = System.DateTime.Now

            Resultat = Sv_Database.Search_Infos_AMC_Facturation(NumIdentAssure _
                                          , tmp_Config_code_organisme _
                                          , tmp_Config_Facture_TopGestionSeparee _
                                          , tmp_AMC_Effectuant_NumMutuelle _
                                          , tmp_AMC_Effectuant_NumADH _
                                          , tmp_AMC_NoAdherant _
                                          , tmp_AMC_IdPFELibelle _
                                          , tmp_AMC_PFELibelleST _
                                          , tmp_AMC_CritSecondaire _
                                          , tmp_AMC_Effectuant_Num_contrat_individuel _
                                          , tmp_AMC_Effectuant_numero_adherent_mutuelle _
                                          , tmp_AMC_effectuant_identifiant_Fichier _
                                          , tmp_AMC_TypeContrat _
                                          , tmp_AMC_IM_RefusTPSS_Code_Prestation _
                                          , tmp_AMC_IMM_AMC_Reseau_Gestion_Code_Traitement _
                                          , tmp_AMC_IMM_AMC_Reseau_Gestion_Client _
                                          , tmp_AMC_IMM_AMC_Reseau_Gestion_Service_STS _
                                          , tmp_AMC_IMM_AMC_Reseau_Gestion_acheminement _
                                          , tmp_AMC_Tp_AMC_Identifiant_Client_Gestionaire_IM _
                                          , tmp_IM_DebutValidite _
                                          , tmp_IM_FinValidite _
                                          , tmp_AMC_IMM_AMC_Reseau_Gestion_email _
                                          , tmp_AMC_ResidExonere_A_date _
                                          )

            ' Without separate management (value 0) and without a secondary criterion, the
            ' beneficiary's regime code is sent as critSecondaire instead.
            If tmp_Config_Facture_TopGestionSeparee = 0 And tmp_AMC_CritSecondaire = "" Then
                tmp_AMC_CritSecondaire = tmp_CodeCcamc
            End If

            MElement = MAMC.AppendChild(FichierXML.CreateElement("pieceJustifAMC"))
            MElement.InnerText = tmp_Config_code_organisme

            MElement = MAMC.AppendChild(FichierXML.CreateElement("topGestionSeparee"))
            ' Separate management is stored as -1, the integer form of True. Only that value gives
            ' 1; every other value, including 1, gives 0.
            Select Case tmp_Config_Facture_TopGestionSeparee
                Case Is = -1
                    MElement.InnerText = "1"
                Case Else
                    MElement.InnerText = "0"
            End Select

            ' Here > "" means non-empty. Visual Basic compares a Nothing string as empty, so a
            ' missing value also writes nothing.
            If tmp_AMC_Effectuant_NumMutuelle > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("typeAttestationParticuliere"))
                MElement.InnerText = UCase(tmp_AMC_Effectuant_NumMutuelle)
            End If
            ' The test is case-insensitive, so 'ame_base' also sets the flag that forces qualifier
            ' N on acts read from the file.
            If UCase(tmp_AMC_Effectuant_NumMutuelle) = "AME_BASE" Then tmp_forceamemere = True

            Select Case tmp_Config_Facture_TopGestionSeparee

                Case Is = -1
                    ' Under separate management, an AMC number shorter than two characters is
                    ' replaced by ten zeros. numAMC is therefore always written in that mode.
                    If Len(tmp_AMC_Effectuant_NumADH) < 2 Then tmp_AMC_Effectuant_NumADH = "0000000000"

                Case Else

            End Select

            If tmp_AMC_Effectuant_NumADH > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("numAMC"))
                MElement.InnerText = tmp_AMC_Effectuant_NumADH
            End If

            If tmp_AMC_NoAdherant > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("mutnum"))
                MElement.InnerText = tmp_AMC_NoAdherant
            End If

            If tmp_AMC_IdPFELibelle > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("numEDI"))
                MElement.InnerText = tmp_AMC_IdPFELibelle

            End If

            ' Separate management sends the stored convention label only when there is one.
            ' Without separate management, typeConv is always RO.
            Select Case tmp_Config_Facture_TopGestionSeparee
                Case Is = -1
                    If tmp_AMC_PFELibelleST > "" Then
                        MElement = MAMC.AppendChild(FichierXML.CreateElement("typeConv"))
                        MElement.InnerText = tmp_AMC_PFELibelleST
                    End If
                Case Else
                    MElement = MAMC.AppendChild(FichierXML.CreateElement("typeConv"))
                    MElement.InnerText = "RO"
            End Select

            If tmp_AMC_CritSecondaire > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("critSecondaire"))
                MElement.InnerText = tmp_AMC_CritSecondaire
            End If

            If tmp_AMC_Effectuant_Num_contrat_individuel > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("garanties"))
                MElement.InnerText = tmp_AMC_Effectuant_Num_contrat_individuel
            End If

            ' When the AMC record has no adherent number, the one from the civil-state lookup is
            ' used instead.
            If tmp_AMC_Effectuant_numero_adherent_mutuelle = "" Then
                If tmp_Facturation_Numero_Adherent > "" Then tmp_AMC_Effectuant_numero_adherent_mutuelle = tmp_Facturation_Numero_Adherent
            End If

            If tmp_AMC_Effectuant_numero_adherent_mutuelle > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("numAdherent"))
                MElement.InnerText = tmp_AMC_Effectuant_numero_adherent_mutuelle
            End If

            If tmp_AMC_effectuant_identifiant_Fichier > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("idAssure"))
                MElement.InnerText = tmp_AMC_effectuant_identifiant_Fichier
            End If

            If Val(tmp_AMC_TypeContrat) > 0 Then
                ' Type de contrat
                MElement = MAMC.AppendChild(FichierXML.CreateElement("typeContrat"))
                MElement.InnerText = tmp_AMC_TypeContrat
            End If

            ' refusAMO is always written, and only -1 from the lookup gives 1.
            MElement = MAMC.AppendChild(FichierXML.CreateElement("refusAMO"))
            Select Case tmp_AMC_IM_RefusTPSS_Code_Prestation
                Case -1
                    MElement.InnerText = "1"
                Case Else
                    MElement.InnerText = "0"
            End Select

            ' Comparing a String with Nothing treats Nothing as empty, so both an empty and a
            ' missing treatment code skip indicTrait. The code is padded to two digits: '7'
            ' becomes '07', and non-numeric text becomes '00'.
            If Not tmp_AMC_IMM_AMC_Reseau_Gestion_Code_Traitement = Nothing Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("indicTrait"))

                MElement.InnerText = Format(Val(tmp_AMC_IMM_AMC_Reseau_Gestion_Code_Traitement), "00")

            End If

            If Not tmp_AMC_IMM_AMC_Reseau_Gestion_Client = Nothing Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("aiguillageSTS"))
                MElement.InnerText = tmp_AMC_IMM_AMC_Reseau_Gestion_Client
            End If

            If tmp_AMC_IMM_AMC_Reseau_Gestion_Service_STS > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("codeRoutage"))
                MElement.InnerText = tmp_AMC_IMM_AMC_Reseau_Gestion_Service_STS
            End If

            If tmp_AMC_IMM_AMC_Reseau_Gestion_acheminement > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("idHote"))
                MElement.InnerText = tmp_AMC_IMM_AMC_Reseau_Gestion_acheminement
            End If

            If tmp_AMC_Tp_AMC_Identifiant_Client_Gestionaire_IM > "" Then
                MElement = MAMC.AppendChild(FichierXML.CreateElement("domaine"))
                MElement.InnerText = tmp_AMC_Tp_AMC_Identifiant_Client_Gestionaire_IM

            End If

            ' The validity bounds arrive as text. IsDate tests them in the current culture, so
            ' text it cannot parse drops the element, and accepted values are rewritten as
            ' yyyyMMdd.
            If IsDate(tmp_IM_DebutValidite) Then

                tmp_Date = Convert.ToDateTime(tmp_IM_DebutValidite)
                MElement = MAMC.AppendChild(FichierXML.CreateElement("dateDebut"))
                MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")

            End If

            If IsDate(tmp_IM_FinValidite) Then

                tmp_Date = Convert.ToDateTime(tmp_IM_FinValidite)
                MElement = MAMC.AppendChild(FichierXML.CreateElement("dateFin"))
                MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")

            End If

        End If

        ' PARTIE HAUTE  PRESCRIPTION
        tmp_Prescription_numero_identification = ""
        tmp_Prescription_Rpps = ""
        ' These presets stand for any field the prescriber lookup leaves unchanged.
        tmp_Prescription_type_identification = "15"
        tmp_Prescription_SNCF = False
        tmp_Prescription_code_specialite = ""
        tmp_Prescription_conventionnement = ""
        tmp_Prescription_zone_tarif = ""
        tmp_Prescription_Num_Finess_juridique = ""

        ' Resolves the prescriber by name, and failure aborts. The executant lookup overwrites
        ' these same variables for each act, so the prescription block must be fully written
        ' before the act loop.
        Resultat = Db_Database.Search_Prescripteur_Executant_byname(tmp_Prescription_Prescripteur, tmp_Prescription_numero_identification, tmp_Prescription_Rpps, tmp_Prescription_type_identification, tmp_Prescription_SNCF, tmp_Prescription_code_specialite, tmp_Prescription_conventionnement, tmp_Prescription_zone_tarif, tmp_Prescription_Num_Finess_juridique)

        If Not Resultat Then
            MsgBox("Impossible de trouver le prescripteur dans le SI", MsgBoxStyle.Critical, "Prescripteur")
            Return False
        End If

        MPresc = MFacture.AppendChild(FichierXML.CreateElement("prescription"))

        MElement = MPresc.AppendChild(FichierXML.CreateElement("numIdentPresc"))
        MElement.InnerText = tmp_Prescription_numero_identification

        ' A prescription date still at year 1 aborts the call. datePresc is created inside the
        ' check and receives its text just after End If, so that assignment must stay below this
        ' test.
        If Year(tmp_Prescription_DateEntree) > 1 Then
            tmp_Date = Convert.ToDateTime(tmp_Prescription_DateEntree)
            MElement = MPresc.AppendChild(FichierXML.CreateElement("datePresc"))
        Else
            MsgBox("La date de Presdcription n'est pas renseignée", MsgBoxStyle.Critical, "Prescripteur")
            Return False
        End If

        MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")

        MElement = MPresc.AppendChild(FichierXML.CreateElement("codeSpecPresc"))
        MElement.InnerText = tmp_Prescription_code_specialite

        If tmp_Prescription_Rpps > "" Then
            MElement = MPresc.AppendChild(FichierXML.CreateElement("RPPSPresc"))
            MElement.InnerText = tmp_Prescription_Rpps
        End If

        MElement = MPresc.AppendChild(FichierXML.CreateElement("typePresc"))
        MElement.InnerText = tmp_Prescription_type_identification

        If tmp_Prescription_SNCF = True Then
            MElement = MPresc.AppendChild(FichierXML.CreateElement("topPrescSNCF"))
            MElement.InnerText = "1"
        Else
            MElement = MPresc.AppendChild(FichierXML.CreateElement("topPrescSNCF"))
            MElement.InnerText = "0"
        End If

        ' The renewal text is searched for two markers. 'Renouv_Identique' gives 2, which writes
        ' originePrescription I, and 'Renouv_Adaptation' gives 3, which writes A. If both are
        ' present, adaptation wins because it is tested last. With neither, the value stays 1 and
        ' no element is written.
        PrescriptionRenouvelableNombreDeFois = 1
        lModeSecurise = InStr(tmp_Prescription_Renouvelable, "Renouv_Identique")

        If Val(lModeSecurise) > 0 Then PrescriptionRenouvelableNombreDeFois = 2
        lModeSecurise = InStr(tmp_Prescription_Renouvelable, "Renouv_Adaptation")
        If Val(lModeSecurise) > 0 Then PrescriptionRenouvelableNombreDeFois = 3

        Select Case PrescriptionRenouvelableNombreDeFois
            Case 2
                MElement = MPresc.AppendChild(FichierXML.CreateElement("originePrescription"))
                MElement.InnerText = "I"

            Case 3
                MElement = MPresc.AppendChild(FichierXML.CreateElement("originePrescription"))
                MElement.InnerText = "A"

        End Select

        ' The selected insurance nature writes exactly one block: 31 gives maternite, 41
        ' accidentTravail and 99 SMG. Anything else, including an empty selection, gives maladie.
        Select Case PrilaVo.Facturer.Cb_NatureAssurance.SelectedValue

            Case 31
                MAT = MFacture.AppendChild(FichierXML.CreateElement("maternite"))

                ' dateMaternite uses the value left by the nature lookup, or the preset from
                ' before it.
                If IsDate(tmp_DateMaternite) Then
                    tmp_Date = Convert.ToDateTime(tmp_DateMaternite)
                    MElement = MAT.AppendChild(FichierXML.CreateElement("dateMaternite"))
                    MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")
                End If
            Case 41
                AT = MFacture.AppendChild(FichierXML.CreateElement("accidentTravail"))
                ' When no AT organism is recorded, the beneficiary's regime code is sent as
                ' orgaAT.
                If tmp_OrigineAT = "" Then
                    tmp_OrigineAT = tmp_CodeCcamc
                End If
                MElement = AT.AppendChild(FichierXML.CreateElement("orgaAT"))

                MElement.InnerText = tmp_OrigineAT
                ' The AT date is sent only when set (year above 1), and the AT number only when
                ' non-empty. Both presentation flags are always sent, as 1 or 0.
                If Year(tmp_DateAT) > 1 Then
                    tmp_Date = Convert.ToDateTime(tmp_DateAT)
                    MElement = AT.AppendChild(FichierXML.CreateElement("dateAT"))
                    MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")
                End If
                If tmp_NumAT > "" Then
                    MElement = AT.AppendChild(FichierXML.CreateElement("numAT"))
                    MElement.InnerText = tmp_NumAT
                End If
                If tmp_FactureAT = True Then
                    MElement = AT.AppendChild(FichierXML.CreateElement("topPresentationFAT"))
                    MElement.InnerText = "1"
                Else
                    MElement = AT.AppendChild(FichierXML.CreateElement("topPresentationFAT"))
                    MElement.InnerText = "0"
                End If
                If tmp_AMC_RO_conserve_DRE = True Then
                    MElement = AT.AppendChild(FichierXML.CreateElement("topPresenceOrgaATSupportHorsCV"))
                    MElement.InnerText = "1"
                Else
                    MElement = AT.AppendChild(FichierXML.CreateElement("topPresenceOrgaATSupportHorsCV"))
                    MElement.InnerText = "0"
                End If

                ' mtAPIAS is Rang_AT in cents and is written only when positive, so 12.5 gives
                ' 1250.
                If Rang_AT > 0 Then
                    MElement = AT.AppendChild(FichierXML.CreateElement("mtAPIAS"))
                    MElement.InnerText = CInt(Rang_AT * 100)
                End If

            Case 99
                SMG = MFacture.AppendChild(FichierXML.CreateElement("SMG"))
                MElement = SMG.AppendChild(FichierXML.CreateElement("totalPEC"))
                ' totalPEC is the PEC total in cents. It is always written for this nature, even
                ' when it is zero.
                MElement.InnerText = CInt(tmp_MontantPEC * 100)
            Case Else
                MAL = MFacture.AppendChild(FichierXML.CreateElement("maladie"))
                ' The common-law accident flag is always written. Its date follows only when the
                ' flag is set and the AT date was filled.
                If tmp_AccidentDroitCommun = True Then
                    MElement = MAL.AppendChild(FichierXML.CreateElement("topAccidentDroitCommun"))
                    MElement.InnerText = "1"
                    If Year(tmp_DateAT) > 1 Then
                        tmp_Date = Convert.ToDateTime(tmp_DateAT)
                        MElement = MAL.AppendChild(FichierXML.CreateElement("dateAccidentDroitCommun"))
                        MElement.InnerText = Format(tmp_Date.Year, "0000") & Format(tmp_Date.Month, "00") & Format(tmp_Date.Day, "00")
                    End If
                Else
                    MElement = MAL.AppendChild(FichierXML.CreateElement("topAccidentDroitCommun"))
                    MElement.InnerText = "0"
                End If
                ' topAlsaceMoselle is sent only in secure mode 5, inside the maladie block.
                Select Case tmp_Facturation_ModeSecurise
                    Case 5
                        If tmp_AlsaceMoselle = True Then
                            MElement = MAL.AppendChild(FichierXML.CreateElement("topAlsaceMoselle"))
                            MElement.InnerText = "1"
                        Else
                            MElement = MAL.AppendChild(FichierXML.CreateElement("topAlsaceMoselle"))
                            MElement.InnerText = "0"
                        End If

                End Select
        End Select

        ' A positive complementary fee without a PEC reference aborts the call.
        If (tmp_Prestation_honoho > 0 And tmp_PEC_prestation_OK = "") Then

            MsgBox("La présence d'un Forfait Complémentaire exige la présence d'un Numéro PEC", MsgBoxStyle.Critical, "Numero PEC")
            Return False

        End If

        ' Prise en charge
        If tmp_PEC_prestation_OK > "" Then

            ' The PEC block appears only when there is a reference. The amount to spread is added,
            ' in cents, only when the fee is positive, so 45.5 gives 4550.
            MPEC = MFacture.AppendChild(FichierXML.CreateElement("PEC"))

            MElement = MPEC.AppendChild(FichierXML.CreateElement("refPEC"))
            MElement.InnerText = tmp_PEC_prestation_OK
            If tmp_Prestation_honoho > 0 Then
                MElement = MPEC.AppendChild(FichierXML.CreateElement("montantPECAVentiler"))
                MElement.InnerText = CInt(tmp_Prestation_honoho * 100)
            End If

        End If

        Dim XMLDocumentAlimentation As New XmlDocument
        ' With no resolver, loading the act list does not fetch external DTDs or entities
        ' referenced by the file.
        XMLDocumentAlimentation.XmlResolver = Nothing

        ' The act list is read from the executable's folder. A missing or malformed file raises an
        ' exception rather than returning False.
        XMLDocumentAlimentation.Load(Application.StartupPath & "\LORRONIX_facturer.XML")
        Dim ListeElementprestation As XmlNodeList
        ' Only Acte nodes under this exact absolute path are used, in document order. An empty
        ' list produces a request with no prestationFR elements.
        ListeElementprestation = XMLDocumentAlimentation.DocumentElement.SelectNodes("/OptimumClassicII/donneesActe/Acte")

        ' Partie commune prestation
        tmp_Prestation_qualitatif = ""
        ' These values are reset once before the loop, not for each act. Any value a later act
        ' does not overwrite, such as the AMC formula code or the executant number, carries over
        ' from the previous act.
        CodeLPP = ""
        tmp_CodePresta = ""
        tmp_Prestation_typepresta = ""
        tmp_Prestation_GroupeFonctionnelGeneral = ""
        tmp_Prestation_GroupeFonctionnelDetaille = ""
        tmp_Prestation_TypeNomenclature = ""
        tmp_justificatif_exo_ticket_moderateur = ""
        tmp_Prestation_ConventionnementTechnique = False
        tmp_prestation_accordEP = 0
        acte_CodePresta = ""
        acte_Qualif = ""
        acte_CodeLPP = ""
        acte_TypePresta = ""
        acte_GroupeGeneral = ""
        acte_GroupeDetaille = ""
        acte_TypeNomenclature = ""
        acte_Details = ""
        acte_Trouve = False
        tmp_Prestation_GroupeFonctionnelDentaire = False
        acte_ExoTicket = False
        acte_AvecExecutant = False
        acte_AvecEP = False
        acte_ExoETM = False
        acte_AccordEP = 0
        acte_IdentEP = ""
        tmp_Prestation_Numero_Executant = 0
        tmp_Prestation_Numero_EP1 = ""
        acte_TypePrestaLPP = ""
        tmp_PresuffixeMatDebutDroit = ""
        tmp_prestation_type_transport_qtedistanceparam = 0
        tmp_Prestation_CodeFormuleAMC = ""
        tmp_IdParamFormuleAMC = 0

        For Each node As XmlNode In ListeElementprestation

            ' refLiaison is converted to Byte, so it must be numeric and at most 255. Each Acte
            ' also needs montantNet, nombreUnite and MontantAMC children, plus codeActe,
            ' qualificatifDepense and codeLPP when the act is not found. A missing node makes
            ' InnerText throw.
            tmp_Rang = node.SelectSingleNode("refLiaison").InnerText

            ' Each act adds its own prestationFR after every other top-level section, with the
            ' link number as idPrestation.
            MPrest = MFacture.AppendChild(FichierXML.CreateElement("prestationFR"))

            MElement = MPrest.AppendChild(FichierXML.CreateElement("idPrestation"))
            MElement.InnerText = tmp_Rang

            MElement = MPrest.AppendChild(FichierXML.CreateElement("originePresta"))
            MElement.InnerText = "PS"

            MElement = MPrest.AppendChild(FichierXML.CreateElement("dateExec"))

            ' The start date is replaced by the end date before dateExec is built, so the
            ' execution date follows the service end date.
            If IsDate(tmp_Prestation_date_fin) Then
                tmp_Prestation_date_debut = tmp_Prestation_date_fin
            End If

            ' When invoicing, the execution date is the service date clamped to today; other
            ' functions use today. The result also becomes the LPP dateDebut for acts whose LPP
            ' type is not L.
            Select Case PrilaVo.Accueil.LFunction.Text
                Case "Facturer"
                    If IsDate(tmp_Prestation_date_debut) Then
                        If Val(tmp_Prestation_date_debut.Year) = 1 Then
                            DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                        Else
                            ExtensionActe = ""
                            ExtensionActe = Format(tmp_Prestation_date_debut.Year, "0000") & Format(tmp_Prestation_date_debut.Month, "00") & Format(tmp_Prestation_date_debut.Day, "00")
                            ValeurAlphaActe = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                            If Val(ExtensionActe) > ValeurAlphaActe Then
                                DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                            Else
                                DateDreRefAMC = ExtensionActe
                            End If
                        End If
                    Else
                        DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
                    End If

                Case Else
                    DateDreRefAMC = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
            End Select

            MElement.InnerText = DateDreRefAMC

            MElement = MPrest.AppendChild(FichierXML.CreateElement("topDomicile"))
            MElement.InnerText = "0"

            If tmp_Optionnel Then
                ' Looks the act up by the dossier values and the link number. acte_Trouve reports
                ' a match, and the other outputs describe the act, including executant, prior
                ' agreement, LPP dates and AMC formula.
                Resultat = Sv_Database.Get_infos_Actes_Facturation(Val(PrilaVo.Accueil.Zt_Option1.Text), _
                                                       PrilaVo.Accueil.Zt_Option2.Text, _
                                                       tmp_Rang, _
                                                       acte_CodePresta, _
                                                       acte_Qualif, _
                                                       acte_CodeLPP, _
                                                       acte_Coeff, _
                                                       acte_PrixUnit, _
                                                       acte_Taux, _
                                                       acte_MontantAMO, _
                                                       acte_TypePresta, _
                                                       acte_TypeNomenclature, _
                                                       acte_GroupeGeneral, _
                                                       acte_GroupeDetaille, _
                                                       acte_Details, _
                                                       acte_Trouve, _
                                                       acte_ExoTicket, _
                                                       acte_AvecExecutant, _
                                                       acte_AvecEP, _
                                                       acte_AccordEP, _
                                                       acte_DateDemandeEP, _
                                                       acte_IdentEP, _
                                                       tmp_Prestation_Numero_Executant, _
                                                       acte_TypePrestaLPP, _
                                                       tmp_Prestation_LPP_DateDebut, _
                                                       tmp_Prestation_LPP_DateFin, _
                                                       acte_ExoETM, _
                                                       tmp_Prestation_CodeFormuleAMC, _
                                                       tmp_IdParamFormuleAMC, _
                                                       tmp_prestation_type_transport_qtedistanceparam)
            Else
                ' Without the tiers-payant grid no lookup runs. Clearing these flags sends the act
                ' down the file-based path.
                acte_Trouve = False
                acte_ExoTicket = False
                acte_AvecEP = False
                acte_AvecExecutant = False
            End If

            ' A found act takes its code, qualifier, coefficient, unit price, rate, AMO amount,
            ' classification, LPP code and LPP type from the database.
            If acte_Trouve Then
                tmp_CodePresta = acte_CodePresta
                tmp_Prestation_qualitatif = acte_Qualif
                tmp_Prestation_CoeffMultiplicateur = acte_Coeff
                tmp_Prestation_cout_unitaire = acte_PrixUnit
                tmp_Prestation_quantite = acte_Taux
                tmp_Prestation_montant_remb_amo = acte_MontantAMO
                tmp_Prestation_typepresta = acte_TypePresta
                tmp_Prestation_GroupeFonctionnelGeneral = acte_GroupeGeneral
                tmp_Prestation_GroupeFonctionnelDetaille = acte_GroupeDetaille
                tmp_Prestation_TypeNomenclature = acte_TypeNomenclature
                CodeLPP = acte_CodeLPP
                tmp_PresuffixeMatDebutDroit = acte_TypePrestaLPP
            Else
                ' Otherwise the act code, qualifier and LPP code come from the file, and the unit
                ' price comes from the nomenclature entry for that LPP code.
                tmp_CodePresta = node.SelectSingleNode("codeActe").InnerText
                tmp_Prestation_qualitatif = ""
                QualifDepense = node.SelectSingleNode("qualificatifDepense").InnerText
                CodeLPP = node.SelectSingleNode("codeLPP").InnerText
                tmp_CMU_TMA_11 = ""
                tmp_Mode_Calcul_Tarif = ""
                tmp_CMU_TMA_19 = 0

                ' Dates before Date_Jour use the plain nomenclature lookup. On or after it, the
                ' RAC0 lookup dated with DateFacture is used. Both leave the price, in euros, in
                ' tmp_CMU_TMA_19.
                If System.DateTime.Compare(DateFacture, Date_Jour) < 0 Then
                    Resultat = Db_Database.search_nomenclature(CodeLPP, 1, tmp_CMU_TMA_11, tmp_CMU_TMA_19)
                Else
                    Resultat = Db_Database.search_nomenclature_RAC0(CodeLPP, _
                                                             2, _
                                                             tmp_CMU_TMA_11, _
                                                             tmp_Prix_RAC0, _
                                                             tmp_Mode_Calcul_Tarif, _
                                                             tmp_CMU_TMA_19, _
                                                             DateFacture _
                                                             )
                End If

                ' Of the file's qualifiers, only N is kept; any other value leaves the qualifier
                ' empty.
                If QualifDepense = "N" Then
                    tmp_Prestation_qualitatif = "N"
                End If

                ' Converts the nomenclature price from euros to cents. tmp_CMU_TMA_19 is cleared
                ' for each act before the lookup, so a code not found gives 0. CInt rounds
                ' halves to even, so 0.125 × 100 = 12.5 gives 12.
                tmp_Prestation_cout_unitaire = CInt(tmp_CMU_TMA_19 * 100)

                ' AME_BASE attestations force qualifier N whatever the file says.
                If tmp_forceamemere Then tmp_Prestation_qualitatif = "N"

                ' File-based acts use coefficient 100, no AMO amount and no classification, so the
                ' optional type and group elements are left out.
                tmp_Prestation_CoeffMultiplicateur = 100
                tmp_Prestation_quantite = 999
                tmp_Prestation_montant_remb_amo = 0
                tmp_Prestation_typepresta = ""
                tmp_Prestation_GroupeFonctionnelGeneral = ""
                tmp_Prestation_GroupeFonctionnelDetaille = ""
                tmp_Prestation_TypeNomenclature = ""

                tmp_verifmodesecur = UCase(PrilaVo.Facturer.Cb_modeSecur.Text)

                ' In degraded mode the justification comes from the nature lookup's ticket code.
                ' Otherwise only codes 3, 4, 6 and 7 of the other exemption field pass, so '5'
                ' becomes empty and sends no codeJustifETM.
                If tmp_verifmodesecur = "DEGRADE" Then
                    tmp_justificatif_exo_ticket_moderateur = tmp_CodeJustificatifExoTicket
                Else
                    tmp_justificatif_exo_ticket_moderateur = tmp_CodeJustificatifExo
                    Select Case tmp_justificatif_exo_ticket_moderateur
                        Case "3", "4", "6", "7"

                        Case Else
                            tmp_justificatif_exo_ticket_moderateur = ""
                    End Select

                End If

                ' File-based acts always carry LPP type A, so their LPP dateDebut is the execution
                ' date.
                tmp_PresuffixeMatDebutDroit = "A"
            End If

            ' Found acts that are not ticket-exempt get code 4 when the ETM flag is set, and an
            ' empty code otherwise. Ticket-exempt found acts keep the current value.
            If acte_Trouve Then
                If Not acte_ExoTicket Then
                    If acte_ExoETM Then
                        tmp_justificatif_exo_ticket_moderateur = "4"
                    Else
                        tmp_justificatif_exo_ticket_moderateur = ""
                    End If
                End If
            End If

            ' 99 marks the absence of a prior agreement, and the EP elements below are skipped for
            ' that value.
            If acte_AvecEP Then
                tmp_prestation_accordEP = acte_AccordEP
            Else
                tmp_prestation_accordEP = 99
            End If

            If acte_AvecExecutant Then
                If tmp_Prestation_Numero_Executant = 0 Then tmp_Prestation_Numero_EP1 = ""
                tmp_Prestation_Numero_EP1 = tmp_Prestation_Numero_Executant.ToString()
            End If

            MElement = MPrest.AppendChild(FichierXML.CreateElement("codePresta"))
            MElement.InnerText = tmp_CodePresta

            MElement = MPrest.AppendChild(FichierXML.CreateElement("montantHonoraires"))
            ' The fee is the file's montantNet in cents. Val always reads a period as the decimal
            ' separator and stops at a comma, so '12.50' gives 1250 but '12,50' gives 1200.
            MElement.InnerText = CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100)

            If acte_Trouve Then
            Else
                ' Acts not found in the database under nature 99 get qualifier L, which overrides
                ' an earlier N.
                If Val(PrilaVo.Facturer.Cb_NatureAssurance.SelectedValue) = 99 Then tmp_Prestation_qualitatif = "L"
            End If

            If tmp_Prestation_qualitatif > "" Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("qualifDepense"))
                MElement.InnerText = tmp_Prestation_qualitatif
            End If

            MElement = MPrest.AppendChild(FichierXML.CreateElement("coeff"))
            MElement.InnerText = tmp_Prestation_CoeffMultiplicateur

            MElement = MPrest.AppendChild(FichierXML.CreateElement("quantite"))
            ' quantite is copied as text from the file's nombreUnite, not from
            ' tmp_Prestation_quantite.
            MElement.InnerText = node.SelectSingleNode("nombreUnite").InnerText

            ' Both the AMO amount and the unit price are capped at the net amount in cents. With
            ' montantNet '8.00' and a unit price of 1000, prixUnit becomes 800.
            If CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100) < tmp_Prestation_montant_remb_amo Then tmp_Prestation_montant_remb_amo = CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100)
            If CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100) < tmp_Prestation_cout_unitaire Then tmp_Prestation_cout_unitaire = CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100)

            MElement = MPrest.AppendChild(FichierXML.CreateElement("prixUnit"))
            MElement.InnerText = tmp_Prestation_cout_unitaire

            ' Rate and AMO amount are sent only for rates up to 100, which excludes the 999 given
            ' to file-based acts.
            If tmp_Prestation_quantite <= 100 Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("tauxRemboursementAMO"))
                MElement.InnerText = tmp_Prestation_quantite
                MElement = MPrest.AppendChild(FichierXML.CreateElement("montantRemboursementAMO"))
                MElement.InnerText = tmp_Prestation_montant_remb_amo
            End If

            ' MontantAMC from the file, in cents. Under STS it is sent only when positive.
            ' Otherwise, an act with an AMC formula sends it only when positive, and an act
            ' without one sends it whenever Chb_TRAMC is ticked, even at zero.
            tmp_Prestation_montant_remb_amc = CInt(Val(node.SelectSingleNode("MontantAMC").InnerText) * 100)
            tmp_PrestationRefusAMC = False

            Select Case PrilaVo.Accueil.LFunction.Text
                Case "STS"
                    If tmp_Prestation_montant_remb_amc > 0 Then
                        MElement = MPrest.AppendChild(FichierXML.CreateElement("montantRemboursementAMC"))
                        MElement.InnerText = tmp_Prestation_montant_remb_amc
                    End If
                Case Else
                    If tmp_Prestation_CodeFormuleAMC > "" Then
                        If tmp_Prestation_montant_remb_amc > 0 Then
                            MElement = MPrest.AppendChild(FichierXML.CreateElement("montantRemboursementAMC"))
                            MElement.InnerText = tmp_Prestation_montant_remb_amc
                        End If
                    Else
                        If tmp_Prestation_Absconse Then
                            MElement = MPrest.AppendChild(FichierXML.CreateElement("montantRemboursementAMC"))
                            MElement.InnerText = tmp_Prestation_montant_remb_amc
                        End If
                    End If
            End Select

            If tmp_Prestation_typepresta > "" Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("typePresta"))
                MElement.InnerText = tmp_Prestation_typepresta
            End If

            If tmp_Prestation_TypeNomenclature > "" Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("typeNomenclature"))
                MElement.InnerText = tmp_Prestation_TypeNomenclature
            End If

            If tmp_Prestation_GroupeFonctionnelGeneral > "" Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("groupeFonctionnelGeneral"))
                MElement.InnerText = tmp_Prestation_GroupeFonctionnelGeneral
            End If

            If tmp_Prestation_GroupeFonctionnelDetaille > "" Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("groupeFonctionnelDetaille"))
                MElement.InnerText = tmp_Prestation_GroupeFonctionnelDetaille
            End If

            ' In degraded mode codeJustifETM is 4 when an ALD code exists and is left out
            ' otherwise. In other modes the act's own justification is sent when it is numeric and
            ' positive.
            If UCase(PrilaVo.Facturer.Cb_modeSecur.Text) = "DEGRADE" Then
                If Val(tmp_OD) > 0 Then
                    MElement = MPrest.AppendChild(FichierXML.CreateElement("codeJustifETM"))
                    MElement.InnerText = "4"
                End If
            Else
                If Val(tmp_justificatif_exo_ticket_moderateur) > 0 Then
                    MElement = MPrest.AppendChild(FichierXML.CreateElement("codeJustifETM"))
                    MElement.InnerText = tmp_justificatif_exo_ticket_moderateur
                End If
            End If

            ' Every agreement value other than 99, including 0, writes accordEP and dateDemandeEP.
            ' identEP follows only when it is non-empty.
            If Not tmp_prestation_accordEP = 99 Then
                MElement = MPrest.AppendChild(FichierXML.CreateElement("accordEP"))
                MElement.InnerText = tmp_prestation_accordEP
                MElement = MPrest.AppendChild(FichierXML.CreateElement("dateDemandeEP"))
                tmp_DateDemandeEPAlpha = Format(acte_DateDemandeEP.Year, "0000") & Format(acte_DateDemandeEP.Month, "00") & Format(acte_DateDemandeEP.Day, "00")
                MElement.InnerText = tmp_DateDemandeEPAlpha
                If acte_IdentEP > "" Then
                    MElement = MPrest.AppendChild(FichierXML.CreateElement("identEP"))
                    MElement.InnerText = acte_IdentEP
                End If
            End If

            MElement = MPrest.AppendChild(FichierXML.CreateElement("topPreventionCommuneAMOAMC"))
            MElement.InnerText = "0"

            ' Plafond
            tmp_Plafond_Libelle = ""
            ' These values are cleared for each act, so a lookup that returns nothing falls back
            ' to the unit price.
            tmp_Prix_refus_facture = 0
            tmp_Mode_Calcul_prix_refus_facture = ""
            tmp_Plafond_Prix_RAC0 = 0

            ' A plafondCMU ceiling is considered when the AMO service value is 1, 2 or 3.
            ' Otherwise it is considered only for the two listed AMC adherent numbers, and all
            ' other acts get no ceiling.
            Select Case Val(str_serviceAMO)
                Case 1, 2, 3
                    ' Before Date_Jour the ceiling is always written. It is the nomenclature price
                    ' in cents when positive, so 4.5 gives 450, and the unit price otherwise.
                    If System.DateTime.Compare(DateFacture, Date_Jour) < 0 Then
                        Resultat = Db_Database.search_nomenclature(CodeLPP, 2, tmp_Plafond_Libelle, tmp_Prix_refus_facture)

                        MElement = MPrest.AppendChild(FichierXML.CreateElement("plafondCMU"))
                        If tmp_Prix_refus_facture > 0 Then
                            MElement.InnerText = CInt(CDbl(Tools.nz(tmp_Prix_refus_facture, 0)) * 100)
                        Else
                            MElement.InnerText = tmp_Prestation_cout_unitaire
                        End If
                    Else
                        Resultat = Db_Database.search_nomenclature_RAC0(CodeLPP, _
                                                             2, _
                                                             tmp_Plafond_Libelle, _
                                                             tmp_Prix_refus_facture, _
                                                             tmp_Mode_Calcul_prix_refus_facture, _
                                                             tmp_Plafond_Prix_RAC0, _
                                                             DateFacture)

                        ' From Date_Jour on, the ceiling is written only when the RAC0 lookup
                        ' returns calculation mode A.
                        If tmp_Mode_Calcul_prix_refus_facture = "A" Then
                            MElement = MPrest.AppendChild(FichierXML.CreateElement("plafondCMU"))

                            If tmp_Prix_refus_facture > 0 Then
                                MElement.InnerText = CInt(CDbl(Tools.nz(tmp_Prix_refus_facture, 0)) * 100)
                            Else
                                MElement.InnerText = tmp_Prestation_cout_unitaire
                            End If
                        Else

                        End If
                    End If

                Case Else
                    ' The same two-branch ceiling rule as the service case, applied when the AMC
                    ' adherent number is one of the two listed values.
                    Select Case tmp_AMC_NoAdherant
                        Case "99999997", "88888888"
                            If System.DateTime.Compare(DateFacture, Date_Jour) < 0 Then
                                Resultat = Db_Database.search_nomenclature(CodeLPP, 2, tmp_Plafond_Libelle, tmp_Prix_refus_facture)

                                MElement = MPrest.AppendChild(FichierXML.CreateElement("plafondCMU"))
                                If tmp_Prix_refus_facture > 0 Then
                                    MElement.InnerText = CInt(CDbl(Tools.nz(tmp_Prix_refus_facture, 0)) * 100)
                                Else
                                    MElement.InnerText = tmp_Prestation_cout_unitaire
                                End If
                            Else
                                Resultat = Db_Database.search_nomenclature_RAC0(CodeLPP, _
                                                                     2, _
                                                                     tmp_Plafond_Libelle, _
                                                                     tmp_Prix_refus_facture, _
                                                                     tmp_Mode_Calcul_prix_refus_facture, _
                                                                     tmp_Plafond_Prix_RAC0, _
                                                                     DateFacture)

                                If tmp_Mode_Calcul_prix_refus_facture = "A" Then
                                    MElement = MPrest.AppendChild(FichierXML.CreateElement("plafondCMU"))

                                    If tmp_Prix_refus_facture > 0 Then
                                        MElement.InnerText = CInt(CDbl(Tools.nz(tmp_Prix_refus_facture, 0)) * 100)
                                    Else
                                        MElement.InnerText = tmp_Prestation_cout_unitaire
                                    End If
                                Else

                                End If
                            End If
                    End Select
            End Select

            ' Partie Executant
            If tmp_Prestation_Numero_Executant > 0 Then

                ' The executant lookup overwrites the prescriber variables. A missing executant
                ' aborts the call, although earlier acts were already added to the unsaved
                ' document.
                Resultat = Db_Database.Search_Prescripteur_Executant_byid(tmp_Prestation_Numero_Executant, tmp_Prescription_numero_identification, tmp_Prescription_Rpps, tmp_Prescription_type_identification, tmp_Prescription_SNCF, tmp_Prescription_code_specialite, tmp_Prescription_conventionnement, tmp_Prescription_zone_tarif, tmp_Prescription_Num_Finess_juridique)
                If Not Resultat Then
                    MsgBox("Impossible de trouver l'éxécutant dans le SI", MsgBoxStyle.Critical, "Prescripteur")
                    Return False
                End If

                MExec = MPrest.AppendChild(FichierXML.CreateElement("executant"))

                MElement = MExec.AppendChild(FichierXML.CreateElement("numIdentFactExec"))
                MElement.InnerText = tmp_Prescription_numero_identification

                MElement = MExec.AppendChild(FichierXML.CreateElement("codeConvExec"))
                MElement.InnerText = tmp_Prescription_conventionnement

                MElement = MExec.AppendChild(FichierXML.CreateElement("specExec"))
                MElement.InnerText = tmp_Prescription_code_specialite

                MElement = MExec.AppendChild(FichierXML.CreateElement("zoneTarifExec"))
                MElement.InnerText = tmp_Prescription_zone_tarif

                MElement = MExec.AppendChild(FichierXML.CreateElement("condExerciceExec"))
                ' condExerciceExec takes the identification type returned by the executant lookup.
                MElement.InnerText = tmp_Prescription_type_identification

                If tmp_Prescription_Rpps > "" Then
                    MElement = MExec.AppendChild(FichierXML.CreateElement("RPPSExec"))
                    MElement.InnerText = tmp_Prescription_Rpps
                End If

                If tmp_Prescription_Num_Finess_juridique > "" Then
                    MElement = MExec.AppendChild(FichierXML.CreateElement("numIdentStructExec"))
                    MElement.InnerText = tmp_Prescription_Num_Finess_juridique
                End If

            End If

            ' LPP
            If CodeLPP > "" Then
                ' An LPP block is added only for acts with an LPP code. The code comes from the
                ' database for found acts and from the file otherwise.
                MLPP = MPrest.AppendChild(FichierXML.CreateElement("LPP"))

                MElement = MLPP.AppendChild(FichierXML.CreateElement("codeLPP"))
                MElement.InnerText = CodeLPP

                MElement = MLPP.AppendChild(FichierXML.CreateElement("typePrestaLPP"))
                MElement.InnerText = tmp_PresuffixeMatDebutDroit

                ' LPP type L sends the validity range from the act lookup. Any other type sends
                ' only dateDebut, equal to the execution date.
                Select Case tmp_PresuffixeMatDebutDroit
                    Case "L"

                        MElement = MLPP.AppendChild(FichierXML.CreateElement("dateDebut"))
                        MElement.InnerText = Format(tmp_Prestation_LPP_DateDebut.Year, "0000") & Format(tmp_Prestation_LPP_DateDebut.Month, "00") & Format(tmp_Prestation_LPP_DateDebut.Day, "00")

                        MElement = MLPP.AppendChild(FichierXML.CreateElement("dateFin"))
                        MElement.InnerText = Format(tmp_Prestation_LPP_DateFin.Year, "0000") & Format(tmp_Prestation_LPP_DateFin.Month, "00") & Format(tmp_Prestation_LPP_DateFin.Day, "00")

                    Case Else

                        ' La date de debut doit toujours être delivrée
                        MElement = MLPP.AppendChild(FichierXML.CreateElement("dateDebut"))
                        MElement.InnerText = DateDreRefAMC

                End Select

                ' The unit price is capped at the net amount in cents once more before it is sent
                ' as tarifLPP.
                If CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100) < tmp_Prestation_cout_unitaire Then tmp_Prestation_cout_unitaire = CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100)

                MElement = MLPP.AppendChild(FichierXML.CreateElement("tarifLPP"))
                MElement.InnerText = tmp_Prestation_cout_unitaire

                MElement = MLPP.AppendChild(FichierXML.CreateElement("nbUnites"))
                MElement.InnerText = node.SelectSingleNode("nombreUnite").InnerText

                MElement = MLPP.AppendChild(FichierXML.CreateElement("prixUnitairePublicLPP"))
                MElement.InnerText = CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100)

                MElement = MLPP.AppendChild(FichierXML.CreateElement("mtTotalLPP"))

                ' mtTotalLPP is the smaller of unit price × units and net price × units, and
                ' mtTotalTTC is the net total. With a unit price of 800, montantNet '9.00' and 3
                ' units, mtTotalLPP is 2400 and mtTotalTTC is 2700. CLng rounds fractional unit
                ' counts.
                tmp_Prestation_montant_tp = CLng(tmp_Prestation_cout_unitaire * Val(node.SelectSingleNode("nombreUnite").InnerText))

                tmp_Prestation_totalNet = CLng(CInt(Val(node.SelectSingleNode("montantNet").InnerText) * 100) * Val(node.SelectSingleNode("nombreUnite").InnerText))
                If tmp_Prestation_totalNet < tmp_Prestation_montant_tp Then
                    tmp_Prestation_montant_tp = tmp_Prestation_totalNet
                End If
                MElement.InnerText = tmp_Prestation_montant_tp

                MElement = MLPP.AppendChild(FichierXML.CreateElement("mtTotalTTC"))
                MElement.InnerText = tmp_Prestation_totalNet

            End If

            ' The AMC formula block is sent only when invoicing or simulating and the act has a
            ' formula code. Its parameter appears only for a positive parameter id, with the
            ' transport value written as a Single.
            Select Case PrilaVo.Accueil.LFunction.Text

                Case "Facturer", "Simuler"

                    If tmp_Prestation_CodeFormuleAMC > "" Then
                        MFormule = MPrest.AppendChild(FichierXML.CreateElement("formulePrestaAMC"))

                        MElement = MFormule.AppendChild(FichierXML.CreateElement("idFormuleAMC"))
                        MElement.InnerText = tmp_Prestation_CodeFormuleAMC

                        Select Case tmp_IdParamFormuleAMC
                            Case Is > 0
                                MParam = MFormule.AppendChild(FichierXML.CreateElement("paramFormuleAMC"))

                                MElement = MParam.AppendChild(FichierXML.CreateElement("idParam"))
                                MElement.InnerText = tmp_IdParamFormuleAMC

                                MElement = MParam.AppendChild(FichierXML.CreateElement("valeur"))
                                MElement.InnerText = tmp_prestation_type_transport_qtedistanceparam

                        End Select

                    End If

            End Select

        Next

        ' Insert_Numero_Facture returns the new number in numeroFacture. SelectSingleNode with a
        ' relative name finds the numFacture child of the root written earlier and replaces the
        ' placeholder.
        Select Case PrilaVo.Accueil.LFunction.Text
            Case "Facturer"
                Dim Code_Retour As String = ""
                Db_Database.Insert_Numero_Facture(Code_Retour, numeroFacture)
                NumFactureAlpha = Format(numeroFacture, "000000000")
                MFacture.SelectSingleNode("numFacture").InnerText = NumFactureAlpha
                ' The two paths write to different file names, so a simulation never overwrites
                ' the last invoice request.
                FichiersXML = "ws_Request_fCreerFacture.xml"

            Case Else
                FichiersXML = "ws_Request_fSimulerFacture.xml"

        End Select
        ' The file in the application folder is overwritten. Encoding.UTF8 makes the writer emit a
        ' byte-order mark. Close must run before archiving so the content is flushed and the file
        ' released.
        EnregXML = New XmlTextWriter(Application.StartupPath & "\" & FichiersXML, Text.Encoding.UTF8)
        EnregXML.Formatting = Formatting.Indented
        FichierXML.Save(EnregXML)
        EnregXML.Close()

        Select Case PrilaVo.Accueil.LFunction.Text
            Case "Facturer"
                ' The saved request is archived as REQ under Facturer, or under Simuler for every
                ' other function value.
                Resultat_OK = Tools.Archivage_Request_Response("REQ", _
                                                    "Facturer", Application.StartupPath & "\" & FichiersXML)

            Case Else
                Resultat_OK = Tools.Archivage_Request_Response("REQ", _
                                                         "Simuler", _
                                                         Application.StartupPath & "\" & FichiersXML)

        End Select

        ' The saved file is then passed to Tools.ReadXMLFromFile with the facturer-simuler key.
        Tools.ReadXMLFromFile(Application.StartupPath & "\" & FichiersXML, "facturer-simuler")

        ' True is returned only after the file has been saved, archived and passed on.
        Return True

    End Function

End Module

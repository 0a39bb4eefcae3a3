' Dispatches a named operation: for most names it opens a session with InitSession and
' R_InitSession, calls a service routine, and hands a successful result to the matching R_
' routine; for the others it opens a modal form or calls a local routine. Results travel through
' the Accueil form's text fields. The operations write ZtCode, ZtLibelle, ZtDescription and
' related fields, and the end of Lance_Traitement reads them back. A return code of -4 or -5
' triggers one session reopen and a rerun of the same operation, guarded by ZT_FlagSession. The
' fields are then serialized into the XML response file.
Imports System.Xml

Module Traitement
    ''' <summary>
    ''' Public module field, so any module can read or set it, and its value persists between calls
    ''' of Lance_Traitement.
    ''' </summary>
    Public Flag As Boolean
    ''' <summary>
    ''' Runs the operation named by Methode_Appel, then writes LORRONIX_Response.xml with the method,
    ''' result code, label, description, invoice number, situation, security mode and session id. It
    ''' always returns Nothing, so callers must read the result from the file.
    ''' </summary>
    Public Function Lance_Traitement(Methode_Appel) As Object

        Dim node As XmlNode
        Dim nodesup As XmlNode
        Dim nodesupl As XmlNode
        ' These three values start empty and are passed first to R_InitSession and then to the R_
        ' result routine in the same case, so one case threads the same session values from setup
        ' to response handling.
        Dim session_Loc As String = ""
        Dim idsession As String = ""
        Dim saminumser As String = ""
        Dim TokenID As String = ""
        Dim texte As XmlNode
        Dim instream As String
        Dim iretcode As Integer

        Dim Root As XmlNode
        Dim no_situation As String
        Dim flagStatus As Boolean
        Dim no_facturation As Long
        Dim modeSecur As String
        Dim DE_Controlee As Boolean
        Dim iflag_exon As Boolean

        Dim Xdoc As Xml.XmlDocument
        Dim Noeud As Xml.XmlNode
        Dim Writer As System.Xml.XmlTextWriter

        'Variables Declaration_Situation
        Dim dtc_ouverture As Date
        Dim no_orga As Long
        Dim civilite As String
        Dim nom As String
        Dim prenom As String
        Dim identifiant As String
        Dim mode_paiement As String
        Dim rib_etab As String
        Dim rib_agence As String
        Dim rib_cpte As String
        Dim rib_cle As String
        Dim nom_domic As String
        Dim activite As String
        Dim code_prof As String
        Dim gsm As String
        Dim mail As String
        Dim categorie_Soc As String
        Dim regime_fisc As String
        Dim siret_Siren As String
        Dim flagDeclarant As Boolean

        Dim dtc_min_apci As Date
        Dim dtc_max_apci As Date
        Dim typePS As String
        Dim signTypePS As String
        Dim subTypePs As String
        Dim signsubTypePS As String
        Dim typeSituation As String
        Dim Signtype As String
        Dim signIdentifant As String
        Dim civilitePS As String
        Dim nomPS As String
        Dim nomJFPS As String
        Dim prenomPS As String
        Dim lstCivilitePS As ListBox
        Dim lstsubTypePs As ComboBox
        Dim lstTypePS As ComboBox
        Dim infosConvPs As Boolean
        Dim tokenPs As String
        Dim flag_CPS_extr As Boolean


        Dim Statut_Carte As Boolean
        Dim flag_Recherche As Boolean
        Dim Flag_Referentiel_Type_Amc As Boolean
        Dim newdtc_max_apci As Date
        Dim systemtype_amc As String

        Dim no_affiliation_c As String
        Dim CodeRO_c As String
        Dim cle_RO_c As String
        Dim codeCaissec As String
        Dim codeSituationC As String
        Dim codeGestionnaireC As String
        Dim qualiteAssureC As String
        Dim timestampC As String
        Dim raisonSocC As String
        Dim reserveC As String
        Dim civiliteC As String
        Dim nomC As String
        Dim nomJFC As String
        Dim prenomC As String
        Dim tokenC As String
        Dim nbreEnfantsAcC As String
        Dim Flag_No_Carte As Boolean

        'variables infos AMC
        Dim date_insertion As Date
        Dim ptprp_no_lot_grand_reg As Long
        Dim nolot_renseigne As String
        Dim date_periode As String
        Dim no_facturation_periode As String

        'variable code retour spécifique
        Dim code_libelle As String

        'variable Facturer
        Dim no_serie_nouv As String

        'variables infosmutuelle
        Dim organisme As String
        Dim coderesCarte As String
        Dim cleRes As String
        Dim finValidite As String
        Dim nomIdentifiant As String
        Dim prenomIdentifiant As String
        Dim identifiantI As String
        Dim nom_jf_Ident As String
        Dim rangGemell As String
        Dim CodRes As String
        Dim ordinalDN As String
        Dim sexeIdentifant As String
        Dim civiliteI As String
        Dim DtcValidite As String
        Dim SystemeFacturation As String
        Dim infosConvention As Boolean
        Dim tokenConv As String

        ' variables liste des rejets recus
        Dim status_trans_ok As Boolean
        Dim status_extraction_lots As Boolean
        Dim status_reponse_lot As Boolean
        Dim status_lot_reconstitue As Boolean
        Dim status_dre_annulation As Boolean

        'variables liste facture en attente
        Dim cleRefact As String
        Dim numero_serie As String
        Dim typeAnomalie As String
        Dim codeAnomalie As String
        Dim datStatut As String

        ' variables extractionTalnevex
        Dim no_intervenant As String
        Dim flag_PS_inconnu As String
        Dim etatDossier As String
        Dim tokenID_Lecteur As String
        Dim codeconvention2 As String

        'variables accueil
        Dim codeConvention As String

        ' variable suppression PJ
        Dim nodocument As String
        Dim no_facturesuppr As Long

        ' Methode_Appel is untyped and is compared against string names; an unknown name matches
        ' Case Else and does nothing, but the response file is still written from whatever the
        ' Accueil fields already hold.
        Select Case Methode_Appel

            Case "test"

                ' Dialog-only cases open no session here; whatever the form leaves in the Accueil
                ' fields is what the response file reports.
                test.ShowDialog()

            Case "activeSituation"

                ' Session cases follow one order: InitSession must succeed before R_InitSession,
                ' and R_InitSession runs before the operation so the later R_ routine receives the
                ' session values it filled.
                If InitSession() = True Then
                    R_InitSession(session_Loc, saminumser, TokenID)
                    Call Sv_Referentiel.R_Controle_Situation_Facturation("0")
                End If

            Case "ouvrirSession"


                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)
                End If

            Case "lireCPS"

                If InitSession() = True Then
                    R_InitSession(session_Loc, saminumser, TokenID)
                    If flireCPS() = True Then
                        R_flireCPS(session_Loc, saminumser, TokenID)
                    End If

                End If

            Case "lireCV"
                ' The wait cursor is set before the session attempt and restored after the If
                ' block, so it is reset whether or not InitSession or flireCV succeeds.
                Cursor.Current = Cursors.WaitCursor
                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)

                    If flireCV() = True Then
                        R_flireCV(session_Loc, saminumser, TokenID)
                    End If


                End If
                Cursor.Current = Cursors.Default

            Case "MettreAJourIdEtc"
                MettreAJourIdEtc()

            Case "creerParamPS"

                creerParamPS.ShowDialog()

            Case "AttestationAMC"

                AttestationAMC.ShowDialog()



            Case "supprimerFacture"

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)

                    ' Zt_Option2 carries the situation number and Zt_Option1 the invoice series,
                    ' both filled by the caller before this method runs.
                    no_situation = Accueil.Zt_Option2.Text
                    ' Val takes the leading numeric part and Format pads it to nine digits, so
                    ' "123" becomes "000000123"; empty or non-numeric text gives 0 and so
                    ' "000000000".
                    no_serie_nouv = Format(Val(Accueil.Zt_Option1.Text), "000000000")

                    ' Attachment deletion and the response routine run only after the invoice
                    ' deletion succeeds; fsupprimerPJ runs before R_fsupprimerFacture, with the
                    ' invoice number from Zt_Option3 and the document from Zt_Option4.
                    If fsupprimerFacture(no_serie_nouv, no_situation) = True Then
                        no_facturesuppr = Val(Accueil.Zt_Option3.Text)
                        nodocument = Accueil.Zt_Option4.Text


                        Call fsupprimerPJ(no_facturesuppr, nodocument)
                        Call R_fsupprimerFacture(session_Loc, saminumser, TokenID)

                    End If

                End If

            Case "lireDateLecteur"
                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)

                    DateLecteur.ShowDialog()

                End If


            Case "modifieActe"


                ModifierActe.ShowDialog()


            Case "modifierAllActes"

                Call Update_AllActes()

            Case "supprimerAllActes"

                ' Code "0" marks success and "206" failure; on success only the code and label are
                ' set, so ZtDescription keeps its previous text.
                If Delete_Allactes() = True Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

                Else
                    Accueil.ZtCode.Text = "206"
                    Accueil.ZtLibelle.Text = "Suppression Impossible"
                    Accueil.ZtDescription.Text = "Suppression Impossible"

                End If

            Case "fermesession"


                ' Same reporting pattern as the acts deletion, with "310" as the failure code.
                If fermeture_Session() = True Then
                    Accueil.ZtCode.Text = "0"
                    Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"

                Else
                    Accueil.ZtCode.Text = "310"
                    Accueil.ZtLibelle.Text = "Fermeture Session Impossible"
                    Accueil.ZtDescription.Text = "Fermeture Session Impossible"

                End If


            Case "changeSituation"

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)

                    ' The list of active situations is shown only when Get_Situation reports
                    ' success; otherwise the codes it set stay in place.
                    If (Get_Situation()) = True Then

                        listeSituationsActives.ShowDialog()


                    End If

                End If


            Case "UpdateNatureAssurance"

                'pour carte TPS

                no_affiliation_c = ""
                codeGestionnaireC = ""
                systemtype_amc = ""
                qualiteAssureC = ""
                timestampC = ""
                raisonSocC = ""
                nomC = ""
                nomJFC = ""
                reserveC = ""
                civiliteC = ""
                CodeRO_c = ""
                cle_RO_c = ""
                codeCaissec = ""
                codeSituationC = ""
                prenomC = ""
                tokenC = ""
                nbreEnfantsAcC = ""
                Flag_No_Carte = False


                ' Val turns the option text into a number, so "4" or "4.0" both select the card
                ' read; any other value skips it and Statut_Carte keeps its default False.
                If Val(Accueil.Zt_Option4.Text) = 4 Then

                    Statut_Carte = get_InfosCarte(no_affiliation_c, CodeRO_c, cle_RO_c, codeCaissec, codeSituationC, qualiteAssureC, timestampC, _
                    raisonSocC, reserveC, civiliteC, nomC, nomJFC, prenomC, tokenC, nbreEnfantsAcC, Flag_No_Carte)
                End If


                'Fin Infos carte TPS

                flagStatus = False

                flag_Recherche = Get_Infos_Nature_Assurance_Dossier(flagStatus)

                flag_Recherche = False
                ' The period outputs start empty; Update_NatureAssurance receives whatever
                ' Search_Periode_AMC_Att leaves in them.
                date_periode = ""
                no_facturation_periode = ""
                no_situation = ""
                ' The lot number comes from Zt_Option3; empty or non-numeric text gives 0.
                ptprp_no_lot_grand_reg = Val(Accueil.Zt_Option3.Text)
                ' The current date and time serve as the reference date for finding the AMC
                ' period.
                dtc_ouverture = Now()

                flag_Recherche = Search_Periode_AMC_Att(dtc_ouverture, ptprp_no_lot_grand_reg, date_periode, no_facturation_periode, no_situation)

                Call Update_NatureAssurance(qualiteAssureC, timestampC, raisonSocC, reserveC, civiliteC, nomC, nomJFC, _
                       Statut_Carte, flagStatus, no_affiliation_c, CodeRO_c, cle_RO_c, codeCaissec, codeSituationC, _
                        prenomC, tokenC, date_periode, no_facturation_periode, Flag_No_Carte)

            Case "imprimeQuittance"

                Quittance.ShowDialog()

            Case "referentiel"
                referentiel.ShowDialog()

            Case "getinfosExonerations"

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If getinfos_Exonerations(Accueil.Zt_Option1.Text) = True Then

                        Call Delete_ListeAssures()

                        Call Fill_SituationsExonerations_Optimum()

                    End If


                End If


            ' Billing, simulation and STS share one form; the log line is written only after the
            ' modal form closes.
            Case "Facturer", "Simuler", "STS"

                Facturer.ShowDialog()
                Tools.logs_prilavo("Traitement - Facturer - Simuler - STS")

            Case "AttestationAMCUpdate"

                nolot_renseigne = ""

                'infos_AMC
                If Search_Infos_AMC(dtc_ouverture, ptprp_no_lot_grand_reg, nolot_renseigne) = True Then
                    Call Update_Infos_AMC_Manuelle(nolot_renseigne)
                Else
                    Call Insert_Infos_AMC_Manuelle()
                End If


            Case "AttestationAMCInsert"
                nolot_renseigne = ""
                ' Insert-only variant: when a matching record already exists nothing is done and
                ' no code is set here.
                If Search_Infos_AMC(date_insertion, no_facturation, nolot_renseigne) = False Then

                    Call Insert_Infos_AMC_Manuelle()


                End If

            Case "deverouillerFacture"

                ' Val of an empty or non-numeric situation field is 0, so a missing situation is
                ' reported with code 350 before any session is opened.
                If Val(Accueil.Zt_noSituation.Text) = 0 Then


                    MsgBox("Aucune situation n'a été définie", MsgBoxStyle.Critical, "Situation")
                    Accueil.ZtCode.Text = "350"
                    Accueil.ZtLibelle.Text = "Aucune Situation définie"
                    Accueil.ZtDescription.Text = "Aucune Situation définie"

                Else
                    If InitSession() = True Then

                        R_InitSession(session_Loc, saminumser, TokenID)


                        If listerFacturesnonmisesenLot() = True Then


                            cleRefact = ""
                            ' cleRefact is cleared before the search; when an invoice is found
                            ' nothing more is done here, and only the not-found path sets code
                            ' 360.
                            If foundfacturenonmiseenlot(cleRefact) = True Then

                            Else
                                Accueil.ZtCode.Text = "360"
                                Accueil.ZtLibelle.Text = "Facture non trouvée"
                                Accueil.ZtDescription.Text = "Facture non trouvée"


                            End If


                        End If


                    End If

                End If

            Case "listerFactures"

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    ' The list of invoices not yet placed in a lot must load successfully before
                    ' the waiting-invoice view is filled; the Synchroniser and emettreLots cases
                    ' use the same precondition.
                    If listerFacturesnonmisesenLot() = True Then

                        Call Sv_Referentiel.fill_facturesAttente()


                    End If


                End If

            Case "Synchroniser"

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If listerFacturesnonmisesenLot() = True Then

                        Call Execute_Synchronisation()

                    End If

                End If


            Case "controlePJ"

                Call Sv_Referentiel.controlePJ()

            Case "emettreLots"


                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If listerFacturesnonmisesenLot() = True Then

                        ' The waiting invoices are filled before the lot-sending form opens, so
                        ' the form can show them.
                        Call fill_facturesAttente()
                        envoyerLots.ShowDialog()

                    End If

                End If

            Case "paramScan"
                Scan.ShowDialog()

            Case "transmettrePJ"

                status_trans_ok = False

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    ' ws_Teletransmettre is called after transmettrePJ whatever transmettrePJ
                    ' returns; the same holds for the single-attachment case below.
                    status_trans_ok = transmettrePJ()

                    Call ws_Teletransmettre()

                End If

            Case "transmettrePJUnique"

                Dim statusUniq_trans_ok As Boolean = False

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    statusUniq_trans_ok = TransmettrePJ_unique()

                    Call ws_Teletransmettre()

                End If

            Case "deletePJ"
                Dim resultat As Boolean
                resultat = False

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    ' The per-invoice extraction result is used only when ws_extraireTalnevex
                    ' succeeds. The outputs are reset to empty first, so nothing carries over from
                    ' an earlier call.
                    If ws_extraireTalnevex() = True Then
                        etatDossier = ""
                        no_intervenant = ""
                        tokenID_Lecteur = Accueil.Zt_Option7.Text
                        flag_PS_inconnu = ""


                        'Appel Webservice Extraire Talnevex
                        resultat = r_ws_extraireTalnevex_unique(session_Loc, saminumser, TokenID, etatDossier, no_intervenant, _
                                                      tokenID_Lecteur, flag_PS_inconnu)

                        If resultat = True Then

                            ' Zt_Option5 holds the invoice number whose dossier state is refreshed
                            ' and whose attachment may be deleted.
                            no_facturesuppr = Val(Accueil.Zt_Option5.Text)
                            Call update_etat_Dossier(no_facturesuppr, etatDossier, no_intervenant, tokenID_Lecteur, DE_Controlee, flag_PS_inconnu)
                            ' Deletion proceeds only when DE_Controlee is True after
                            ' update_etat_Dossier; otherwise the user gets a critical message and
                            ' nothing is deleted.
                            If DE_Controlee = True Then

                                resultat = deletePJ(no_facturesuppr)

                            Else

                                MsgBox("L'état de cette Pièce Jointe interdit la suppression", MsgBoxStyle.Critical, "Suppression PJ")

                            End If

                        End If


                    End If

                End If

            Case "infoPJ"
                Dim resultatpj As Boolean
                resultatpj = False
                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    ' Same sequence as deletePJ but stops after refreshing the dossier state, so
                    ' no attachment is removed.
                    If ws_extraireTalnevex() = True Then
                        etatDossier = ""
                        no_intervenant = ""
                        tokenID_Lecteur = Accueil.Zt_Option7.Text
                        flag_PS_inconnu = ""


                        'Appel Webservice Extraire Talnevex
                        resultatpj = r_ws_extraireTalnevex_unique(session_Loc, saminumser, TokenID, etatDossier, no_intervenant, _
                                                      tokenID_Lecteur, flag_PS_inconnu)

                        If resultatpj = True Then

                            no_facturesuppr = Val(Accueil.Zt_Option5.Text)
                            Call update_etat_Dossier(no_facturesuppr, etatDossier, no_intervenant, tokenID_Lecteur, DE_Controlee, flag_PS_inconnu)

                        End If
                    End If

                End If

            Case "extraireTalnevex"
                Dim resultatTalnevex As Boolean
                resultatTalnevex = False

                If InitSession() = True Then

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If Sv_Facturation.ws_extraireTalnevex() = True Then
                        no_intervenant = ""
                        etatDossier = ""
                        tokenID_Lecteur = Accueil.Zt_Option7.Text
                        flag_PS_inconnu = ""


                        'Appel Webservice Extraire Talnevex
                        resultatTalnevex = r_ws_extraireTalnevex(session_Loc, saminumser, TokenID, no_intervenant, etatDossier, tokenID_Lecteur, flag_PS_inconnu)

                    End If

                End If


            Case "extraireLots"

                status_extraction_lots = False

                If InitSession() = True Then

                    ' Here the wait cursor is set only after InitSession succeeds and is restored
                    ' after the extraction, so a failed session never changes the cursor.
                    Cursor.Current = Cursors.WaitCursor

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If ws_ExtraireLots() = True Then

                        ' The status stays False unless both the service call and its response
                        ' handling succeed; the response, lot-rebuild and cancellation cases below
                        ' use the same pattern.
                        status_extraction_lots = r_ws_ExtraireLots(session_Loc, saminumser, TokenID)

                    End If

                    Cursor.Current = Cursors.Default

                End If

            Case "extraireRsps"

                status_reponse_lot = False

                If InitSession() = True Then

                    Cursor.Current = Cursors.WaitCursor

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If ws_ExtraireRsps() = True Then

                        status_reponse_lot = r_ws_ExtraireRsps(session_Loc, saminumser, TokenID)

                    End If

                End If

            Case "traiterLotAReconstituer"

                status_lot_reconstitue = False

                If InitSession() = True Then

                    Cursor.Current = Cursors.WaitCursor

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If ws_traiterLotAReconstituer() = True Then

                        status_lot_reconstitue = r_ws_traiterLotAReconstituer(session_Loc, saminumser, TokenID)

                    End If

                End If

            Case "creerDREAnnulation"

                status_dre_annulation = False

                If InitSession() = True Then

                    Cursor.Current = Cursors.WaitCursor

                    R_InitSession(session_Loc, saminumser, TokenID)


                    If ws_creerDREAnnulation() = True Then

                        status_dre_annulation = r_ws_creerDREAnnulation(session_Loc, saminumser, TokenID)

                    End If

                End If

            Case Else


        End Select


        ' The final return code is read back from ZtCode; empty or non-numeric text gives 0, which
        ' needs no retry.
        iretcode = Val(Accueil.ZtCode.Text)

        Select Case iretcode

            ' Codes -4 and -5 lead to a single retry: if ZT_FlagSession is 0, the session is
            ' reopened, the flag is set to "1" and the same method runs again, so a repeated -4 or
            ' -5 does not recurse while the flag stays "1".
            Case -5, -4

                If Val(Accueil.ZT_FlagSession.Text) = 0 Then
                    If InitSession() = True Then

                        R_InitSession(session_Loc, saminumser, TokenID)
                        Accueil.ZT_FlagSession.Text = "1"
                        ' The nested call writes the response file itself; this outer call then
                        ' writes it again from the same Accueil fields, so the file reflects the
                        ' state after the retry.
                        Call Lance_Traitement(Methode_Appel)


                    End If
                End If
        End Select

        ' The document built here has a Classic_II root carrying a methode attribute, a title
        ' element, a resultat element with the label and code, and a donnees element with
        ' description, invoice number, situation, security mode and session id.
        Xdoc = New Xml.XmlDocument

        Xdoc.AppendChild(Xdoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty))

        Root = Xdoc.AppendChild(Xdoc.CreateElement("Classic_II"))
        Root.Attributes.Append(Xdoc.CreateAttribute("methode"))
        ' The untyped Methode_Appel is converted to text here, so a call with "lireCV" produces
        ' methode="lireCV" and a title of lireCV.
        Root.Attributes("methode").Value = Methode_Appel

        nodesupl = Root.AppendChild(Xdoc.CreateElement("title"))

        nodesupl.InnerText = Methode_Appel

        Noeud = Root.AppendChild(Xdoc.CreateElement("resultat"))
        ' libelleErreur and codeErreur are copied as text, so a failed fermesession writes
        ' "Fermeture Session Impossible" and "310".
        nodesup = Noeud.AppendChild(Xdoc.CreateElement("libelleErreur"))
        nodesup.InnerText = Accueil.ZtLibelle.Text

        nodesup = Noeud.AppendChild(Xdoc.CreateElement("codeErreur"))
        nodesup.InnerText = Accueil.ZtCode.Text

        Noeud = Root.AppendChild(Xdoc.CreateElement("donnees"))
        nodesup = Noeud.AppendChild(Xdoc.CreateElement("reponse"))
        nodesup.InnerText = Accueil.ZtDescription.Text

        nodesup = Noeud.AppendChild(Xdoc.CreateElement("noFacturation"))
        nodesup.InnerText = Accueil.Zt_noFacturation.Text

        nodesup = Noeud.AppendChild(Xdoc.CreateElement("noSituation"))
        nodesup.InnerText = Accueil.Zt_noSituation.Text

        nodesup = Noeud.AppendChild(Xdoc.CreateElement("modeSecur"))
        nodesup.InnerText = Accueil.zt_modeSecur.Text

        nodesup = Noeud.AppendChild(Xdoc.CreateElement("idSession"))
        nodesup.InnerText = Accueil.ZT_IDSession.Text

        ' The file sits next to the executable and is overwritten on every call, so readers see
        ' only the latest operation's result.
        Writer = New System.Xml.XmlTextWriter(Application.StartupPath & "\LORRONIX_Response.xml", System.Text.Encoding.UTF8)
        ' Indented formatting puts each element on its own line.
        Writer.Formatting = System.Xml.Formatting.Indented

        Xdoc.Save(Writer)
        ' Closing the writer flushes and releases the file so the caller can read it once this
        ' method returns.
        Writer.Close()

        ' The Function always returns Nothing; the result is carried only by the file and the
        ' Accueil fields.
        Return Nothing
    End Function

End Module

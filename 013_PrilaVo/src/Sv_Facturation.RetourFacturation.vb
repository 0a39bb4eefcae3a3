' Turns a saved web-service response into database records and a summary XML file.
' update_retourFacturation loads the facturer or simuler response according to
' Accueil.LFunction.Text, then reads the invoice header, beneficiary and totals, then walks each
' prestationFR line. Most values it reads are copied into XMLFact, which is written to
' ws_retourFactSimu.xml at the end. Only in Facturer mode is the invoice header inserted through
' Sv_Database, and this happens before the loop because the invoice id it yields gates the
' per-line detail inserts. The justification code and AMO rate collected during the loop feed the
' final Update_NatureAssurance_Retour_Facture call, so that call must stay after the loop.
Partial Module Sv_Facturation

    ' ###########################################################################################################################
    ' FONCTION ...... : retour facturation
    ' DESCRIPTION ... : récupère les info de retour facturation. Insère les infos dans progiciel PrilaVo. Insère dans Tiers payant
    '                   récupère les lignes de la facture. les insère dans le progiciel PrilaVo
    ' ARGUMENTS ..... .:
    ' CREATION ...... : 08/09/2023 
    ' ###########################################################################################################################
    Function update_retourFacturation()
        ' Holds the response being parsed. Whatever is loaded next is replaced by the facturer or
        ' simuler file chosen below, before any node is read.
        Dim XMLdoc = New Xml.XmlDocument
        XMLdoc.Load(Application.StartupPath & "\Ws_response_lireCV.xml")

        '#######################################################################################################################
        ' Variables
        Dim lCodeJustifETMFacture As String = ""
        Dim lcleLibelleTaux As String
        ' Starts False (the Boolean default). It is set on the first prestation handled when the
        ' dossier has no acts, so that only that first act supplies the invoice-level
        ' justification code and AMO rate.
        Dim lTopTiersProvenanceAOC As Boolean
        '**********************************************************************************************************************
        ' valeur retour facturation
        Dim lmodeSecur As String
        Dim lidConvention As Long
        Dim lmutnum As String
        Dim lnumAMC As String
        Dim lnom As String
        Dim lprenom As String
        Dim lNumSecu As String
        Dim lNomPrenom As String
        ' Byte range is 0 to 255. A rangNaiss value outside it makes the conversion throw, and the
        ' catch then falls back to 1.
        Dim lRangNaiss As Byte
        Dim lDateNaissBenef As String
        ' The four top flags are read with Val, so non-numeric text such as "x" gives 0 without
        ' throwing. Their catch blocks only handle a missing node.
        Dim lTopFactAMO As Integer
        Dim lTopTpAMO As Integer
        Dim lTopFactAMC As Integer
        Dim lTopTpAMC As Integer
        Dim lDateRefAMC As String
        Dim lDateFacture As String
        Dim lNumFacture As String
        Dim lNatureAssurance As String
        ' Assigned straight from InnerText without Val, so text that is non-numeric or above 255
        ' throws and the count falls back to 0.
        Dim lNbPresta As Byte
        ' Stays 0 in simulation mode, which suppresses every Insert_infos_Facture_Detail call in
        ' the line loop.
        Dim lidfacture As Long
        Dim ltotalFacture As Double
        Dim ltotalRemboursableAmo As Double
        Dim ltotalParticipationAssure As Double
        Dim ltotalTheoriqueRemboursableAmc As Double
        Dim ltotalRemboursableAmc As Double
        ' variables de la facture
        Dim lidPresta As Byte
        Dim loriginePresta As String
        Dim ldateExec As String
        Dim ltopDomicile As Byte
        Dim lcodePresta As String
        Dim lmntHonoraires As Double
        Dim lqualifDepense As String
        ' Coefficient and taux are converted directly from the node text, so the decimal separator
        ' follows the current culture. The Val-based amounts always expect a period.
        Dim lCoeff As Single
        Dim lQuantite As Byte
        Dim lPrixUnit As Double
        Dim lTauxRemboursementAMO As Single
        Dim lmontantRemboursementAMO As Double
        Dim lmontantRemboursementAMC As Double
        Dim ltypePresta As String
        Dim ltypeNomenclature As String
        Dim lgroupeFonctionnelGeneral As String
        Dim lgroupeFonctionnelDetaille As String
        Dim lCodeJustifETM As String
        Dim lplafondCMU As Double
        Dim lcodeLPP As String
        Dim ltypePrestaLPP As String
        Dim ldateDebutLPP As String
        Dim ltarifLPP As Single
        ' This is the only line field whose fallback is 1 rather than 0 or blank. A missing
        ' nbUnites counts as one unit.
        Dim lnbUnitesLPP As Byte
        Dim lprixUnitairePublicLPP As Double
        Dim lmtTotalLPP As Double
        Dim lmtTotalTTC As Double
        Dim lidFormuleAMC As String
        Dim lidParamFormuleAMC As Integer
        Dim lValeur As Single
        Dim ltarifDev As Single
        Dim lAcceptPresta As Boolean
        Dim lidDossier As Long

        ' Any function label other than exactly "Facturer" is handled as a simulation. Load throws
        ' if the chosen file is missing or malformed, and nothing in this function catches that.
        Select Case Accueil.LFunction.Text
            Case "Facturer"
                XMLdoc.Load(Application.StartupPath & "\Ws_response_facturer.xml")
            Case Else
                XMLdoc.Load(Application.StartupPath & "\Ws_response_simuler.xml")
        End Select

        '#####################################################################################################################################################################
        ' création du fichier
        '#####################################################################################################################################################################
        Dim XMLFact As New Xml.XmlDocument()
        ' Passing an empty standalone argument leaves the standalone attribute out of the
        ' declaration.
        XMLFact.AppendChild(XMLFact.CreateXmlDeclaration("1.0", "UTF-8", String.Empty))

        Dim racine As Xml.XmlNode
        Dim noeudTitre As Xml.XmlNode
        Dim noeud As Xml.XmlNode
        Dim noeud1 As Xml.XmlNode
        Dim noeudActe As Xml.XmlNode
        ' The root element, its methode attribute and its title all say retourFactSimu in both
        ' modes. Readers of the file cannot tell facturation from simulation by these alone.
        racine = XMLFact.AppendChild(XMLFact.CreateElement("Classic_II"))

        racine.Attributes.Append(XMLFact.CreateAttribute("methode"))
        racine.Attributes("methode").Value = "retourFactSimu"

        noeudTitre = racine.AppendChild(XMLFact.CreateElement("title"))
        noeudTitre.InnerText = "retourFactSimu"
        ' resultat stays empty, because noeud is reassigned on the next line. The header values
        ' therefore go under factureFR.
        noeud = racine.AppendChild(XMLFact.CreateElement("resultat"))

        noeud = racine.AppendChild(XMLFact.CreateElement("factureFR"))

        Dim laCtesDossier As Boolean

        ' Count_Actes_Dossiers receives the numeric value of the first option box and the raw text
        ' of the second. Its Boolean result picks, for each line, between updating the stored act
        ' and capturing invoice-level codes.
        laCtesDossier = Sv_Database.Count_Actes_Dossiers(Val(Accueil.Zt_Option1.Text), Accueil.Zt_Option2.Text)
        logs_prilavo("Count_Actes_Dossiers Retour SVFacturation - " & laCtesDossier)

        ' These defaults survive when the response has no factureFR node. In that case topFactAMO
        ' stays 1, rangNaiss stays 1, and every other header field stays zero or blank.
        lTopTpAMO = 0
        lTopFactAMC = 0
        lTopTpAMC = 0
        lDateRefAMC = ""
        lDateFacture = ""
        lcleLibelleTaux = ""
        lNumFacture = ""
        lmodeSecur = ""
        lmutnum = ""
        lnumAMC = ""
        lTopFactAMO = 1
        lNumSecu = ""
        lnom = ""
        lprenom = ""
        lDateNaissBenef = ""
        lRangNaiss = 1

        '#######################################################################################################################
        ' récupération de la facture.
        '#######################################################################################################################
        Dim liste As Xml.XmlNodeList = XMLdoc.DocumentElement.SelectNodes("/HTTPResponse/factureFR")
        ' Each factureFR match overwrites the same variables, so when there are several, only the
        ' last one's values are kept.
        For Each noeudCourant As Xml.XmlNode In liste
            ' Each field has its own Try. A missing tag makes SelectSingleNode return Nothing, and
            ' reading InnerText on it throws, so only that field takes its fallback and the rest
            ' are still read.
            Try
                lmodeSecur = noeudCourant.SelectSingleNode("modeSecur").InnerText
            Catch ex As Exception
                lmodeSecur = ""
            End Try
            Try
                lTopFactAMO = Val(noeudCourant.SelectSingleNode("topFactAMO").InnerText)
            Catch ex As Exception
                lTopFactAMO = 1
            End Try
            Try
                lTopTpAMO = Val(noeudCourant.SelectSingleNode("topTpAMO").InnerText)
            Catch ex As Exception
                lTopTpAMO = 0
            End Try
            Try
                lTopFactAMC = Val(noeudCourant.SelectSingleNode("topFactAMC").InnerText)
            Catch ex As Exception
                lTopFactAMC = 0
            End Try
            Try
                lTopTpAMC = Val(noeudCourant.SelectSingleNode("topTpAMC").InnerText)
            Catch ex As Exception
                lTopTpAMC = 0
            End Try
            Try
                lDateRefAMC = noeudCourant.SelectSingleNode("dateRefAMC").InnerText
            Catch ex As Exception
                lDateRefAMC = ""
            End Try
            Try
                lDateFacture = noeudCourant.SelectSingleNode("dateFacture").InnerText
            Catch ex As Exception
                lDateFacture = ""
            End Try
            Try
                lNumFacture = noeudCourant.SelectSingleNode("numFacture").InnerText
            Catch ex As Exception
                lNumFacture = ""
            End Try
            Try
                ' idConvention is converted to Long without Val, so non-numeric text throws here
                ' and yields 0, just as a missing node does.
                lidConvention = noeudCourant.SelectSingleNode("beneficiaire/attestationAMC/idConvention").InnerText
            Catch ex As Exception
                lidConvention = 0
            End Try
            Try
                lcleLibelleTaux = noeudCourant.SelectSingleNode("beneficiaire/cleLibelleTaux").InnerText
            Catch ex As Exception
                lcleLibelleTaux = ""
            End Try
            Try
                lmutnum = noeudCourant.SelectSingleNode("beneficiaire/attestationAMC/mutnum").InnerText
            Catch ex As Exception
                lmutnum = ""
            End Try
            Try
                lnumAMC = noeudCourant.SelectSingleNode("beneficiaire/attestationAMC/numAMC").InnerText
            Catch ex As Exception
                lnumAMC = ""
            End Try
            Try
                lNumSecu = noeudCourant.SelectSingleNode("beneficiaire/numSecu").InnerText
            Catch ex As Exception
                lNumSecu = ""
            End Try
            Try
                lnom = noeudCourant.SelectSingleNode("beneficiaire/nom").InnerText
            Catch ex As Exception
                lnom = ""
            End Try
            Try
                lprenom = noeudCourant.SelectSingleNode("beneficiaire/prenom").InnerText
            Catch ex As Exception
                lprenom = ""
            End Try
            Try
                lDateNaissBenef = noeudCourant.SelectSingleNode("beneficiaire/dateNaissBenef").InnerText
            Catch ex As Exception
                lDateNaissBenef = ""
            End Try
            Try
                ' Val gives a Double. Assigning it to the Byte rounds it, and a value above 255
                ' throws into the catch, which sets the rank to 1.
                lRangNaiss = Val(noeudCourant.SelectSingleNode("beneficiaire/rangNaiss").InnerText)
            Catch ex As Exception
                lRangNaiss = 1
            End Try
        Next

        ' Joins surname and first name with a space and cuts the result to 60 characters. For
        ' example, a 45-character surname, the space and a 20-character first name make 66
        ' characters, and only the first 60 are kept for the database insert.
        lNomPrenom = nz(lnom, "") & " " & nz(lprenom, "")
        If Len(lNomPrenom) > 60 Then
            lNomPrenom = lNomPrenom.Substring(0, 60)
        End If

        ' Seven header values go under factureFR. topFactAMO, the beneficiary identity and
        ' cleLibelleTaux are used only for the database, not in this file.
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("modeSecur"))
        noeud1.InnerText = lmodeSecur
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("topTpAMO"))
        noeud1.InnerText = lTopTpAMO
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("topFactAMC"))
        noeud1.InnerText = lTopFactAMC
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("topTpAMC"))
        noeud1.InnerText = lTopTpAMC
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("dateRefAMC"))
        noeud1.InnerText = lDateRefAMC
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("dateFacture"))
        noeud1.InnerText = lDateFacture
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("numFacture"))
        noeud1.InnerText = lNumFacture

        noeud = racine.AppendChild(XMLFact.CreateElement("attestationAMC"))
        ' The convention id is written even when it fell back to 0.
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("idConvention"))
        noeud1.InnerText = lidConvention

        ' lNatureAssurance is passed to Insert_infos_Facture. mutnum takes precedence, and numAMC
        ' is used only when mutnum is blank. When both are blank, no mutuelle element is written
        ' and the nature stays blank.
        lNatureAssurance = ""
        If lmutnum > "" Then
            lNatureAssurance = lmutnum
            noeud1 = noeud.AppendChild(XMLFact.CreateElement("mutuelle"))
            noeud1.InnerText = lmutnum
        ElseIf lnumAMC > "" Then
            lNatureAssurance = lnumAMC
            noeud1 = noeud.AppendChild(XMLFact.CreateElement("mutuelle"))
            noeud1.InnerText = lnumAMC
        End If

        ' The totals are reset before parsing, so a response without a totalFacture block writes
        ' zeros in the output totals and in the database.
        lNbPresta = 0
        ltotalFacture = 0
        ltotalRemboursableAmo = 0
        ltotalParticipationAssure = 0
        ltotalTheoriqueRemboursableAmc = 0
        ltotalRemboursableAmc = 0
        ' Amounts in this block arrive in cents and are divided by 100. For example, a
        ' totalFacture of 2530 becomes 25.3. Only nbPresta is kept as a plain count.
        liste = XMLdoc.DocumentElement.SelectNodes("/HTTPResponse/factureFR/totalFacture")

        For Each noeudCourant1 As Xml.XmlNode In liste
            Try
                lNbPresta = noeudCourant1.SelectSingleNode("nbPresta").InnerText
            Catch ex As Exception
                lNbPresta = 0
            End Try
            Try
                ltotalFacture = Val(noeudCourant1.SelectSingleNode("totalFacture").InnerText) / 100
            Catch ex As Exception
                ltotalFacture = 0
            End Try
            Try
                ltotalRemboursableAmo = Val(noeudCourant1.SelectSingleNode("totalRemboursableAmo").InnerText) / 100
            Catch ex As Exception
                ltotalRemboursableAmo = 0
            End Try
            Try
                ltotalParticipationAssure = Val(noeudCourant1.SelectSingleNode("totalParticipationAssure").InnerText) / 100
            Catch ex As Exception
                ltotalParticipationAssure = 0
            End Try
            Try
                ltotalTheoriqueRemboursableAmc = Val(noeudCourant1.SelectSingleNode("totalTheoriqueRemboursableAmc").InnerText) / 100
            Catch ex As Exception
                ltotalTheoriqueRemboursableAmc = 0
            End Try
            Try
                ltotalRemboursableAmc = Val(noeudCourant1.SelectSingleNode("totalRemboursableAmc").InnerText) / 100
            Catch ex As Exception
                ltotalRemboursableAmc = 0
            End Try

        Next

        ' In Facturer mode the header row is inserted first, and the generated id is fetched only
        ' if that insert reports success. When the insert fails, lidfacture keeps its previous
        ' value and no detail rows follow.
        Select Case Accueil.LFunction.Text
            Case "Facturer"
                Dim lResultatFacture As Boolean = False
                lResultatFacture = Sv_Database.Insert_infos_Facture(lmodeSecur, lNumFacture, lTopFactAMO, lTopTpAMO, lTopFactAMC, lTopTpAMC, lNatureAssurance, ltotalRemboursableAmo, ltotalRemboursableAmc, ltotalFacture, ltotalParticipationAssure, lNumSecu, lNomPrenom, lDateNaissBenef, lRangNaiss)
                If lResultatFacture Then
                    lResultatFacture = Sv_Database.get_infos_factureID(lidfacture)
                End If
            Case Else
                ' Simulations never create an invoice row, and this zero keeps the loop from
                ' writing detail rows.
                lidfacture = 0
        End Select


        ' variables de la facture
        loriginePresta = ""
        ' Per-line variables are reset once before the loop, not for each line. Every field is
        ' reassigned inside the loop anyway, either from its node or from its catch fallback.
        ldateExec = ""
        ltopDomicile = 0
        lcodePresta = ""
        lCoeff = 0
        lQuantite = 0
        lPrixUnit = 0.0
        lTauxRemboursementAMO = 0.0
        lmontantRemboursementAMO = 0.0
        lmontantRemboursementAMC = 0.0
        ltypePresta = ""
        ltypeNomenclature = ""
        lgroupeFonctionnelGeneral = ""
        lCodeJustifETM = ""
        lcodeLPP = ""
        ltypePrestaLPP = ""
        ldateDebutLPP = ""
        ltarifLPP = 0.0
        lnbUnitesLPP = 0
        lprixUnitairePublicLPP = 0.0
        lmtTotalLPP = 0.0
        lmtTotalTTC = 0.0
        lplafondCMU = 0.0
        ltarifDev = 0.0
        lidFormuleAMC = ""
        lidParamFormuleAMC = 0
        lValeur = 0.0
        lqualifDepense = ""
        lgroupeFonctionnelDetaille = ""
        lAcceptPresta = False
        lidDossier = 0

        '#######################################################################################################################
        ' récupération des lignes de factures
        '#######################################################################################################################
        liste = XMLdoc.DocumentElement.SelectNodes("/HTTPResponse/factureFR/prestationFR")
        ' noeud now points at the actes container, so each prestation below adds one noacte child
        ' to it. The header and totals sections use their own elements.
        noeud = racine.AppendChild(XMLFact.CreateElement("actes"))
        For Each noeudCourant2 As Xml.XmlNode In liste
            Try
                ' idPrestation is converted to Byte without Val. Non-numeric text, or a value
                ' above 255, throws and is recorded as 0.
                lidPresta = noeudCourant2.SelectSingleNode("idPrestation").InnerText
            Catch ex As Exception
                lidPresta = 0
            End Try
            Try
                loriginePresta = noeudCourant2.SelectSingleNode("originePresta").InnerText
            Catch ex As Exception
                loriginePresta = ""
            End Try
            Try
                ldateExec = noeudCourant2.SelectSingleNode("dateExec").InnerText
            Catch ex As Exception
                ldateExec = ""
            End Try
            Try
                ltopDomicile = noeudCourant2.SelectSingleNode("topDomicile").InnerText
            Catch ex As Exception
                ltopDomicile = 0
            End Try
            Try
                lcodePresta = noeudCourant2.SelectSingleNode("codePresta").InnerText
            Catch ex As Exception
                lcodePresta = ""
            End Try
            Try
                ' Honoraires, unit price, AMO and AMC amounts, CMU ceiling and the LPP amounts are
                ' all received in cents. Each is divided by 100 here, so the database and the
                ' output file get values like 12.5 for 1250.
                lmntHonoraires = Val(noeudCourant2.SelectSingleNode("montantHonoraires").InnerText) / 100
            Catch ex As Exception
                lmntHonoraires = 0
            End Try
            Try
                lqualifDepense = noeudCourant2.SelectSingleNode("qualifDepense").InnerText
            Catch ex As Exception
                lqualifDepense = ""
            End Try
            Try
                lCoeff = noeudCourant2.SelectSingleNode("coeff").InnerText
            Catch ex As Exception
                lCoeff = 0
            End Try
            Try
                lQuantite = noeudCourant2.SelectSingleNode("quantite").InnerText
            Catch ex As Exception
                lQuantite = 0
            End Try
            Try
                lPrixUnit = Val(noeudCourant2.SelectSingleNode("prixUnit").InnerText) / 100
            Catch ex As Exception
                lPrixUnit = 0
            End Try
            Try
                ' The AMO reimbursement rate is kept as sent, without the division by 100 applied
                ' to the monetary fields.
                lTauxRemboursementAMO = noeudCourant2.SelectSingleNode("tauxRemboursementAMO").InnerText
            Catch ex As Exception
                lTauxRemboursementAMO = 0
            End Try
            Try
                lmontantRemboursementAMO = Val(noeudCourant2.SelectSingleNode("montantRemboursementAMO").InnerText) / 100
            Catch ex As Exception
                lmontantRemboursementAMO = 0
            End Try
            Try
                lmontantRemboursementAMC = Val(noeudCourant2.SelectSingleNode("montantRemboursementAMC").InnerText) / 100
            Catch ex As Exception
                lmontantRemboursementAMC = 0
            End Try
            Try
                ltypePresta = noeudCourant2.SelectSingleNode("typePresta").InnerText
            Catch ex As Exception
                ltypePresta = ""
            End Try
            Try
                ltypeNomenclature = noeudCourant2.SelectSingleNode("typeNomenclature").InnerText
            Catch ex As Exception
                ltypeNomenclature = ""
            End Try
            Try
                lgroupeFonctionnelGeneral = noeudCourant2.SelectSingleNode("groupeFonctionnelGeneral").InnerText
            Catch ex As Exception
                lgroupeFonctionnelGeneral = ""
            End Try
            Try
                lgroupeFonctionnelDetaille = noeudCourant2.SelectSingleNode("groupeFonctionnelDetaille").InnerText
            Catch ex As Exception
                lgroupeFonctionnelDetaille = ""
            End Try
            Try
                lCodeJustifETM = noeudCourant2.SelectSingleNode("codeJustifETM").InnerText
            Catch ex As Exception
                lCodeJustifETM = ""
            End Try
            Try
                lplafondCMU = Val(noeudCourant2.SelectSingleNode("plafondCMU").InnerText) / 100
            Catch ex As Exception
                lplafondCMU = 0
            End Try
            Try
                lcodeLPP = noeudCourant2.SelectSingleNode("LPP/codeLPP").InnerText
            Catch ex As Exception
                lcodeLPP = ""
            End Try
            Try
                ltypePrestaLPP = noeudCourant2.SelectSingleNode("LPP/typePrestaLPP").InnerText
            Catch ex As Exception
                ltypePrestaLPP = ""
            End Try
            Try
                ldateDebutLPP = noeudCourant2.SelectSingleNode("LPP/dateDebut").InnerText
            Catch ex As Exception
                ldateDebutLPP = ""
            End Try
            Try
                ltarifLPP = Val(noeudCourant2.SelectSingleNode("LPP/tarifLPP").InnerText) / 100
            Catch ex As Exception
                ltarifLPP = 0.0
            End Try
            Try
                lnbUnitesLPP = noeudCourant2.SelectSingleNode("LPP/nbUnites").InnerText
            Catch ex As Exception
                lnbUnitesLPP = 1
            End Try
            Try
                lprixUnitairePublicLPP = Val(noeudCourant2.SelectSingleNode("LPP/prixUnitairePublicLPP").InnerText) / 100
            Catch ex As Exception
                lprixUnitairePublicLPP = 0
            End Try
            Try
                lmtTotalLPP = Val(noeudCourant2.SelectSingleNode("LPP/mtTotalLPP").InnerText) / 100
            Catch ex As Exception
                lmtTotalLPP = 0.0
            End Try
            Try
                lmtTotalTTC = Val(noeudCourant2.SelectSingleNode("LPP/mtTotalTTC").InnerText) / 100
            Catch ex As Exception
                lmtTotalTTC = 0
            End Try
            Try
                lidFormuleAMC = noeudCourant2.SelectSingleNode("formulePrestaAMC/idFormuleAMC").InnerText
            Catch ex As Exception
                lidFormuleAMC = ""
            End Try
            Try
                lidParamFormuleAMC = noeudCourant2.SelectSingleNode("formulePrestaAMC/paramFormuleAMC/idParam").InnerText
            Catch ex As Exception
                lidParamFormuleAMC = 0
            End Try
            Try
                ' The AMC formula parameter value is scaled by 100 like the amounts, so 7000 is
                ' stored as 70.
                lValeur = Val(noeudCourant2.SelectSingleNode("formulePrestaAMC/paramFormuleAMC/valeur").InnerText) / 100
            Catch ex As Exception
                lValeur = 0
            End Try

            ' The STS calls run only for lines that carry an AMC formula id. They receive the
            ' formula id, its parameter id and its scaled value alongside lidDossier and the
            ' prestation id.
            If lidFormuleAMC > "" Then
                lAcceptPresta = Sv_Database.Search_Infos_Actes_STS(lidDossier, lidPresta)
                lAcceptPresta = Sv_Database.Insert_InfosActes_STS(lidDossier, lidPresta, lidFormuleAMC, lidParamFormuleAMC, lValeur)
            End If

            ' When the dossier already has acts, each act is updated with the coding returned for
            ' it. Otherwise the acts are left alone, and only the first line's justification code
            ' and AMO rate are captured as invoice-level values.
            If laCtesDossier Then
                lAcceptPresta = Sv_Database.Update_Acte_Force_Facturation(lidPresta, lcodeLPP, lcodePresta, ltypePresta, lTauxRemboursementAMO, lmontantRemboursementAMO, ltarifLPP, lCoeff, lqualifDepense, lCodeJustifETM, ltypeNomenclature, lgroupeFonctionnelGeneral, lgroupeFonctionnelDetaille, ltypePrestaLPP)
            Else
                ' on ne mets à jour la nature d'assurance que pour le premier acte
                If Not lTopTiersProvenanceAOC Then
                    ' This flag makes the capture happen once. Later lines skip this block, and
                    ' only the zero-rate rule after the noacte output can still change the
                    ' captured values.
                    lTopTiersProvenanceAOC = True
                    lCodeJustifETMFacture = lCodeJustifETM
                    ltarifDev = Val(lTauxRemboursementAMO)
                End If
            End If

            ' Detail rows need a positive invoice id, which exists only after a successful
            ' Facturer header insert.
            If lidfacture > 0 Then
                lAcceptPresta = Sv_Database.Insert_infos_Facture_Detail(lidfacture, lcodePresta, lcodeLPP, ltypePrestaLPP, lmntHonoraires, lPrixUnit, lTauxRemboursementAMO, lmontantRemboursementAMO, lmontantRemboursementAMC, lqualifDepense, lCodeJustifETM, lQuantite)
            End If

            ' Each prestation becomes one noacte element. The amounts are written after the
            ' division by 100, so the file shows units, not cents.
            noeudActe = noeud.AppendChild(XMLFact.CreateElement("noacte"))
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("idPrestation"))
            noeud1.InnerText = lidPresta
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("originePresta"))
            noeud1.InnerText = loriginePresta
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("dateExec"))
            noeud1.InnerText = ldateExec
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("codePresta"))
            noeud1.InnerText = lcodePresta
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("montantHonoraires"))
            noeud1.InnerText = lmntHonoraires
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("qualifDepense"))
            noeud1.InnerText = lqualifDepense
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("coeff"))
            noeud1.InnerText = lCoeff
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("quantite"))
            noeud1.InnerText = lQuantite
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("prixUnit"))
            noeud1.InnerText = lPrixUnit
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("tauxRemboursementAMO"))
            noeud1.InnerText = lTauxRemboursementAMO
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("montantRemboursementAMO"))
            noeud1.InnerText = lmontantRemboursementAMO
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("montantRemboursementAMC"))
            noeud1.InnerText = lmontantRemboursementAMC
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("typePresta"))
            noeud1.InnerText = ltypePresta
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("typeNomenclature"))
            noeud1.InnerText = ltypeNomenclature
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("typeNomenclature"))
            noeud1.InnerText = ltypeNomenclature
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("codeJustifETM"))
            noeud1.InnerText = lCodeJustifETM
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("plafondCMU"))
            noeud1.InnerText = lplafondCMU
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("codeLPP"))
            noeud1.InnerText = lcodeLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("typePrestaLPP"))
            noeud1.InnerText = ltypePrestaLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("dateDebut"))
            noeud1.InnerText = ldateDebutLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("tarifLPP"))
            noeud1.InnerText = ltarifLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("nbUnites"))
            noeud1.InnerText = lnbUnitesLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("prixUnitairePublicLPP"))
            noeud1.InnerText = lprixUnitairePublicLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("mtTotalLPP"))
            noeud1.InnerText = lmtTotalLPP
            noeud1 = noeudActe.AppendChild(XMLFact.CreateElement("mtTotalTTC"))
            noeud1.InnerText = lmtTotalTTC
            ' While no non-zero rate has been captured, every line replaces the invoice
            ' justification code with its own, and the first line with a positive AMO rate freezes
            ' both values. For example, with rates 0 then 60 then 80 and no acts in the dossier,
            ' the final code is the second line's and the rate is 60.
            If Val(ltarifDev) = 0 Then
                lCodeJustifETMFacture = lCodeJustifETM
                If Val(lTauxRemboursementAMO) > 0 Then
                    ltarifDev = Val(lTauxRemboursementAMO)
                End If
            End If

        Next

        '*******************************************************************************************************************************************
        ' générer le fichier XML
        '*******************************************************************************************************************************************

        noeud = racine.AppendChild(XMLFact.CreateElement("totalFacture"))
        ' The totals block repeats the values parsed before the loop. Its codeJustifETM is the
        ' value from the last processed line, while tauxRemboursementBase is the rate captured
        ' during the loop.
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("nbPresta"))
        noeud1.InnerText = lNbPresta
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("totalFacture"))
        noeud1.InnerText = ltotalFacture
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("totalRemboursableAmo"))
        noeud1.InnerText = ltotalRemboursableAmo
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("totalParticipationAssure"))
        noeud1.InnerText = ltotalParticipationAssure
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("totalTheoriqueRemboursableAmc"))
        noeud1.InnerText = ltotalTheoriqueRemboursableAmc
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("totalRemboursableAmc"))
        noeud1.InnerText = ltotalRemboursableAmc
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("codeJustifETM"))
        noeud1.InnerText = lCodeJustifETM
        noeud1 = noeud.AppendChild(XMLFact.CreateElement("tauxRemboursementBase"))
        noeud1.InnerText = ltarifDev

        '################################################################################################################################
        ' traitement spécifique dégradé
        Select Case Accueil.LFunction.Text
            ' A real invoice always updates the insurance nature with the captured justification
            ' code and cleLibelleTaux. A simulation does so only when modeSecur is exactly
            ' "DEGRADE".
            Case "Facturer"
                Db_Database.Update_NatureAssurance_Retour_Facture(lmodeSecur, lCodeJustifETMFacture, lcleLibelleTaux)
            Case Else
                If lmodeSecur = "DEGRADE" Then
                    Db_Database.Update_NatureAssurance_Retour_Facture(lmodeSecur, lCodeJustifETMFacture, lcleLibelleTaux)
                Else
                End If
        End Select


        ' The summary file is rewritten on each run in the application folder, as indented UTF-8.
        Dim writer As New Xml.XmlTextWriter(Application.StartupPath & "\ws_retourFactSimu.xml", System.Text.Encoding.UTF8)
        writer.Formatting = Xml.Formatting.Indented
        XMLFact.Save(writer)
        writer.Close()
        ' The function reaches this point only when no exception escaped. It returns True
        ' regardless of the Boolean results of the database calls.
        Return True
    End Function
End Module

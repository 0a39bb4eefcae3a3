''' <summary>Invoicing-side jobs (receipt, unlocking, batches), run through PrilaVo.exe with the AREAFSE stand-in.</summary>
Public Class FacturationTests

    Private Shared ReadOnly Situation As XElement() = {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")}

    Private Shared Function ShopWithService() As Shop
        Dim shop As New Shop()
        Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
        Call <extractFactures><facture><numFacture>000000042</numFacture><dateFacture>20240305</dateFacture></facture></extractFactures>.Save(Path.Combine(shop.Cards, "factures.xml"))
        shop.StartAreaFse()
        Return shop
    End Function

    ' The receipt shows the practitioner, the invoice amounts (AMO and AMC each in its own place) and the beneficiary.
    <Fact>
    Public Sub ImprimeQuittanceShowsTheReceipt()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosCPS (Info_CPS_ID, Info_CPS_NUM_IDN, Info_CPS_CLE_IDN, Info_CPS_NOM_PRAT, Info_CPS_PNOM_PRAT) VALUES (1, '10001234567', '8', 'MARTIN', 'PAUL');")
            shop.Exec(shop.Temporaire, "INSERT INTO T_Lunettes ([N°], CPAMTP, MutuelleTP, PXTOTALTTC, [NUMERO FACTURE], [Facture Editée le]) VALUES (5, 60, 90, 350, 'F000000123', '2024-03-05 00:00:00');" &
                           "INSERT INTO T_Etat_Civil (Nom, [Prénom], [Sécurité sociale], Affiliation) VALUES ('DURAND', 'JEAN', '1800175123456', '017510001');" &
                           "INSERT INTO Caisse_Securité_Sociale (Cle_Unique, [Libellé]) VALUES ('017510001', 'CPAM PARIS');")
            shop.Run("imprimeQuittance", Situation.Concat({New XElement("option1", "5"), New XElement("option2", "O")}).ToArray(), Sub(p) Shop.Window("^Quittance$", 635, 476, "click 317 465"))
            Dim shown = File.ReadAllLines(Path.Combine(shop.Dir, "report.txt"))
            Assert.Contains("nuEmetteur=100012345678", shown)
            Assert.Contains("tpAmo=60", shown)
            Assert.Contains("tpAmc=90", shown)
            Assert.Contains("mtFacture=350", shown)
            Assert.Contains("noFacture=000000123", shown)
            Assert.Contains("identificationAmo=CPAM PARIS (017510001)", shown)
        End Using
    End Sub

    <Fact>
    Public Sub DeverouillerFactureGives350WithoutSituation()
        Using shop As New Shop()
            Dim response = shop.Run("deverouillerFacture", {New XElement("option1", "42"), New XElement("noFacturation", "123456789"), New XElement("noSituation", "0")},
                                    Sub(p) Shop.Window("^Situation$", 200, 80, "key Return"))
            Assert.Equal("350", Shop.Field(response, "codeErreur"))
        End Using
    End Sub

    ' An invoice the service still holds unbatched is found (the code leaves the result as the session gave it); another gives 360.
    <Fact>
    Public Sub DeverouillerFactureFindsTheInvoiceOrGives360()
        Using shop = ShopWithService()
            Assert.Equal("0", Shop.Field(shop.Run("deverouillerFacture", Situation.Concat({New XElement("option1", "42")}).ToArray()), "codeErreur"))
            Dim response = shop.Run("deverouillerFacture", Situation.Concat({New XElement("option1", "43")}).ToArray())
            Assert.Equal("360", Shop.Field(response, "codeErreur"))
            Assert.Equal("Facture non trouvée", Shop.Field(response, "libelleErreur"))
        End Using
    End Sub

    <Fact>
    Public Sub CreerDreAnnulationGivesTheServiceCodes()
        Using shop = ShopWithService()
            Dim response = shop.Run("creerDREAnnulation", Situation.Concat({New XElement("option1", "42"), New XElement("option2", "20240305"), New XElement("modeSecur", "Sesam-Vitale")}).ToArray(),
                                    Sub(p) Shop.Window("^Annulation DRE$", 300, 80, "key Return"))
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("creerDREAnnulation?") AndAlso c.Contains("&dateFacture=20240305&modeSecur=SESAM_VITALE&"))
            Assert.Equal("-30", Shop.Field(shop.Run("creerDREAnnulation", Situation.Concat({New XElement("option1", "99"), New XElement("option2", "20240305")}).ToArray()), "codeErreur"))
        End Using
    End Sub

    ' Of the invoices the service holds unbatched, one of the shop's is listed in Controle_Cat, as an FSE (type 1) for its
    ' AMO part with cents, and the unknown one is deleted on the service.
    <Fact>
    Public Sub ListerFacturesListsTheShopInvoicesAndDeletesTheOthers()
        Using shop As New Shop()
            Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
            Call <extractFactures>
                     <facture><numFacture>000000042</numFacture><dateFacture>20240305</dateFacture></facture>
                     <facture><numFacture>000000077</numFacture><dateFacture>20240306</dateFacture></facture>
                 </extractFactures>.Save(Path.Combine(shop.Cards, "factures.xml"))
            shop.StartAreaFse()
            shop.Exec(shop.Donnees, "INSERT INTO [Saisie des Clients] ([N°], Nom, Prénom) VALUES (31, 'DURAND', 'JEAN');" &
                      "INSERT INTO [Fiche Technique Optique] (Lien, [N°], [NUMERO FACTURE], [Facture Editée le]) VALUES (31, 501, 42, '2024-03-05 00:00:00');")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_TYPECERTIF, Info_Facture_TPAMO) VALUES ('42', 'Sesam-Vitale', 14.14);")
            shop.Run("listerFactures", Situation)
            Assert.Equal("DURAND|JEAN|42|20240305|1", String.Join("|", From c In {"Description", "Nom_Fournisseur", "Nb_enregistrements", "Nom_fichier", "Type_Catalogue"} Select shop.Scalar(shop.Temporaire, "SELECT " & c & " FROM Controle_Cat")))
            Assert.Equal(1L, shop.Scalar(shop.Temporaire, "SELECT COUNT(*) FROM Controle_Cat"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("supprimerFacture?") AndAlso c.Contains("numFacture=000000077&dateFacture=20240306"))
            Assert.DoesNotContain(shop.Calls(), Function(c) c.Contains("numFacture=000000042"))
        End Using
    End Sub

    ' A desynchronised invoice of the shop is listed in the Securiser window, whose button secures it on the service
    ' and records it as secured.
    <Fact>
    Public Sub SynchroniserSecuresTheDesynchronisedInvoices()
        Using shop = ShopWithService()
            shop.Exec(shop.Donnees, "INSERT INTO [Saisie des Clients] ([N°], Nom, Prénom) VALUES (31, 'DURAND', 'JEAN');" &
                      "INSERT INTO [Fiche Technique Optique] (Lien, [N°], [NUMERO FACTURE], [Facture Editée le]) VALUES (31, 501, 42, '2024-03-05 00:00:00');")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_TYPECERTIF, Info_Facture_TPAMO) VALUES ('42', 'Désynchro', 60);")
            shop.Run("Synchroniser", Situation, Sub(p) Shop.Window("^Factures .*curiser$", 584, 317, "click 431 293"))
            Assert.Equal("DURAND|42|20240305", String.Join("|", From c In {"Description", "Nb_enregistrements", "Nom_fichier"} Select shop.Scalar(shop.Temporaire, "SELECT " & c & " FROM Controle_Cat")))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("securiserFacture?") AndAlso c.Contains("&numFacture=000000042&dateFacture=20240305&numSituation=1"))
            Assert.Equal("Sesam-Vitale", shop.Scalar(shop.Sv, "SELECT Info_Facture_TYPECERTIF FROM T_InfosFacture"))
        End Using
    End Sub

    ' After a listing, the shop invoice sent in degraded mode has its prescription but not its care sheet: the missing one is reported.
    <Fact>
    Public Sub ControlePjReportsTheMissingDocuments()
        Using shop = ShopWithService()
            shop.Exec(shop.Donnees, "INSERT INTO [Saisie des Clients] ([N°], Nom, Prénom) VALUES (31, 'DURAND', 'JEAN');" &
                      "INSERT INTO [Fiche Technique Optique] (Lien, [N°], [NUMERO FACTURE], [Facture Editée le]) VALUES (31, 501, 42, '2024-03-05 00:00:00');")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_TYPECERTIF, Info_Facture_TPAMO) VALUES ('42', 'Dégrade', 60);" &
                      "INSERT INTO T_InfosTalnevex (InfosTalneVex_NUMFAC, idDossier, typeDossier, InfosTalnevex_Nature) VALUES ('42', '501', 'O', 'ORDN');")
            shop.Run("listerFactures", Situation)
            shop.Run("controlePJ", Situation)
            Assert.Equal("1|42|FSNC|DURAND JEAN", String.Join("|", From c In {"id_PJ", "numeroFacture", "Nature_PJ", "Reference_Client"} Select shop.Scalar(shop.Temporaire, "SELECT " & c & " FROM TALNEVEX_Erreurs")))
            Assert.Equal(1L, shop.Scalar(shop.Temporaire, "SELECT COUNT(*) FROM TALNEVEX_Erreurs"))
        End Using
    End Sub

    ' The insurers' payment return (dates as DDMMYY) rejecting invoice 42: the payment, its rejection and the
    ' extraction time are stored.
    <Fact>
    Public Sub ExtraireRspsStoresARejectedInvoice()
        Using shop = ShopWithService()
            Call <extractRSPs><dateHeureGeneration>20240320100000</dateHeureGeneration>
                     <fichierRSP><typeEmetFic>AMO</typeEmetFic><numEmetFic>017510001</numEmetFic><typeDestFic>PS</typeDestFic><nomFic>RSP0001</nomFic>
                         <dateFic>190324</dateFic><norme>580</norme><numMandat>1</numMandat><numDestRegl>123456789</numDestRegl><topRSPDRE>0</topRSPDRE>
                         <RSP><dateComptable>190324</dateComptable><refLot>123</refLot><dateLot>060324</dateLot><numFacture>000000042</numFacture>
                             <dateFacture>050324</dateFacture><numSecu>1800175123456</numSecu><dateNaissBenef>150180</dateNaissBenef><rangNaiss>1</rangNaiss>
                             <nomBenef>DURAND</nomBenef><prenomBenef>JEAN</prenomBenef><typeRetour>02</typeRetour><risque>10</risque><numOC></numOC>
                             <lienArchiv></lienArchiv><libVirement1></libVirement1><libVirement2></libVirement2><opReglementAMC></opReglementAMC>
                             <traitementPartAMC></traitementPartAMC><totalPaiement>0</totalPaiement><totalAMO>0</totalAMO><totalAMC>0</totalAMC>
                             <totalMFI>0</totalMFI><totalAutrePaiement>0</totalAutrePaiement><premierRejet>A23</premierRejet><topRejet>1</topRejet><topDiffere>0</topDiffere>
                             <rejet><code>A23</code><libelle>Assuré inconnu</libelle><niveau>F</niveau><partConcernee>AMO</partConcernee><naturePresta>PAD</naturePresta>
                                 <dateExec>050324</dateExec><numExec>10001234567</numExec><numLigne>1</numLigne><rangRejet>1</rangRejet><infoCompl></infoCompl></rejet>
                         </RSP>
                     </fichierRSP>
                 </extractRSPs>.Save(Path.Combine(shop.Cards, "rsps.xml"))
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_dteCreate, Info_Facture_TYPECERTIF, Info_Facture_TPAMO, Info_Facture_TOTALFAC) VALUES ('42', '2024-03-05 00:00:00', 'Sesam-Vitale', 60, 350);")
            shop.Run("extraireRsps", Situation)
            Assert.Equal("A23|Assuré inconnu|AMO", shop.Scalar(shop.Sv, "SELECT code || '|' || libelle || '|' || partConcernee FROM T_rsprejet"))
            Assert.Equal(CLng(shop.Scalar(shop.Sv, "SELECT ID FROM T_rspPaiements WHERE numFacture = '42'")), CLng(shop.Scalar(shop.Sv, "SELECT Id_Rsp FROM T_rsprejet")))
            Assert.Equal("20240320100000", shop.Scalar(shop.Sv, "SELECT dernMajRSP FROM T_InfoParam"))
        End Using
    End Sub

    ' A norme 580 return accepting invoice 42 on both parts (codes A): its status and accounting date are stored, the
    ' amounts already paid and the complementary code stay as they were.
    <Fact>
    Public Sub ExtraireRspsKeepsThePaidAmountsOfAnAcceptedReturn()
        Using shop = ShopWithService()
            Call <extractRSPs><dateHeureGeneration>20240320100000</dateHeureGeneration>
                     <fichierRSP><typeEmetFic>AMO</typeEmetFic><numEmetFic>017510001</numEmetFic><typeDestFic>PS</typeDestFic><numDestFic>123456789</numDestFic><nomFic>RSP0002</nomFic><dateFic>190324</dateFic><norme>580</norme>
                         <RSP><dateComptable>190324</dateComptable><numFacture>000000042</numFacture><dateFacture>050324</dateFacture><typeRetour>02</typeRetour><topPaiement>1</topPaiement>
                             <partAMO><traitement>A</traitement><montantPaiement>1500</montantPaiement></partAMO>
                             <partAMC><traitement>A</traitement><montantPaiement>700</montantPaiement></partAMC></RSP>
                     </fichierRSP>
                 </extractRSPs>.Save(Path.Combine(shop.Cards, "rsps.xml"))
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_dteCreate, Info_Facture_TYPECERTIF, Info_Facture_TPAMO, Info_Facture_TOTALFAC, MontantPayeAMO, MontantPayeAMC, traitementAMC) VALUES ('42', '2024-03-05 00:00:00', 'Sesam-Vitale', 60, 350, 10, 5, 'R');")
            shop.Run("extraireRsps", Situation)
            Assert.Equal("E|10.0|5.0|R", shop.Scalar(shop.Sv, "SELECT Statut || '|' || MontantPayeAMO || '|' || MontantPayeAMC || '|' || traitementAMC FROM T_InfosFacture"))
            Assert.Equal("123456789|1", shop.Scalar(shop.Sv, "SELECT numDestFic || '|' || (topPaiement <> 0) FROM T_rspPaiements"))
        End Using
    End Sub

    ' Record 12 (beneficiary, rights, prescription by DR HOUSE, one forced act of the dossier) after a card read, with
    ' or without its prescriber in Prescripteurs; returns the options of its invoice request.
    Private Shared Function PrepareRecord12(shop As Shop, withPrescriber As Boolean) As XElement()
        Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
        VitaleCard.Cv().Save(Path.Combine(shop.Cards, "cv.xml"))
        shop.StartAreaFse()
        shop.Exec(shop.Temporaire, "INSERT INTO T_Etat_Civil ([N°], Nom, [Prénom], [Sécurité sociale], [Date Naissance], RangNaissance, Affiliation, Mutuelle) VALUES (12, 'DURAND', 'JEAN', '1800175123456', '1980-01-15 00:00:00', '1', '017510001', '0');" &
                       "INSERT INTO T_Lunettes ([N°], Prescripteur, [Date Ordonnance], [Facture Editée le], [NUMERO FACTURE], PXTOTALTTC, CPAMTP, MutuelleTP, TiersPayant) VALUES (12, 'DR HOUSE', '2024-02-01 00:00:00', '2024-03-05 00:00:00', 'F000000042', 150, 7.22, 0, -1);")
        shop.Exec(shop.Donnees, "INSERT INTO T_NumFacture (NumeroFacture) VALUES (41);" &
                  "INSERT INTO Paramètres (nu, RaisonSociale, [PlafondSécu], ModeAvance) VALUES (1, 'OPTIQUE MARTIN', 3864, -1);" &
                  If(withPrescriber, "INSERT INTO Prescripteurs ([N°], Prescripteur, Genre, [Numéro], Numero_RPPS, codeSpecialite) VALUES (1, 'DR HOUSE', 3, '751234567', '10001112223', '15');", "") &
                  "INSERT INTO Sesam_Vitale (Type_Dossier, Lien, modeSecur, natureAssurance, dateDebutDroitAMO, dateFinDroitAMO, pieceJustifAMO, pieceJustifAMC) VALUES ('O', 12, '1', '10', '2024-01-01 00:00:00', '2024-12-31 00:00:00', '4', '0');")
        shop.Exec(shop.Sv, "INSERT INTO T_InfosActes (Id_Dossier, nuLigne, TypeDossier, CodeLPP, CodeActe, TypePrestation, BaseRo, PartRo, TauxExo, Coefficient, Forcage) VALUES (12, 1, 'O', '2203240', 'VRT', 'VRT', 12.04, 7.22, 60, 1, -1);")
        Call <OptimumClassicII><donneesActe><Acte><refLiaison>1</refLiaison><codeActe>VRT</codeActe><codeLPP>2203240</codeLPP><qualificatifDepense></qualificatifDepense>
                                                   <montantNet>150</montantNet><MontantAMC>0</MontantAMC><nombreUnite>1</nombreUnite></Acte></donneesActe>
                 <donneesTP><numeroMutuelle></numeroMutuelle><TPtotalAMC>0</TPtotalAMC></donneesTP></OptimumClassicII>.Save(Path.Combine(shop.Dir, "LORRONIX_facturer.XML"))
        shop.Run("lireCV", Situation.Concat({New XElement("option1", "20240305")}).ToArray())
        shop.Run("MettreAJourIdEtc", Situation.Concat({New XElement("option1", "12")}).ToArray())
        Return Situation.Concat({New XElement("option1", "12"), New XElement("option2", "O"), New XElement("option3", "1"), New XElement("option5", "1"), New XElement("modeSecur", "1")}).ToArray()
    End Function

    ' The record 12 (beneficiary, rights, prescription, one forced act of the dossier) after a card read:
    ' Simuler only answers the priced invoice; Facturer posts it with the next number and stores it against the act.
    <Fact>
    Public Sub FacturerPostsTheInvoiceAndStoresItsTotals()
        Using shop As New Shop()
            Dim opts = PrepareRecord12(shop, True)
            ' The AMC rights were read on ADR (proof code A): the form still opens.
            shop.Exec(shop.Sv, "UPDATE T_AttestationAMC SET pieceJustifAMC = 'A';")

            shop.Run("Simuler", opts, Sub(p) Shop.Window("^Facturer$", 984, 517, "click 51 487"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("facturer?") AndAlso c.Contains("&topSimulation=1"))
            Assert.Equal(0L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_InfosFacture"))

            Dim response = shop.Run("Facturer", opts, Sub(p) Shop.Window("^Facturer$", 984, 517, "click 51 487"))
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("facturer?") AndAlso c.Contains("&topSimulation=0"))
            ' The dossier's securing mode (1) goes out by its name.
            Assert.Contains("<modeSecur>SESAM_VITALE</modeSecur>", Uri.UnescapeDataString(shop.Calls().Last(Function(c) c.StartsWith("facturer?")).Replace("+", " ")))
            ' AMO part: LPP tariff 12.04 at 60 %.
            Assert.Equal("42|150.0|7.22|0.0", shop.Scalar(shop.Sv, "SELECT Info_Facture_NUMFAC || '|' || Info_Facture_TOTALFAC || '|' || Info_Facture_TPAMO || '|' || Info_Facture_TPAMC FROM T_InfosFacture"))
            Assert.Equal("2203240|7.22|150.0", shop.Scalar(shop.Sv, "SELECT Info_Facture_CODLPP || '|' || Info_DetailFacture_MtAMO || '|' || Info_DetailFacture_prixUnitaire FROM T_InfosDetailFacture"))

            ' STS: the same invoice is sent to the AMC assistance instead.
            shop.Run("STS", opts, Sub(p) Shop.Window("^Facturer$", 984, 517, "click 51 487"))
            Assert.StartsWith("assistanceSTS?", shop.Calls().Last())
        End Using
    End Sub

    ' Without the advanced mode the one button batches the shop's invoice 42 the service holds, files and transmits its lot;
    ' with it (ModeAvance) each step has its button. extraireLots then stores the lot, the invoice's slip and batch
    ' number, and the extraction time, again on a second extraction; traiterLotAReconstituer knows only that lot.
    <Fact>
    Public Sub EmettreLotsBatchesAndExtraireLotsStoresTheBatch()
        Using shop = ShopWithService()
            shop.Exec(shop.Donnees, "INSERT INTO Paramètres (nu, ModeAvance) VALUES (1, 0);" &
                      "INSERT INTO [Saisie des Clients] ([N°], Nom, Prénom) VALUES (31, 'DURAND', 'JEAN');" &
                      "INSERT INTO [Fiche Technique Optique] (Lien, [N°], [NUMERO FACTURE], [Facture Editée le]) VALUES (31, 501, 42, '2024-03-05 00:00:00');")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_dteCreate, Info_Facture_TYPECERTIF, Info_Facture_CODREG, Info_Facture_CODCAI, Info_Facture_CODCEN, Info_Facture_TPAMO, Info_Facture_TOTALFAC) VALUES ('42', '2024-03-05 00:00:00', 'Sesam-Vitale', '01', '751', '0001', 60, 350);")
            shop.Exec(shop.Sv, "UPDATE T_InfoParam SET zoneMsg = 'Lot 3 & retours #2';")
            Dim steps = Function() String.Join("|", shop.Calls().Select(Function(c) c.Split("?"c)(0)).Where(Function(o) o.StartsWith("mettre") OrElse o = "teletransmettre"))
            Dim response = shop.Run("emettreLots", Situation, Sub(p) Shop.Window("^Emission des Factures$", 899, 426, "click 794 170"))
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Equal("mettreEnLot|mettreEnFichier|teletransmettre", steps())
            ' The message reaches the service whole.
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("mettreEnFichier?") AndAlso c.EndsWith("&zoneMsg=Lot+3+%26+retours+%232"))
            shop.Exec(shop.Donnees, "UPDATE Paramètres SET ModeAvance = -1;")
            File.Delete(Path.Combine(shop.Cards, "requests.log"))
            response = shop.Run("emettreLots", Situation, Sub(p) Shop.Window("^Emission des Factures$", 899, 426, "click 794 81", "click 794 125", "click 794 170"))
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Equal("mettreEnLot|mettreEnFichier|teletransmettre", steps())

            Dim dateLot As String = Date.Today.ToString("yyyyMMdd")
            shop.Run("extraireLots", Situation)
            Assert.Equal("001|" & dateLot & "|EMIS", shop.Scalar(shop.Sv, "SELECT refLot || '|' || dateLot || '|' || etatLot FROM T_InfosLots"))
            Assert.Equal("1", CStr(shop.Scalar(shop.Sv, "SELECT Info_Facture_Nlot FROM T_InfosFacture")))
            Assert.Equal("42|EMIS", shop.Scalar(shop.Sv, "SELECT Info_Bordereau_numFacture || '|' || etatFacture FROM T_InfosBordereaux"))
            Assert.Equal("0", Shop.Field(shop.Run("extraireLots", Situation), "codeErreur"))
            Dim generated = XElement.Load(Path.Combine(shop.Dir, "Ws_response_extraireLots.xml")).Element("extractLots").Element("dateHeureGeneration").Value
            Assert.Equal(generated, shop.Scalar(shop.Sv, "SELECT dernMajLots FROM T_InfoParam"))
            Assert.Equal(1L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_InfosLots"))

            Assert.Equal("0", Shop.Field(shop.Run("traiterLotAReconstituer", Situation.Concat({New XElement("option1", "001"), New XElement("option2", dateLot), New XElement("option3", "1")}).ToArray()), "codeErreur"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("traiterLotAReconstituer?") AndAlso c.EndsWith("&refLot=001&dateLot=" & dateLot & "&topRefaireLot=1"))
            Assert.Equal("-40", Shop.Field(shop.Run("traiterLotAReconstituer", Situation.Concat({New XElement("option1", "LOT7"), New XElement("option2", dateLot)}).ToArray()), "codeErreur"))
        End Using
    End Sub

    ' Two attachments sent to the service, the first acknowledged at the second's exchange: extraireTalnevex stores
    ' the states it reports, and deletePJ follows them: the archived one stays, the one just sent goes.
    <Fact>
    Public Sub ExtraireTalnevexUpdatesTheStatesAndDeletePjFollowsThem()
        Using shop = ShopWithService()
            ArchivedPdf(shop)
            shop.Exec(shop.Sv, Talnevex(5, "a.pdf", -1) & Talnevex(6, "a.pdf", 0))
            shop.Run("transmettrePJ", Situation.Concat({New XElement("option1", shop.Dir)}).ToArray())
            shop.Run("transmettrePJUnique", Situation.Concat({New XElement("option1", shop.Dir), New XElement("option2", "6")}).ToArray())
            shop.Run("extraireTalnevex", Situation)
            Assert.Equal("ARCHIVE|0|EMIS|3", shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalneVex_LibelError || '|' || C_Erreur, '|') FROM (SELECT * FROM T_InfosTalnevex ORDER BY InfosTalneVex_ID)"))
            ' The same key says "Oui" to the confirmation (it opens on "Oui") and closes the refusal.
            For Each id As String In {"5", "6"}
                Dim idPj = CStr(shop.Scalar(shop.Sv, "SELECT idPJ FROM T_InfosTalnevex WHERE InfosTalneVex_ID = " & id))
                shop.Run("deletePJ", Situation.Concat({New XElement("option5", id), New XElement("option7", "20100101000000"), New XElement("option8", idPj)}).ToArray(),
                         Sub(p) Shop.Window("^Suppression PJ$", 300, 80, "key Return"))
            Next
            Assert.Equal("5", CStr(shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalneVex_ID) FROM T_InfosTalnevex")))
        End Using
    End Sub

    ' Archived attachment PDF a.pdf, in the month folder the send loops rebuild from option1 and the row's path.
    Private Shared Function ArchivedPdf(shop As Shop) As Byte()
        Dim pdf As Byte() = Text.Encoding.ASCII.GetBytes("%PDF-1.4 ordonnance DURAND")
        Dim folder As String = Path.Combine(shop.Dir, "Sv140Talnevex", "202403")
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, "a.pdf"), pdf)
        shop.Exec(shop.Donnees, "INSERT INTO [Fiche Technique Optique] (Lien, [N°], [NUMERO FACTURE], [Facture Editée le]) VALUES (31, 501, 42, '2024-03-05 00:00:00');")
        Return pdf
    End Function

    Private Shared Function Talnevex(id As Integer, nom As String, pointage As Integer) As String
        Return "INSERT INTO T_InfosTalnevex (InfosTalneVex_ID, idDossier, InfosTalneVex_NUMFAC, InfosTalnevex_Nature, InfosTalneVex_Mode, InfosTalnevex_Chemin, InfosTalnevex_nom, InfosTalnevex_DateGeneration, InfosTalneVex_HreGeneration, Pointage) " &
               "VALUES (" & id & ", '501', '42', 'FSNC', 'P', 'C:\Archives\Sv140Talnevex\202403\', '" & nom & "', '2024-03-05 00:00:00', '093000', " & pointage & ");"
    End Function

    ' The ajouterPJ calls (with the PDF in base64 in the posted pj document) and teletransmettre, in order.
    Private Shared Sub AssertPostedThenTransmitted(shop As Shop, pdf As Byte())
        Dim calls = shop.Calls().Where(Function(c) c.StartsWith("ajouterPJ?") OrElse c.StartsWith("teletransmettre?")).ToArray()
        Assert.Equal(2, calls.Length)
        Assert.Contains("numIdentFact=123456789&numFacture=000000042&dateFacture=20240305&pj=", calls(0))
        Assert.Contains("<contenu>" & Convert.ToBase64String(pdf) & "</contenu>", Uri.UnescapeDataString(calls(0).Replace("+", " ")))
        Assert.Contains("teletransmettre?", calls(1))
        Assert.Contains("&numIdentFact=123456789&topEnvoyer=1", calls(1))
    End Sub

    ' Flagged unsent attachments: one posted and marked sent, one whose archived file is missing deleted; a row
    ' not flagged stays as it is. Then the mailbox is teletransmitted.
    <Fact>
    Public Sub TransmettrePjPostsTheFlaggedAttachmentsThenTransmits()
        Using shop = ShopWithService()
            Dim pdf = ArchivedPdf(shop)
            shop.Exec(shop.Sv, Talnevex(5, "a.pdf", -1) & Talnevex(6, "b.pdf", -1) & Talnevex(7, "a.pdf", 0))
            Dim response = shop.Run("transmettrePJ", Situation.Concat({New XElement("option1", shop.Dir)}).ToArray())
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            AssertPostedThenTransmitted(shop, pdf)
            Assert.Equal("5|0|0|OK|" & Date.Today.ToString("yyyy-MM-dd") & " 00:00:00;7|0|||", shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalneVex_ID || '|' || Pointage || '|' || ifnull(C_Erreur, '') || '|' || ifnull(InfosTalneVex_LibelError, '') || '|' || ifnull(InfosTalneVex_DateEnvoi, ''), ';') FROM (SELECT * FROM T_InfosTalnevex ORDER BY InfosTalneVex_ID)"))
            Assert.False(String.IsNullOrEmpty(CStr(shop.Scalar(shop.Sv, "SELECT idPJ FROM T_InfosTalnevex WHERE InfosTalneVex_ID = 5"))))
        End Using
    End Sub

    ' A flagged row without invoice number does not stop the batch, and an attachment whose invoice is in neither
    ' table (43) is not posted, alone or after a found one: it stays pending.
    <Fact>
    Public Sub TransmettrePjSkipsTheAttachmentsWithoutInvoice()
        Using shop = ShopWithService()
            ArchivedPdf(shop)
            shop.Exec(shop.Sv, Talnevex(5, "a.pdf", -1) & Talnevex(6, "a.pdf", -1) & Talnevex(7, "a.pdf", -1) &
                      "UPDATE T_InfosTalnevex SET InfosTalneVex_NUMFAC = '43' WHERE InfosTalneVex_ID = 6;UPDATE T_InfosTalnevex SET InfosTalneVex_NUMFAC = NULL WHERE InfosTalneVex_ID = 7;")
            shop.Run("transmettrePJ", Situation.Concat({New XElement("option1", shop.Dir)}).ToArray())
            shop.Run("transmettrePJUnique", Situation.Concat({New XElement("option1", shop.Dir), New XElement("option2", "6")}).ToArray())
            Assert.Equal({"000000042"}, shop.Calls().Where(Function(c) c.StartsWith("ajouterPJ?")).Select(Function(c) Text.RegularExpressions.Regex.Match(c, "numFacture=(\d*)").Groups(1).Value).ToArray())
            Assert.Equal("5|0;6|-1;7|-1", shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalneVex_ID || '|' || Pointage, ';') FROM (SELECT * FROM T_InfosTalnevex ORDER BY InfosTalneVex_ID)"))
        End Using
    End Sub

    ' The single attachment of option2 is posted even though it is not flagged and was sent before; the others wait.
    <Fact>
    Public Sub TransmettrePjUniquePostsTheChosenAttachmentThenTransmits()
        Using shop = ShopWithService()
            Dim pdf = ArchivedPdf(shop)
            shop.Exec(shop.Sv, Talnevex(5, "a.pdf", 0) & Talnevex(6, "a.pdf", -1) & "UPDATE T_InfosTalnevex SET InfosTalneVex_DateEnvoi = '2024-03-06 00:00:00' WHERE InfosTalneVex_ID = 5;")
            Dim response = shop.Run("transmettrePJUnique", Situation.Concat({New XElement("option1", shop.Dir), New XElement("option2", "5")}).ToArray())
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            AssertPostedThenTransmitted(shop, pdf)
            Assert.Equal("5|0|0|" & Date.Today.ToString("yyyy-MM-dd") & " 00:00:00;6|-1||", shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalneVex_ID || '|' || Pointage || '|' || ifnull(C_Erreur, '') || '|' || ifnull(InfosTalneVex_DateEnvoi, ''), ';') FROM (SELECT * FROM T_InfosTalnevex ORDER BY InfosTalneVex_ID)"))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownAppelantStillWritesTheResponse()
        Using shop As New Shop()
            Dim response = shop.Run("inconnu", Situation)
            Assert.Equal("inconnu", Shop.Field(response, "title"))
            Assert.Equal("123456789", Shop.Field(response, "noFacturation"))
        End Using
    End Sub


    ' The same payment returns extracted twice, a norme 580 one paying 20.00 on invoice 42 and a norme 576 one whose
    ' act pays 10.00 on invoice 43: each slip is paid once. A norme 576 return on invoice 44 that neither pays nor
    ' rejects comes first and changes nothing.
    <Fact>
    Public Sub ExtraireRspsTwicePaysEachSlipOnce()
        Using shop As New Shop()
            Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
            Call <extractFactures><facture><numFacture>000000042</numFacture><dateFacture>20240305</dateFacture></facture>
                     <facture><numFacture>000000043</numFacture><dateFacture>20240305</dateFacture></facture>
                     <facture><numFacture>000000044</numFacture><dateFacture>20240305</dateFacture></facture></extractFactures>.Save(Path.Combine(shop.Cards, "factures.xml"))
            shop.StartAreaFse()
            Call <extractRSPs><dateHeureGeneration>20240320100000</dateHeureGeneration>
                     <fichierRSP><typeEmetFic>AMO</typeEmetFic><numEmetFic>017510001</numEmetFic><nomFic>RSP0001</nomFic><dateFic>190324</dateFic><norme>580</norme>
                         <RSP><dateComptable>190324</dateComptable><dateLot>060324</dateLot><numFacture>000000042</numFacture><dateFacture>050324</dateFacture><typeRetour>01</typeRetour>
                             <totalAutrePaiement>0</totalAutrePaiement><partAMO><traitement>P</traitement><montantPaiement>2000</montantPaiement></partAMO></RSP>
                     </fichierRSP>
                     <fichierRSP><typeEmetFic>AMO</typeEmetFic><numEmetFic>017510001</numEmetFic><nomFic>RSP0002</nomFic><dateFic>190324</dateFic><norme>576</norme>
                         <RSP><dateComptable>190324</dateComptable><dateLot>060324</dateLot><numFacture>000000044</numFacture><dateFacture>050324</dateFacture><typeRetour>02</typeRetour>
                             <totalAutrePaiement>0</totalAutrePaiement><acte><dateExec>050324</dateExec><codePresta>PAD</codePresta><montantRemboursementAMO>500</montantRemboursementAMO></acte></RSP>
                         <RSP><dateComptable>190324</dateComptable><dateLot>060324</dateLot><numFacture>000000043</numFacture><dateFacture>050324</dateFacture><typeRetour>RP</typeRetour>
                             <totalAutrePaiement>0</totalAutrePaiement><acte><dateExec>050324</dateExec><codePresta>PAD</codePresta><montantRemboursementAMO>1000</montantRemboursementAMO></acte></RSP>
                     </fichierRSP>
                 </extractRSPs>.Save(Path.Combine(shop.Cards, "rsps.xml"))
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_dteCreate, Info_Facture_TYPECERTIF, Info_Facture_TPAMO, Info_Facture_TOTALFAC) VALUES ('42', '2024-03-05 00:00:00', 'Sesam-Vitale', 60, 350), ('43', '2024-03-05 00:00:00', 'Sesam-Vitale', 60, 350), ('44', '2024-03-05 00:00:00', 'Sesam-Vitale', 60, 350);")
            shop.Exec(shop.Donnees, "INSERT INTO [Bordereau Mutuelle] (NumFacture, TotalCPAM, TotalTmoCPAM, TotalMutuelle, Paiement_RO, Paiement_RC) VALUES ('42', 60, 0, 0, 0, 0), ('43', 60, 0, 0, 0, 0), ('44', 60, 0, 0, 0, 0);")
            shop.Run("extraireRsps", Situation)
            shop.Run("extraireRsps", Situation)
            Assert.Equal("42:20.0|43:10.0|44:0.0", shop.Scalar(shop.Donnees, "SELECT group_concat(NumFacture || ':' || Paiement_RO, '|') FROM (SELECT * FROM [Bordereau Mutuelle] ORDER BY NumFacture)"))
        End Using
    End Sub

    ' Mailbox only, ticked without the advanced mode: the transmit button only teletransmits.
    <Fact>
    Public Sub EmettreLotsWithTheMailboxBoxOnlyTransmits()
        Using shop = ShopWithService()
            shop.Exec(shop.Donnees, "INSERT INTO Paramètres (nu, ModeAvance) VALUES (1, 0);")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosFacture (Info_Facture_NUMFAC, Info_Facture_dteCreate, Info_Facture_TYPECERTIF, Info_Facture_CODREG, Info_Facture_CODCAI, Info_Facture_CODCEN, Info_Facture_TPAMO, Info_Facture_TOTALFAC) VALUES ('42', '2024-03-05 00:00:00', 'Sesam-Vitale', '01', '751', '0001', 60, 350);")
            Dim response = shop.Run("emettreLots", Situation, Sub(p) Shop.Window("^Emission des Factures$", 899, 426, "click 714 403", "click 794 170"))
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Equal("teletransmettre", String.Join("|", shop.Calls().Select(Function(c) c.Split("?"c)(0)).Where(Function(o) o.StartsWith("mettre") OrElse o = "teletransmettre")))
        End Using
    End Sub

    ' Record 12 as in FacturerPostsTheInvoiceAndStoresItsTotals, but its prescriber is not in Prescripteurs: the invoice
    ' is refused and takes no number.
    <Fact>
    Public Sub FacturerRefusedTakesNoInvoiceNumber()
        Using shop As New Shop()
            Dim opts = PrepareRecord12(shop, False)
            shop.Run("Facturer", opts, Sub(p)
                                           Shop.Window("^Facturer$", 984, 517, "click 51 487")
                                           Shop.Window("^Prescripteur$", 200, 80, "key Return")
                                           Shop.Window("^&Annuler$", 89, 23, "click 44 11")
                                       End Sub)
            Assert.DoesNotContain(shop.Calls(), Function(c) c.StartsWith("facturer?"))
            Assert.Equal("41", CStr(shop.Scalar(shop.Donnees, "SELECT NumeroFacture FROM T_NumFacture")))
        End Using
    End Sub

End Class

''' <summary>Jobs that open a window, driven by the test through xdotool clicks (window coordinates).</summary>
Public Class FormTests

    Private Shared ReadOnly Situation As XElement() = {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")}

    Private Shared Function ShopWithService() As Shop
        Dim shop As New Shop()
        Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
        shop.StartAreaFse()
        Return shop
    End Function

    ' The form shows the stored settings; choosing colour for the care sheets and saving keeps the others.
    <Fact>
    Public Sub ParamScanLoadsAndSavesTheScanSettings()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "UPDATE T_InfoParam SET DPI_FSE_TALNEVEX = 300, CLR_FSE_TALNEVEX = 1, QUA_ORD_TALNEVEX = 75, CLR_AUT_TALNEVEX = 2;")
            shop.Run("paramScan", Situation, Sub(p) Shop.Window("^Param.*tres de num", 580, 285, "click 30 212", "click 425 261"))
            Assert.Equal("300|3|75|2", String.Join("|", From c In {"DPI_FSE_TALNEVEX", "CLR_FSE_TALNEVEX", "QUA_ORD_TALNEVEX", "CLR_AUT_TALNEVEX"} Select shop.Scalar(shop.Sv, "SELECT " & c & " FROM T_InfoParam")))
        End Using
    End Sub

    ' The attestation of the record in option1 is shown and saved back; a record without one gets the default row.
    <Fact>
    Public Sub AttestationAmcShowsAndSavesTheAttestation()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "INSERT INTO T_AttestationAMC (ETC_ID_FK, pieceJustifAMC, topGestionSeparee, refusAMO, typeAttestationParticuliere, numAMC, mutnum, numAdherent, dateDebut, dateUpdate) VALUES (7, '1', 0, 0, 'ACS_A', '12345678', '11111119', 'AD7', '20240101', '2020-01-01 00:00:00');")
            shop.Run("AttestationAMC", Situation.Concat({New XElement("option1", "7")}).ToArray(), Sub(p) Shop.Window("^Attestation AMC$", 720, 335, "click 565 311"))
            Assert.Equal("1|ACS_A|12345678|AD7|20240101", String.Join("|", From c In {"pieceJustifAMC", "typeAttestationParticuliere", "numAMC", "numAdherent", "dateDebut"} Select shop.Scalar(shop.Sv, "SELECT " & c & " FROM T_AttestationAMC WHERE ETC_ID_FK = 7")))
            Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), CStr(shop.Scalar(shop.Sv, "SELECT substr(dateUpdate, 1, 10) FROM T_AttestationAMC WHERE ETC_ID_FK = 7")))
            ' The numbers of the ACS A mutual put the separate management on, as the rule in Update_Infos_AMC says.
            Assert.Equal(True, shop.Scalar(shop.Sv, "SELECT topGestionSeparee FROM T_AttestationAMC WHERE ETC_ID_FK = 7"))
            shop.Run("AttestationAMC", Situation.Concat({New XElement("option1", "8")}).ToArray(), Sub(p) Shop.Window("^Attestation AMC$", 720, 335, "click 661 311"))
            Assert.Equal("2", shop.Scalar(shop.Sv, "SELECT pieceJustifAMC FROM T_AttestationAMC WHERE ETC_ID_FK = 8"))
        End Using
    End Sub

    ' The form shows the reader's clock (4 July 2030, day first); Enregistrer sends the shown date and time back,
    ' after Réinitialiser the PC's.
    <Fact>
    Public Sub LireDateLecteurShowsTheReaderDateAndEnregistrerSendsIt()
        Using shop = ShopWithService()
            Call <HTTPResponse><codeRetour>0</codeRetour><libRetour>OK</libRetour><idSession>S000001</idSession>
                     <lireDateLecteur><dateHeureLect>20300704101112</dateHeureLect></lireDateLecteur></HTTPResponse>.Save(Path.Combine(shop.Cards, "lireDateLecteur.xml"))
            shop.Run("lireDateLecteur", Situation, Sub(p) Shop.Window("^DateLecteur$", 284, 261, "click 57 237"))
            Assert.Equal("modifierDateLecteur?idSession=S000001&nomRessLect=Log_SV&dateHeureLect=20300704101112", shop.Calls().Last())
            Assert.Equal("0", Shop.Field(shop.Run("lireDateLecteur", Situation, Sub(p) Shop.Window("^DateLecteur$", 284, 261, "click 199 79", "click 57 237")), "codeErreur"))
            Assert.Contains("&dateHeureLect=" & Date.Today.ToString("yyyyMMdd"), shop.Calls().Last())
        End Using
    End Sub

    ' Double-clicking the second situation of the card answers its billing number and situation.
    <Fact>
    Public Sub ChangeSituationAnswersTheChosenSituation()
        Using shop = ShopWithService()
            Dim response = shop.Run("changeSituation", Situation, Sub(p) Shop.Window("^Liste des Situations Actives$", 549, 219, "dclick 60 64"))
            Assert.Equal("987654321", Shop.Field(response, "noFacturation"))
            Assert.Equal("2", Shop.Field(response, "noSituation"))
        End Using
    End Sub

    ' Créer organisme sends the body to the service and stores it in Caisse_Securité_Sociale.
    <Fact>
    Public Sub ReferentielCreatesAnOrganisme()
        Using shop = ShopWithService()
            shop.Run("referentiel", Situation, Sub(p)
                                                   Shop.Window("^Menu Principal$", 627, 489, "click 100 100")
                                                   Shop.Window("^Cr.*er un organisme$", 402, 350, "click 280 22", "type 01", "click 280 50", "type 751", "click 280 78", "type 0001",
                                                               "click 280 106", "type CPAM_PARIS", "click 249 326")
                                                   Shop.Window("^PrilaVo$", 200, 80, "key Return")
                                                   Shop.Window("^Cr.*er un organisme$", 402, 350, "click 345 326")
                                                   Shop.Window("^Menu Principal$", 627, 489, "click 330 428")
                                               End Sub)
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("creerOrganisme?") AndAlso c.Contains("%3cregime%3e01%3c%2fregime%3e") AndAlso c.Contains("%3clibelle%3eCPAM_PARIS%3c%2flibelle%3e"))
            Assert.Equal("CPAM_PARIS|CPAM|017510001", String.Join("|", From c In {"[Libellé]", "Nom_Regime", "Cle_Unique"} Select shop.Scalar(shop.Temporaire, "SELECT " & c & " FROM Caisse_Securité_Sociale")))
        End Using
    End Sub

    ' The card's situations are listed; choosing the second one creates its settings on the service, then
    ' (settings found) Activer makes it the shop's billing situation.
    <Fact>
    Public Sub CreerParamPsCreatesTheSettingsAndActivatesTheSituation()
        Using shop = ShopWithService()
            shop.Run("lireCPS", Situation)
            shop.Run("creerParamPS", Situation, Sub(p)
                                                    Shop.Window("^creerParamPS$", 565, 386, "click 60 69", "click 51 359")
                                                    Shop.Window("^PrilaVo$", 200, 80, "key Return")
                                                End Sub)
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("creerParamPS?") AndAlso c.Contains("%3cnumIdentFact%3e987654321%3c%2fnumIdentFact%3e"))
            shop.Run("creerParamPS", Situation, Sub(p) Shop.Window("^creerParamPS$", 565, 386, "click 60 69", "click 364 359"))
            Assert.Equal("987654321|2", shop.Scalar(shop.Sv, "SELECT numIdentFact || '|' || Num_Situ FROM T_InfoParam"))
        End Using
    End Sub

    <Fact>
    Public Sub TestOpensThePlainForm()
        Using shop As New Shop()
            Dim opened As Boolean = False
            Assert.ThrowsAny(Of Exception)(Sub() shop.Run("test", Situation, Sub(p)
                                                                                Shop.Window("^test$", 300, 120)
                                                                                opened = True
                                                                                p.Kill()
                                                                            End Sub))
            Assert.True(opened)
        End Using
    End Sub

End Class

''' <summary>Session and card jobs, each run through PrilaVo.exe with the AREAFSE stand-in.</summary>
Public Class SessionTests

    Private Shared Function ShopWithService() As Shop
        Dim shop As New Shop()
        Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
        VitaleCard.Cv().Save(Path.Combine(shop.Cards, "cv.xml"))
        shop.StartAreaFse()
        Return shop
    End Function

    ' The situation whose billing number is the shop's (T_InfoParam.numIdentFact) is the one answered.
    <Fact>
    Public Sub ActiveSituationAnswersTheSituationOfTheShopBillingNumber()
        Using shop = ShopWithService()
            Dim response = shop.Run("activeSituation")
            Assert.Equal("123456789", Shop.Field(response, "noFacturation"))
            Assert.Equal("1", Shop.Field(response, "noSituation"))
            Assert.Equal("1", Shop.Field(response, "modeSecur"))
            Assert.StartsWith("S", Shop.Field(response, "idSession"))
        End Using
    End Sub

    <Fact>
    Public Sub OuvrirSessionAnswersTheNewSession()
        Using shop = ShopWithService()
            Dim response = shop.Run("ouvrirSession", {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")})
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Equal("S000001", Shop.Field(response, "idSession"))
            Assert.Contains("ouvrirSession?numIdentFact=123456789", shop.Calls())
        End Using
    End Sub

    <Fact>
    Public Sub LireCpsRefillsTheCardTables()
        Using shop = ShopWithService()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosSituation_CPS (InfoSituation_CPS_NUM_SIT, InfoSituation_RAIS_STR) VALUES ('9', 'ANCIENNE');")
            shop.Run("lireCPS", {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")})
            Assert.Equal("MARTIN", shop.Scalar(shop.Sv, "SELECT Info_CPS_NOM_PRAT FROM T_InfosCPS"))
            Assert.Equal("OPTIQUE MARTIN|OPTIQUE DU PORT", String.Join("|", From r In {1, 2} Select shop.Scalar(shop.Sv, "SELECT InfoSituation_RAIS_STR FROM T_InfosSituation_CPS WHERE InfoSituation_CPS_NUM_SIT='" & r & "'")))
            Assert.Equal(2L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_InfosSituation_CPS"))
        End Using
    End Sub

    <Fact>
    Public Sub LireCvRefillsTheBeneficiaryList()
        Using shop = ShopWithService()
            shop.Exec(shop.Temporaire, "INSERT INTO [Sélection Verres] ([Nom du Verre]) VALUES ('ANCIEN');")
            shop.Run("lireCV", {New XElement("option1", "20240305"), New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")})
            Assert.Contains("dateConsultation=20240305", shop.Calls().Single(Function(c) c.StartsWith("lireCV")))
            Assert.Equal("JEAN|LEA", String.Join("|", {"19800115", "20100620"}.Select(Function(k) shop.Scalar(shop.Temporaire, "SELECT Couleur FROM [Sélection Verres] WHERE Rubrique1='" & k & "'"))))
            Assert.Equal(2L, shop.Scalar(shop.Temporaire, "SELECT COUNT(*) FROM [Sélection Verres]"))
        End Using
    End Sub

    <Fact>
    Public Sub FermeSessionGives0WithTheServiceAnd310Without()
        Using shop = ShopWithService()
            Assert.Equal("0", Shop.Field(shop.Run("fermesession", {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1"), New XElement("idSession", "S000007")}), "codeErreur"))
            Assert.Contains("fermerSession?idSession=S000007", shop.Calls())
            shop.Url = "127.0.0.1:1"
            Assert.Equal("310", Shop.Field(shop.Run("fermesession"), "codeErreur"))
        End Using
    End Sub

    ' The invoice is deleted on the service and its attachments rows go; an unknown invoice brings the service's error code back.
    <Fact>
    Public Sub SupprimerFactureDeletesOnTheServiceAndItsAttachments()
        Using shop As New Shop()
            Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
            Call <extractFactures><facture><numFacture>000001234</numFacture><dateFacture>20240305</dateFacture></facture></extractFactures>.Save(Path.Combine(shop.Cards, "factures.xml"))
            shop.StartAreaFse()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosTalnevex (idDossier, typeDossier, InfosTalnevex_nom) VALUES ('55', 'Lunettes', 'ord.pdf'), ('56', 'Lunettes', 'autre.pdf');")
            Dim opts = {New XElement("option1", "1234"), New XElement("option2", "20240305"), New XElement("option3", "55"), New XElement("option4", "Lunettes"),
                        New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")}
            Dim response = shop.Run("supprimerFacture", opts)
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("supprimerFacture?") AndAlso c.Contains("numFacture=000001234&dateFacture=20240305"))
            Assert.Equal("autre.pdf", shop.Scalar(shop.Sv, "SELECT group_concat(InfosTalnevex_nom) FROM T_InfosTalnevex"))
            response = shop.Run("supprimerFacture", opts)
            Assert.Equal("-30", Shop.Field(response, "codeErreur"))
            Assert.Equal("Facture inconnue", Shop.Field(response, "libelleErreur"))
        End Using
    End Sub

    <Fact>
    Public Sub GetinfosExonerationsFillsTheExemptionList()
        Using shop = ShopWithService()
            shop.Run("getinfosExonerations", {New XElement("option1", "01"), New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")})
            Assert.Contains(shop.Calls(), Function(c) c.StartsWith("recupererListeLibellesTauxExonerations?") AndAlso c.Contains("regime=01"))
            Assert.Equal(4L, shop.Scalar(shop.Temporaire, "SELECT COUNT(*) FROM [Sélection Verres]"))
            Assert.Equal("01-Exonération ALD", shop.Scalar(shop.Temporaire, "SELECT [Nom du Verre] FROM [Sélection Verres] WHERE Puissance='01'"))
        End Using
    End Sub

End Class

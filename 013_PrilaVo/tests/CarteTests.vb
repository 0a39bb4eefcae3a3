''' <summary>Jobs that store the card and AMC attestation of the chosen beneficiary, run through PrilaVo.exe.</summary>
Public Class CarteTests

    Private Shared ReadOnly Situation As XElement() = {New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")}

    Private Shared Function Opts(ParamArray pairs() As String) As XElement()
        Dim l = Situation.ToList()
        For i As Integer = 0 To pairs.Length - 1 Step 2
            l.Add(New XElement(pairs(i), pairs(i + 1)))
        Next
        Return l.ToArray()
    End Function

    ' The record's contract (option2) leads to its mutual; an ACS A mutual number gives an ACS A attestation
    ' with separate management, the number going to numAMC. Its convention's criterion holds an apostrophe.
    <Fact>
    Public Sub AttestationAmcUpdateAndInsertWriteTheAttestation()
        Using shop As New Shop()
            shop.Exec(shop.Donnees, "INSERT INTO [Contrat Mutuelles] ([N°], Lien, Contrat_Cmu) VALUES (3, 10, 0);" &
                      "INSERT INTO [Fichier des Mutuelles] (Compteur, [N°Mutuelle], [Nom Mutuelle], Num_Edi_Fac, Id_Convention) VALUES (10, '11111119', 'MUTUELLE ACS', 'EDI9', 1);" &
                      "INSERT INTO Liste_Conventions (Id_Convention, Code_Convention, Critere_Secondaire) VALUES (1, 'RC', 'D''ENTREPRISE');")
            shop.Exec(shop.Sv, "INSERT INTO T_AttestationAMC (ETC_ID_FK, pieceJustifAMC, numAMC, mutnum, topGestionSeparee, refusAMO, dateUpdate) VALUES (7, '0', '', '99999997', 0, 0, '2020-01-01 00:00:00');")
            shop.Run("AttestationAMCUpdate", Opts("option1", "7", "option2", "3", "option4", "1"))
            Assert.Equal("1|ACS_A|11111119||" & Date.Today.Year & "0101|True|D'ENTREPRISE", String.Join("|", From c In {"pieceJustifAMC", "typeAttestationParticuliere", "numAMC", "mutnum", "dateDebut", "topGestionSeparee", "critSecondaire"} Select shop.Scalar(shop.Sv, "SELECT " & c & " FROM T_AttestationAMC WHERE ETC_ID_FK = 7")))
            shop.Run("AttestationAMCInsert", Opts("option1", "8", "option2", "3"))
            shop.Run("AttestationAMCInsert", Opts("option1", "8", "option2", "3"))
            Assert.Equal(1L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_AttestationAMC WHERE ETC_ID_FK = 8"))
            Assert.Equal("2|D'ENTREPRISE", shop.Scalar(shop.Sv, "SELECT pieceJustifAMC || '|' || critSecondaire FROM T_AttestationAMC WHERE ETC_ID_FK = 8"))
        End Using
    End Sub

    ' From the card (option4 = 4): a mutual number without treatment indicator is inserted, and an AMC number is kept.
    <Fact>
    Public Sub AttestationAmcInsertFromTheCardKeepsItsNumbers()
        Using shop As New Shop()
            shop.Exec(shop.Donnees, "INSERT INTO [Contrat Mutuelles] ([N°], Lien, Contrat_Cmu) VALUES (3, 10, 0);")
            shop.Exec(shop.Sv, "INSERT INTO T_InfosCarteVitale (Info_ETC_ID_FK, Info_CV_MUT_NUM) VALUES (8, '12345678');" &
                      "INSERT INTO T_InfosCarteVitale (Info_ETC_ID_FK, Info_CV_CPL_NU2) VALUES (9, '87654321');")
            shop.Run("AttestationAMCInsert", Opts("option1", "8", "option2", "3", "option4", "4"))
            shop.Run("AttestationAMCInsert", Opts("option1", "9", "option2", "3", "option4", "4"))
            Assert.Equal("|12345678;87654321|", String.Join(";", From id In {8, 9} Select shop.Scalar(shop.Sv, "SELECT numAMC || '|' || mutnum FROM T_AttestationAMC WHERE ETC_ID_FK = " & id)))
        End Using
    End Sub

    ' After a Vitale card read, the beneficiary chosen in T_Etat_Civil (born 20/06/2010, rank 1) is stored for record 7.
    <Fact>
    Public Sub MettreAJourIdEtcStoresTheChosenBeneficiary()
        Using shop As New Shop()
            Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
            VitaleCard.Cv().Save(Path.Combine(shop.Cards, "cv.xml"))
            shop.StartAreaFse()
            shop.Run("lireCV", Opts("option1", "20240305"))
            shop.Exec(shop.Temporaire, "INSERT INTO T_Etat_Civil (Nom, [Prénom], [Sécurité sociale], [Date Naissance], RangNaissance, Affiliation) VALUES ('DURAND', 'LEA', '1800175123456', '2010-06-20 00:00:00', '1', '017510001');")
            shop.Run("MettreAJourIdEtc", Opts("option1", "7"))
            Assert.Equal("LEA", shop.Scalar(shop.Sv, "SELECT Info_CV_PRM_USG FROM T_InfosCarteVitale WHERE Info_ETC_ID_FK = 7"))
            ' A new card row keeps the serial number as read, as the update of a known card does.
            Assert.Equal("0123456789", shop.Scalar(shop.Sv, "SELECT Info_CV_VIT_NSER FROM T_InfosCarteVitale WHERE Info_ETC_ID_FK = 7"))
            Assert.Equal("12345678", shop.Scalar(shop.Sv, "SELECT numAMC FROM T_AttestationAMC WHERE ETC_ID_FK = 7"))
        End Using
    End Sub

    ' With the card read (option4 = 4) for record 12, its AMO service code reaches the dossier's Sesam_Vitale row.
    ' An ACS B complementary number (22222228) gives code 13 while the AMC attestation's period covers today; the card's
    ' own code stays in codeSrvAMOBenefCarte.
    <Fact>
    Public Sub UpdateNatureAssuranceStoresTheCardService()
        Using shop As New Shop()
            Cards.Cps().Save(Path.Combine(shop.Cards, "cps.xml"))
            VitaleCard.Cv().Save(Path.Combine(shop.Cards, "cv.xml"))
            shop.StartAreaFse()
            shop.Exec(shop.Temporaire, "INSERT INTO T_Etat_Civil ([N°], Nom, [Prénom], [Sécurité sociale], [Date Naissance], RangNaissance, Affiliation, Mutuelle) VALUES (12, 'DURAND', 'JEAN', '1800175123456', '1980-01-15 00:00:00', '1', '017510001', '0');")
            shop.Exec(shop.Donnees, "INSERT INTO Sesam_Vitale (Type_Dossier, Lien, modeSecur, natureAssurance, codeSrvAMOBenef) VALUES ('O', 12, '1', '10', '13');")
            shop.Run("lireCV", Opts("option1", "20240305"))
            shop.Run("MettreAJourIdEtc", Opts("option1", "12"))
            shop.Run("UpdateNatureAssurance", Opts("option1", "12", "option2", "O", "option3", "12", "option4", "4"))
            Assert.Equal("00|00", shop.Scalar(shop.Donnees, "SELECT codeSrvAMOBenef || '|' || codeSrvAMOBenefCarte FROM Sesam_Vitale WHERE Lien = 12"))
            shop.Exec(shop.Sv, "UPDATE T_InfosCarteVitale SET Info_CV_CPL_NU2 = '22222228';" &
                      "UPDATE T_AttestationAMC SET dateDebut = '20250101', dateFin = '20291231' WHERE ETC_ID_FK = 12;")
            shop.Exec(shop.Donnees, "UPDATE Sesam_Vitale SET codeSrvAMOBenef = '99';")
            shop.Run("UpdateNatureAssurance", Opts("option1", "12", "option2", "O", "option3", "12", "option4", "4"))
            Assert.Equal("13|00", shop.Scalar(shop.Donnees, "SELECT codeSrvAMOBenef || '|' || codeSrvAMOBenefCarte FROM Sesam_Vitale WHERE Lien = 12"))
        End Using
    End Sub

End Class

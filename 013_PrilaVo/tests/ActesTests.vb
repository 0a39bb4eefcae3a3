''' <summary>Acts jobs, run through PrilaVo.exe.</summary>
Public Class ActesTests

    <Fact>
    Public Sub SupprimerAllActesDeletesTheDossierActs()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosActes (Id_Dossier, nuLigne, TypeDossier) VALUES (12, 1, 'Lunettes'), (12, 2, 'Lunettes'), (12, 1, 'Lentilles'), (13, 1, 'Lunettes');")
            Dim response = shop.Run("supprimerAllActes", {New XElement("option1", "12"), New XElement("option7", "Lunettes")})
            Assert.Equal("supprimerAllActes", response.Attribute("methode").Value)
            Assert.Equal("0", Shop.Field(response, "codeErreur"))
            Assert.Equal(2L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_InfosActes"))
        End Using
    End Sub

    ' Only the forced acts of the dossier are written, in line order.
    <Fact>
    Public Sub ModifierAllActesWritesTheForcedActs()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosActes (Id_Dossier, nuLigne, TypeDossier, CodeLPP, BaseRo, PartRo, Forcage) VALUES " &
                      "(12, 2, 'Lunettes', '2203240', 12.04, 7.22, -1), (12, 1, 'Lunettes', '2261874', 2.84, 1.7, -1), (12, 3, 'Lunettes', '2200000', 1, 1, 0), (13, 1, 'Lunettes', '2299999', 1, 1, -1);")
            shop.Run("modifierAllActes", {New XElement("option1", "12"), New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")})
            Dim actes = XElement.Load(Path.Combine(shop.Dir, "ws_response_modifieAllActe.xml")).Element("actes").Elements("noacte")
            Assert.Equal("1:2261874:2.84:1.7|2:2203240:12.04:7.22", String.Join("|", actes.Select(Function(a) a.Element("nuligne").Value & ":" & a.Element("CodeLPP").Value & ":" & a.Element("BaseRo").Value & ":" & a.Element("PartRo").Value)))
        End Using
    End Sub

    ' The act (dossier 12, line 2, with an EP number but no EP date) is loaded in the form and written back whole by
    ' Modifier; Supprimer deletes it.
    <Fact>
    Public Sub ModifieActeSavesAndDeletesTheAct()
        Using shop As New Shop()
            shop.Exec(shop.Sv, "INSERT INTO T_InfosActes (Id_Dossier, nuLigne, TypeDossier, CodeLPP, CodeActe, TypePrestation, BaseRo, PartRo, TauxExo, Coefficient, Forcage, ALD, identEP) VALUES " &
                      "(12, 2, 'O', '2203240', 'VRT', 'VRT', 12.04, 7.22, 60, 1, -1, 0, 'EP7'), (12, 3, 'O', '2261874', 'VRT', 'VRT', 2.84, 1.7, 60, 1, -1, 0, '');")
            Dim opts = {New XElement("option1", "12"), New XElement("option2", "2"), New XElement("option7", "O"), New XElement("noFacturation", "123456789"), New XElement("noSituation", "1")}
            shop.Run("modifieActe", opts, Sub(p) Shop.Window("^Modifier un Acte$", 613, 428, "click 62 406"))
            Assert.Equal(2L, shop.Scalar(shop.Sv, "SELECT COUNT(*) FROM T_InfosActes"))
            Assert.Equal("2203240|12.04|7.22|EP7", shop.Scalar(shop.Sv, "SELECT CodeLPP || '|' || BaseRo || '|' || PartRo || '|' || identEP FROM T_InfosActes WHERE nuLigne = 2"))
            ' On a French machine the boxes show 12,04 and 7,22, and the cents are kept.
            shop.Run("modifieActe", opts, Sub(p) Shop.Window("^Modifier un Acte$", 613, 428, "click 62 406"), "fr_FR.UTF-8")
            Assert.Equal("12.04|7.22", shop.Scalar(shop.Sv, "SELECT BaseRo || '|' || PartRo FROM T_InfosActes WHERE nuLigne = 2"))
            shop.Run("modifieActe", opts, Sub(p) Shop.Window("^Modifier un Acte$", 613, 428, "click 272 406"))
            Assert.Equal("3", CStr(shop.Scalar(shop.Sv, "SELECT group_concat(nuLigne) FROM T_InfosActes")))
        End Using
    End Sub

End Class

' Runs a processing step chosen by name, then reports on it in an XML response file.
' Lance_Traitement calls Fidelite.Fidelite_All only for the name "Fidelite". Whatever the name, it
' then builds a Classic_II document from the Accueil form's text boxes as they stand after that
' call. The document is saved, indented and UTF-8, to a fixed file in the startup folder.
Imports System.Xml

Module Traitement

    Public Function Lance_Traitement(ByVal Methode_Appel)
        Dim Liste_Sql As String = ""
        Dim Liste_Pour_Sql As String = ""
        Dim Liste_Champs As String = ""
        Dim Liste_Filtre As String = ""

        Select Case Methode_Appel
            Case "Fidelite"
                ' The wait cursor covers only the Fidelite_All call; any other name skips
                ' processing but still writes the XML file.
                Cursor.Current = Cursors.WaitCursor
                Dim Trait_report_Fid As Boolean = Fidelite.Fidelite_All
                Cursor.Current = Cursors.Default
        End Select

        'Activation de la classe XmlDocument  
        '-----------------------------------
        Dim Doc_S As New System.Xml.XmlDocument

        'Bloc1: Déclaration du fichier XML 
        '-----------------------------------
        Doc_S.AppendChild(Doc_S.CreateXmlDeclaration("1.0" _
        , "UTF-8", String.Empty))

        'Bloc2 : Définition des balises Xml 
        '-----------------------------------
        '1. Déinition de la balise Racine 
        '1. Balise Classic_II
        Dim Balise_Gen As XmlNode
        ' The root carries the call name twice: as the methode attribute and, below, as the title
        ' text.
        Dim Racine As XmlNode = Doc_S.AppendChild(Doc_S.CreateElement("Classic_II"))
        Dim Attribut_prod As XmlAttribute
        Attribut_prod = Doc_S.CreateAttribute("methode")
        Racine.Attributes.Append(Attribut_prod)
        Racine.Attributes("methode").Value = Methode_Appel

        'Déclaration des sous-balises  
        '----------------------------
        'Balise_I_1 (title)
        Dim Balise_I_1 As XmlNode = Racine.AppendChild(Doc_S.CreateElement("title"))
        Balise_I_1.InnerText = Methode_Appel

        'Balise_1 (resultat)
        Dim Balise_I_0 As XmlNode = Racine.AppendChild(Doc_S.CreateElement("resultat"))
        Balise_Gen = Balise_I_0.AppendChild(Doc_S.CreateElement("libelleErreur"))
        ' These values are whatever the form holds at this point, after the Select Case has run.
        Balise_Gen.InnerText = Accueil.ZtLibelle.Text
        Balise_Gen = Balise_I_0.AppendChild(Doc_S.CreateElement("codeErreur"))
        Balise_Gen.InnerText = Accueil.ZtCode.Text

        Balise_I_0 = Racine.AppendChild(Doc_S.CreateElement("donnees"))
        Balise_Gen = Balise_I_0.AppendChild(Doc_S.CreateElement("reponse"))
        Balise_Gen.InnerText = Accueil.ZtDescription.Text

        ' Given a file name, XmlTextWriter creates or overwrites this fixed file, so each run
        ' replaces the previous response.
        Dim Txt_wrt As New XmlTextWriter(Application.StartupPath + "\LORRONIX_Response_FidALL.xml", System.Text.Encoding.UTF8)

        'La propriété formattig permet d'indenter les lignes Xml 
        '--------------------------------------------------------
        Txt_wrt.Formatting = Xml.Formatting.Indented

        'Ecriture du fichier Xml 
        '-----------------------
        Doc_S.Save(Txt_wrt)
        Txt_wrt.Close()

        ' The function returns Nothing for every name, so a caller cannot learn the outcome from
        ' its result.
        Return Nothing

    End Function

End Module

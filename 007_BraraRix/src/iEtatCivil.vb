Imports System.Xml

''' <summary>
''' Holds one person's civil status as read from an XML element. The string fields stay Nothing and
''' Titre stays Aucun until f_traiteNoeud sets them.
''' </summary>
Public Class iEtatCivil
#Region "Déclaration des variables"
    ''' <summary>
    ''' Set only from a titre attribute of "0" to "3". Any other value leaves the earlier Titre
    ''' unchanged.
    ''' </summary>
    Public Titre As eTitre
    Public dateNaissance As String
    Public Nom As String
    Public Prenom As String
    Public Adr1 As String
    Public Adr2 As String
    Public CP As String
    Public Ville As String
#End Region
    Public Enum eTitre
        Aucun
        Monsieur
        Madame
        Mademoiselle
    End Enum
    ''' <summary>
    ''' Fills this same instance in place and returns it, so values absent from xRoot keep whatever
    ''' they held before. xRoot must be an element, because the attribute loop needs a non-null
    ''' Attributes collection.
    ''' </summary>
    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iEtatCivil
        Dim XmlAtt As XmlAttribute
        Dim XmlNoeudEtatCivil As XmlNode
        Dim tempName As String
        Dim tempString As String
        'On récupère d'abord le titre qui figure à l'intérieur des attributs de la balise <etatCivil>
        For Each XmlAtt In xRoot.Attributes
            tempName = XmlAtt.Name
            ' Names are compared case-sensitively, so an attribute named "Titre" is ignored.
            If tempName = "titre" Then
                tempString = XmlAtt.InnerText

                Select Case tempString
                    Case "0"
                        Me.Titre = eTitre.Aucun
                    Case "1"
                        Me.Titre = eTitre.Monsieur
                    Case "2"
                        Me.Titre = eTitre.Madame
                    Case "3"
                        Me.Titre = eTitre.Mademoiselle
                End Select
            End If
        Next

        'Ensuite on récupère les données qui sont contenues à l'intérieur de la balise
        For Each XmlNoeudEtatCivil In xRoot.ChildNodes
            tempName = XmlNoeudEtatCivil.Name
            ' Children with any other name, including text and comment nodes, are skipped. If an
            ' element appears twice, the last one wins.
            Select Case tempName
                Case "dateNaissance"
                    Me.dateNaissance = XmlNoeudEtatCivil.InnerText
                Case "nom"
                    Me.Nom = XmlNoeudEtatCivil.InnerText
                Case "prenom"
                    Me.Prenom = XmlNoeudEtatCivil.InnerText
                Case "adr1"
                    Me.Adr1 = XmlNoeudEtatCivil.InnerText
                Case "adr2"
                    Me.Adr2 = XmlNoeudEtatCivil.InnerText
                ' The <codePostal> tag is stored in CP.
                Case "codePostal"
                    Me.CP = XmlNoeudEtatCivil.InnerText
                Case "ville"
                    Me.Ville = XmlNoeudEtatCivil.InnerText
            End Select
        Next
        Return Me
    End Function
End Class

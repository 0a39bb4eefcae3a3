' Copies the optician account and contact details (login, password, account number, company name,
' manager, phone, fax, mail, adviser) from the child elements of a node into string fields, one
' element per field.
Imports System.Xml

Public Class iOpticien
#Region "Déclaration des variables"
    Public login As String
    Public passWord As String
    Public numeroCompte As String
    Public raisonSociale As String
    Public nomResponsable As String
    Public Telephone As String
    Public Fax As String
    Public Mail As String
    Public Conseiller As String
#End Region

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iOpticien
        Dim XmlNoeudOpticien As XmlNode
        For Each XmlNoeudOpticien In xRoot.ChildNodes
            ' The match is case-sensitive: telephone, fax, mail and conseiller are lower-case in
            ' the file but their fields are capitalised. Unknown elements are ignored and missing
            ' ones leave the field Nothing.
            Select Case XmlNoeudOpticien.Name
                Case "login"
                    Me.login = XmlNoeudOpticien.InnerText

                Case "passWord"
                    Me.passWord = XmlNoeudOpticien.InnerText

                Case "numeroCompte"
                    Me.numeroCompte = XmlNoeudOpticien.InnerText

                Case "raisonSociale"
                    Me.raisonSociale = XmlNoeudOpticien.InnerText

                Case "nomResponsable"
                    Me.nomResponsable = XmlNoeudOpticien.InnerText

                Case "telephone"
                    Me.Telephone = XmlNoeudOpticien.InnerText

                Case "fax"
                    Me.Fax = XmlNoeudOpticien.InnerText

                Case "mail"
                    Me.Mail = XmlNoeudOpticien.InnerText

                Case "conseiller"
                    Me.Conseiller = XmlNoeudOpticien.InnerText

            End Select
        Next
        Return Me
    End Function
End Class

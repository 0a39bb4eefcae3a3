' Builds the frame description from the frame node: commercial and order codes, naming and size as
' strings, a sun-frame flag, the boxing block and a nested mesures block of angles and shape type.
' Boxing parsing is handed to iBoxing and its result replaces the field. The measurement elements
' are read only from inside mesures, not directly under the frame node.
Imports System.Xml

Public Class iMonture
#Region "Déclaration des variables"
    Public codeCommercial As String
    Public codeCommande As String
    Public Nom As String
    Public Marque As String
    Public Fabricant As String
    Public codeFabricant As String
    Public Coloris As String
    Public Taille As String
    ''' <summary>
    ''' Set only when a solaire element is present, and it stays False otherwise.
    ''' </summary>
    Public Solaire As Boolean
    Public Boxing As New iBoxing
    Public anglePantoscopique As Decimal
    Public angleCap As Decimal
    Public angleCourbure As Decimal
    Public formeType As Int16
#End Region

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iMonture
        Dim XmlNoeudMonture As XmlNode
        Dim XmlNoeudMesures As XmlNode
        For Each XmlNoeudMonture In xRoot.ChildNodes
            Select Case XmlNoeudMonture.Name
                Case "codeCommercial"
                    Me.codeCommercial = XmlNoeudMonture.InnerText

                Case "codeCommande"
                    Me.codeCommande = XmlNoeudMonture.InnerText

                Case "nom"
                    Me.Nom = XmlNoeudMonture.InnerText

                Case "marque"
                    Me.Marque = XmlNoeudMonture.InnerText

                Case "fabricant"
                    Me.Fabricant = XmlNoeudMonture.InnerText

                Case "codeFabricant"
                    Me.codeFabricant = XmlNoeudMonture.InnerText

                Case "coloris"
                    Me.Coloris = XmlNoeudMonture.InnerText

                Case "taille"
                    Me.Taille = XmlNoeudMonture.InnerText

                Case "solaire"
                    ' Any non-empty text counts as a sun frame, so "0" and "false" both set True.
                    ' Only an empty element gives False.
                    If XmlNoeudMonture.InnerText.ToString = "" Then
                        Me.Solaire = False
                    Else
                        Me.Solaire = True
                    End If

                Case "boxing"
                    ' The returned object is assigned back. The instance created at declaration is
                    ' the one that parses.
                    Me.Boxing = Me.Boxing.f_traiteNoeud(XmlNoeudMonture)

                Case "mesures"
                    'Ici, récupérer les mesures d'inclinaison, distance etc...
                    For Each XmlNoeudMesures In XmlNoeudMonture.ChildNodes
                        Select Case XmlNoeudMesures.Name

                            Case "angleCap"
                                ' When the text is numeric, the string is converted implicitly to
                                ' the field's type (Decimal, or Int16 for formeType). When it is
                                ' not numeric, the field keeps its previous value, which is 0
                                ' unless it was set earlier.
                                If IsNumeric(XmlNoeudMesures.InnerText) Then
                                    angleCap = XmlNoeudMesures.InnerText
                                End If
                            Case "anglePanto"
                                If IsNumeric(XmlNoeudMesures.InnerText) Then
                                    anglePantoscopique = XmlNoeudMesures.InnerText
                                End If
                            Case "angleCourbure"
                                If IsNumeric(XmlNoeudMesures.InnerText) Then
                                    angleCourbure = XmlNoeudMesures.InnerText
                                End If
                            Case "formeType"
                                If IsNumeric(XmlNoeudMesures.InnerText) Then
                                    formeType = XmlNoeudMesures.InnerText
                                End If
                        End Select
                    Next
            End Select
        Next
        Return Me
    End Function
End Class

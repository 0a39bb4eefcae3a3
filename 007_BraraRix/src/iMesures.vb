' Reads three frame-fitting measurements from the child elements of a node into Decimal fields.
' Each value must be numeric and strictly positive, otherwise it is stored as 0, so empty text,
' text or negative input never throws. Only the reading distance is rescaled.
Imports System.Xml

Public Class iMesures
#Region "Déclaration des variables"
    Public angleInclinaison As Decimal
    Public distanceLecture As Decimal
    Public frameFit As Decimal
#End Region

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iMesures
        Dim XmlNoeudMesures As XmlNode
        For Each XmlNoeudMesures In xRoot.ChildNodes
            Select Case XmlNoeudMesures.Name
                Case "angleInclinaison"
                    ' IsNumeric is checked first so that CDbl is never called on non-numeric text.
                    ' For example, "abc" gives 0, "-5" gives 0 and "12.5" gives 12.5.
                    If IsNumeric(XmlNoeudMesures.InnerText) Then
                        If CDbl(XmlNoeudMesures.InnerText) > 0D Then
                            Me.angleInclinaison = CDbl(XmlNoeudMesures.InnerText)
                        Else
                            Me.angleInclinaison = 0D
                        End If
                    Else
                        Me.angleInclinaison = 0D
                    End If
                Case "distanceLecture"
                    'Gestion des erreurs lors de la lecture des données dans le formulaire du PMS
                    If IsNumeric(XmlNoeudMesures.InnerText) Then
                        If CDbl(XmlNoeudMesures.InnerText) > 0D Then
                            ' The reading distance is stored as a tenth of the file value, so
                            ' "400" becomes 40 and "35" becomes 3.5.
                            Me.distanceLecture = CDbl(XmlNoeudMesures.InnerText) / 10D
                        Else
                            Me.distanceLecture = 0D
                        End If
                    Else
                        Me.distanceLecture = 0D
                    End If

                Case "frameFit"
                    'Gestion des erreurs lors de la lecture des données dans le formulaire du PMS
                    If IsNumeric(XmlNoeudMesures.InnerText) Then
                        If CDbl(XmlNoeudMesures.InnerText) > 0D Then
                            Me.frameFit = CDbl(XmlNoeudMesures.InnerText)
                        Else
                            Me.frameFit = 0D
                        End If
                    Else
                        Me.frameFit = 0D
                    End If
            End Select
        Next
        Return Me
    End Function
End Class

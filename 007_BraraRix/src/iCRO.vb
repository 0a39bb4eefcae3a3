' Fills this object from the child elements of the given XML node, copying the text of the
' distance, ecart, hauteur and segment elements into string fields.
Imports System.Xml

Public Class iCRO
#Region "Déclaration des variables"
    Public Distance As String
    Public Ecart As String
    Public Hauteur As String
    Public Segment As String
#End Region

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iCRO
        Dim XmlNoeudDistance As XmlNode
        ' Element names must match exactly, including case. Other children are ignored, missing
        ' ones leave their field Nothing, and a repeated element keeps its last value.
        For Each XmlNoeudDistance In xRoot.ChildNodes
            Select Case XmlNoeudDistance.Name
                Case "distance"
                    Me.Distance = XmlNoeudDistance.InnerText
                Case "ecart"
                    Me.Ecart = XmlNoeudDistance.InnerText
                Case "hauteur"
                    Me.Hauteur = XmlNoeudDistance.InnerText
                Case "segment"
                    Me.Segment = XmlNoeudDistance.InnerText
            End Select
        Next
        Return Me
    End Function
End Class

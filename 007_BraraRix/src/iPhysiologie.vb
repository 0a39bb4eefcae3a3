' Reads the head-eye coefficient and stability coefficient from the child elements of a node and
' stores them as strings, replacing empty text with zero.
Imports System.Xml

Public Class iPhysiologie
#Region "Déclaration des variables"
    Public coefTeteOeil As String
    Public coefStabilite As String
#End Region

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iPhysiologie
        Dim XmlNoeudPhysio As XmlNode
        For Each XmlNoeudPhysio In xRoot.ChildNodes
            Select Case XmlNoeudPhysio.Name
                Case "coefTeteOeil"
                    If XmlNoeudPhysio.InnerText.ToString = "" Then
                        ' Assigning 0 to a String field stores "0", so an empty coefTeteOeil
                        ' element reads as "0" while a missing element leaves Nothing.
                        Me.coefTeteOeil = 0
                    Else
                        Me.coefTeteOeil = XmlNoeudPhysio.InnerText
                    End If

                Case "coefStabilite"
                    If XmlNoeudPhysio.InnerText.ToString = "" Then
                        Me.coefStabilite = 0
                    Else
                        Me.coefStabilite = XmlNoeudPhysio.InnerText
                    End If
            End Select
        Next
        Return Me
    End Function
End Class

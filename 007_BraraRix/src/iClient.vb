' Builds a client from an XML node. The id attribute is read first, then each known child element
' is handed to the matching sub-object's f_traiteNoeud, and the same instance is returned.
Imports System.Xml

Public Class iClient
    Friend id As Integer = 0
    Friend etatCivil As iEtatCivil = New iEtatCivil
    Friend Physiologie As iPhysiologie = New iPhysiologie
    Friend Mesures As iMesures = New iMesures
    Friend Verres As List(Of iVerre) = New List(Of iVerre)
    Friend Monture As iMonture = New iMonture
    Public Function f_traiteNoeud(ByVal xRoot As Xml.XmlNode) As iClient
        Dim xVerres As iVerres = New iVerres
        For Each xAtt As XmlAttribute In xRoot.Attributes
            If xAtt.Name = "id" Then
                ' The text-to-Integer conversion is implicit and runs outside the Try, so a
                ' non-numeric id raises an exception to the caller rather than showing a message
                ' box.
                id = xAtt.InnerText
            End If
        Next
        Try
            For Each xChild As XmlNode In xRoot.ChildNodes
                Select Case xChild.Name
                    Case "etatCivil" : etatCivil.f_traiteNoeud(xChild)
                    Case "physiologie" : Physiologie.f_traiteNoeud(xChild)
                    Case "mesures" : Mesures.f_traiteNoeud(xChild)
                    ' Unlike the other children, verres replaces the whole list with the one
                    ' returned by iVerres, so a later verres element discards an earlier one.
                    Case "verres" : Verres = xVerres.f_traiteNoeud(xChild)
                    Case "monture" : Monture.f_traiteNoeud(xChild)
                End Select
            Next
        Catch x As Exception
            ' An exception ends the loop, so children after the failing one are skipped, and the
            ' partly filled instance is still returned.
            MsgBox(x.Message)
        End Try
        Return Me
    End Function
End Class

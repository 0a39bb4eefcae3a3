' Fills the A, B, D and E fields from the like-named child elements of an XML node and returns the
' same instance so the call can be chained.
Imports System.Xml

Public Class iBoxing
    Friend A, B, D, E As Decimal
    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iBoxing
        For Each xChild As XmlNode In xRoot.ChildNodes
            Select Case xChild.Name
                Case "A"
                    ' If IsNumeric rejects the text or the child is missing, the field keeps its
                    ' earlier value, 0 on a new instance; accepted text is converted implicitly
                    ' using the current culture.
                    If IsNumeric(xChild.InnerText) Then A = xChild.InnerText
                Case "B"
                    If IsNumeric(xChild.InnerText) Then B = xChild.InnerText
                Case "D"
                    If IsNumeric(xChild.InnerText) Then D = xChild.InnerText
                Case "E"
                    If IsNumeric(xChild.InnerText) Then E = xChild.InnerText
            End Select
        Next
        Return Me
    End Function

End Class

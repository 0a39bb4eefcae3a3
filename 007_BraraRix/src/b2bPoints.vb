''' <summary>
''' Turns an explicit shape element into a list of polar points. Every grandchild of the given node
''' becomes one point, whose angle and radius come from its own children named angle and radius,
''' parsed with the invariant culture. A point missing either child keeps 0 for that value, and
''' empty children add nothing.
''' </summary>
Public Class b2bPoints
    Friend angle As Decimal
    Friend rayon As Decimal
    Friend Function f_getObject(ByVal xRoot As System.Xml.XmlNode) As List(Of b2bPoints)
        Dim aPoints As List(Of b2bPoints) = New List(Of b2bPoints)
        Dim newPoints As b2bPoints
        For Each child As System.Xml.XmlNode In xRoot.ChildNodes
            If child.ChildNodes.Count > 0 Then
                For Each gc As System.Xml.XmlNode In child.ChildNodes
                    newPoints = New b2bPoints
                    For Each ggc As System.Xml.XmlNode In gc.ChildNodes
                        If ggc.Name = "angle" Then
                            newPoints.angle = Convert.ToDecimal(ggc.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If ggc.Name = "radius" Then
                            newPoints.rayon = Convert.ToDecimal(ggc.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                    Next
                    aPoints.Add(newPoints)
                Next
            End If
        Next
        Return aPoints
    End Function
End Class

Public Class b2bPatient
    Friend interpupillaryDistanceRight As Decimal
    Friend interpupillaryDistanceLeft As Decimal
    Friend nearObjectDistance As Integer
    Friend middleObjectDistance As Integer
    ''' <summary>
    ''' Fills this instance from the "patient" child of a pair node and returns Me. Missing elements
    ''' leave their fields unchanged.
    ''' </summary>
    Friend Function f_getObject(ByVal xRoot As System.Xml.XmlNode) As b2bPatient
        For Each child As System.Xml.XmlNode In xRoot
            If child.Name = "patient" Then
                For Each gc As System.Xml.XmlNode In child.ChildNodes
                    Select Case gc.Name
                        Case "interpupillaryDistanceRight"
                            interpupillaryDistanceRight = CDec(gc.InnerText)
                        Case "interpupillaryDistanceLeft"
                            interpupillaryDistanceLeft = CDec(gc.InnerText)
                        Case "nearObjectDistance"
                            ' CInt rounds half to even: "400.5" gives 400 and "401.5" gives 402.
                            nearObjectDistance = CInt(gc.InnerText)
                        Case "middleObjectDistance"
                            middleObjectDistance = CInt(gc.InnerText)
                    End Select
                Next
            End If
        Next
        Return Me
    End Function
End Class

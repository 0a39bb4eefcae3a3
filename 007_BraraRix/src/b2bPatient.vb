''' <summary>
''' Fills this instance from the patient element found among the given node's children and returns
''' it, so repeated calls overwrite earlier values. Pupil distances are read as decimals; object
''' distances are parsed as Double and converted to Integer.
''' </summary>
Public Class b2bPatient
    Friend interpupillaryDistanceRight As Decimal
    Friend interpupillaryDistanceLeft As Decimal
    Friend nearObjectDistance As Integer
    Friend middleObjectDistance As Integer
    Friend Function f_getObject(ByVal xRoot As System.Xml.XmlNode) As b2bPatient
        For Each child As System.Xml.XmlNode In xRoot
            If child.Name = "patient" Then
                For Each gc As System.Xml.XmlNode In child.ChildNodes
                    Select Case gc.Name
                        Case "interpupillaryDistanceRight"
                            interpupillaryDistanceRight = Decimal.Parse(gc.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        Case "interpupillaryDistanceLeft"
                            interpupillaryDistanceLeft = Decimal.Parse(gc.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        Case "nearObjectDistance"
                            ' CInt rounds halves to even: 32.5 gives 32 and 33.5 gives 34; values
                            ' beyond the Integer range throw.
                            nearObjectDistance = CInt(Double.Parse(gc.InnerText, System.Globalization.CultureInfo.InvariantCulture))
                        Case "middleObjectDistance"
                            middleObjectDistance = CInt(Double.Parse(gc.InnerText, System.Globalization.CultureInfo.InvariantCulture))
                    End Select
                Next
            End If
        Next
        Return Me
    End Function
End Class

''' <summary>
''' Loads an order XML file and fills this instance from its b2bOptic root element. Header values
''' are read by position. Then, for each item, it takes the reference number, and from each pair
''' element the patient, the lens list and the frame shape, handing the pair node to b2bPatient,
''' b2bLens and b2bShape. With several pairs or items, each one overwrites the lens, shape and
''' referenceNo set by the one before.
''' </summary>
Public Class b2bOptic
    Friend msgState As String = ""
    Friend b2bDateTime As String = ""
    Friend portalOrderId As String = ""
    Friend referenceNo As String = ""

    Friend lens As List(Of b2bLens)
    Friend shape As b2bShape
    Friend Patient As b2bPatient = New b2bPatient

    Friend Function f_getObject(ByVal xmlFile As String) As b2bOptic
        Dim aLensData As b2bLens = New b2bLens, aFram As b2bShape = New b2bShape
        Dim xDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
        ' With no resolver, external DTDs or entities named in the file are not fetched while
        ' loading.
        xDoc.XmlResolver = Nothing
        xDoc.Load(xmlFile)
        For Each item As System.Xml.XmlNode In xDoc.ChildNodes
            If item.Name = "b2bOptic" Then
                For Each child As System.Xml.XmlNode In item.ChildNodes
                    If child.Name.ToLower = "header" Then
                        ' Header children are taken by index: the third child's first child holds
                        ' the date-time text and the sixth child holds the portal order id, so a
                        ' header with fewer children throws.
                        Dim node As System.Xml.XmlNode = child.ChildNodes(2).ChildNodes(0)
                        b2bDateTime = node.InnerText
                        node = child.ChildNodes(5)
                        portalOrderId = node.InnerText
                    ElseIf child.Name.ToLower = "items" Then
                        For Each subchild As System.Xml.XmlNode In child.ChildNodes
                            Select Case subchild.Name
                                Case "item"
                                    Dim node As System.Xml.XmlNode = subchild.ChildNodes(2)
                                    If node IsNot Nothing AndAlso node.Name = "referenceNo" Then
                                        referenceNo = node.InnerText
                                    End If
                                    For Each gc As System.Xml.XmlNode In subchild.ChildNodes
                                        If gc.Name = "pair" Then
                                            Patient.f_getObject(gc)
                                            lens = aLensData.f_getObject(gc)
                                            shape = aFram.f_getObject(gc)
                                        End If
                                    Next
                                Case Else
                                    ' Other nodes, such as comments, are skipped.
                            End Select

                        Next
                    End If
                Next
            End If
        Next
        xDoc = Nothing
        Return Me
    End Function

End Class

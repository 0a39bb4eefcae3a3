''' <summary>
''' Reads the lens part of an order pair from XML into one b2bLens per lens element, and defines the
''' fields and reference enums that hold the result. f_getObject can be called on any instance; it
''' leaves that instance untouched and builds new objects. For each lens it walks the children by
''' exact, case-sensitive name: rxData for powers, then coating, centration, geometry and frameFit.
''' Numeric values go through f_toDecimal, while centration distance and diameters are kept as raw
''' text. Unknown elements are skipped, so a missing value keeps its type default: 0, False, the
''' first enum member or an empty string.
''' </summary>
Public Class b2bLens
    ''' <summary>
    ''' Set from the side attribute: RIGHT gives Droit, and any other text gives Gauche.
    ''' </summary>
    Friend side As iVerre.eOeil
    Friend code As String = ""
    Friend sphere As Decimal
    Friend cylinderPower As Decimal
    Friend cylinderAxis As Decimal
    Friend addition As Decimal
    Friend prismPower As Decimal
    Friend prismBase As Decimal
    ''' <summary>
    ''' Created empty so coating elements can be appended, one entry per coating element, in
    ''' document order.
    ''' </summary>
    Friend coating As List(Of b2bCoating) = New List(Of b2bCoating)
    ''' <summary>
    ''' Kept as the raw element text, never parsed; its reference attribute is stored in the next
    ''' field.
    ''' </summary>
    Friend monocularCentrationDistance As String = ""
    Friend monocularCentrationDistanceReference As eReference
    Friend height As Decimal
    Friend heightReference As eReference
    ''' <summary>
    ''' Raw text of the height element's referenceHeight attribute; it stays empty if that attribute
    ''' is absent.
    ''' </summary>
    Friend heightReferenceHeight As String = ""
    ''' <summary>
    ''' Both diameters stay as text, so "65" is stored as a string, not a number.
    ''' </summary>
    Friend diameterPhysical As String = ""
    Friend diameterOptical As String = ""
    Friend diameterElliptic As Boolean
    Friend thicknessReduction As Boolean
    Friend thickness As Decimal
    Friend thicknessReference As eThicknessReference
    Friend frameFit As Decimal
    Friend backVertexDistance As Decimal
    Friend optionsFrosted As Boolean


    ''' <summary>
    ''' AUCUN is the default (0) and is used for any reference text other than NEAR or FAR,
    ''' including an absent height reference.
    ''' </summary>
    Friend Enum eReference
        AUCUN
        FAR
        NEAR
    End Enum
    ''' <summary>
    ''' EDGE is the default (0), so a thickness with no reference attribute, or an unrecognised one,
    ''' reads as EDGE.
    ''' </summary>
    Friend Enum eThicknessReference
        EDGE
        CENTER
        DRILLHOLE
    End Enum

    ''' <summary>
    ''' Takes the parent node (the pair element in b2bOptic) and returns a new list with one lens
    ''' per child named lens, compared case-insensitively; a pair with no lens children gives an
    ''' empty list. Within one lens a repeated element overwrites the earlier value, except
    ''' coatings, which accumulate.
    ''' </summary>
    Friend Function f_getObject(ByVal xRoot As System.Xml.XmlNode) As List(Of b2bLens)
        Dim aLens As List(Of b2bLens) = New List(Of b2bLens), newLens As b2bLens
        Dim attributes As Xml.XmlAttribute, Rx As Xml.XmlNode
        Dim child As Xml.XmlNode
        Dim coatings As List(Of b2bCoating)
        Dim aCoating As b2bCoating
        For Each node As System.Xml.XmlNode In xRoot.ChildNodes
            Select Case node.Name.ToLower
                Case "lens"
                    newLens = New b2bLens
                    ' A missing side attribute makes the lookup return Nothing, and reading its
                    ' text throws; the test is case-sensitive, so "right" becomes Gauche.
                    newLens.side = CType(IIf(node.Attributes("side").InnerText = "RIGHT", iVerre.eOeil.Droit, iVerre.eOeil.Gauche), iVerre.eOeil)
                    coatings = New List(Of b2bCoating)
                    For Each child In node.ChildNodes
                        Select Case child.Name
                            Case "commercialCode"
                                newLens.code = child.InnerText
                            Case "rxData"
                                ' Only sphere, cylinder, addition and prism are read; other rx
                                ' children are ignored and their fields stay 0.
                                For Each Rx In child.ChildNodes
                                    Select Case Rx.Name
                                        Case "sphere"
                                            ' Values are parsed with the invariant culture, so the
                                            ' decimal separator in the file must be a dot. Non-numeric
                                            ' or empty text throws and aborts the whole parse.
                                            newLens.sphere = f_toDecimal(Rx.InnerText)
                                        Case "cylinder"
                                            Dim cc As Xml.XmlNode
                                            ' Cylinder and prism are nested: their power, axis and
                                            ' base come from child elements, not from attributes.
                                            For Each cc In Rx.ChildNodes
                                                Select Case cc.Name
                                                    Case "power"
                                                        newLens.cylinderPower = f_toDecimal(cc.InnerText)
                                                    Case "axis"
                                                        newLens.cylinderAxis = f_toDecimal(cc.InnerText)
                                                End Select
                                            Next
                                        Case "addition"
                                            newLens.addition = f_toDecimal(Rx.InnerText)
                                        Case "prism"
                                            For Each c As System.Xml.XmlNode In Rx.ChildNodes
                                                Select Case c.Name
                                                    Case "power"
                                                        newLens.prismPower = f_toDecimal(c.InnerText)
                                                    Case "base"
                                                        newLens.prismBase = f_toDecimal(c.InnerText)
                                                End Select
                                            Next
                                    End Select
                                Next
                            Case "coating"
                                aCoating = New b2bCoating
                                ' b2bCoating parses the coating element itself; each result is
                                ' appended, so two coating elements give two entries.
                                newLens.coating.Add(aCoating.f_getObject(child))

                            Case "centration"
                                For Each cChild As System.Xml.XmlNode In child.ChildNodes
                                    Select Case cChild.Name
                                        Case "monocularCentrationDistance"
                                            newLens.monocularCentrationDistance = cChild.InnerText
                                            ' The reference attribute is required here: if it is
                                            ' absent the lookup yields Nothing and reading its
                                            ' text throws, unlike the height case below.
                                            Select Case cChild.Attributes("reference").InnerText
                                                Case "NEAR"
                                                    newLens.monocularCentrationDistanceReference = eReference.NEAR
                                                Case "FAR"
                                                    newLens.monocularCentrationDistanceReference = eReference.FAR
                                                Case Else
                                                    newLens.monocularCentrationDistanceReference = eReference.AUCUN
                                            End Select
                                        Case "height"
                                            newLens.height = f_toDecimal(cChild.InnerText)
                                            ' Attributes are scanned by name, so a height without
                                            ' reference keeps AUCUN and one without
                                            ' referenceHeight keeps an empty string.
                                            For Each subAttributes As Xml.XmlAttribute In cChild.Attributes
                                                Select Case subAttributes.Name
                                                    Case "reference"
                                                        Select Case subAttributes.InnerText
                                                            Case "NEAR"
                                                                newLens.heightReference = eReference.NEAR
                                                            Case "FAR"
                                                                newLens.heightReference = eReference.FAR
                                                            Case Else
                                                                newLens.heightReference = eReference.AUCUN
                                                        End Select
                                                    Case "referenceHeight"
                                                        newLens.heightReferenceHeight = subAttributes.InnerText
                                                End Select
                                            Next
                                        Case "backVertexDistance"
                                            newLens.backVertexDistance = f_toDecimal(cChild.InnerText)
                                    End Select
                                Next
                            Case "geometry"
                                For Each cChild As System.Xml.XmlNode In child.ChildNodes
                                    ' diameter, thickness and thicknessReduction are tested
                                    ' separately; other geometry children are ignored.
                                    If cChild.Name = "diameter" Then
                                        For Each g As System.Xml.XmlNode In cChild.ChildNodes
                                            Select Case g.Name
                                                Case "optical"
                                                    newLens.diameterOptical = g.InnerText
                                                Case "physical"
                                                    newLens.diameterPhysical = g.InnerText
                                                Case "elliptic"
                                                    ' Only the exact text false gives False; "False",
                                                    ' "0" or an empty element all give True.
                                                    newLens.diameterElliptic = CBool(IIf(g.InnerText = "false", False, True))
                                            End Select
                                        Next
                                    End If
                                    If cChild.Name = "thickness" Then
                                        newLens.thickness = f_toDecimal(cChild.InnerText)
                                        For Each att As Xml.XmlAttribute In cChild.Attributes
                                            If att.Name = "reference" Then
                                                ' Unrecognised reference text leaves the field
                                                ' unchanged, which on a new lens is EDGE.
                                                Select Case att.InnerText
                                                    Case "EDGE"
                                                        newLens.thicknessReference = eThicknessReference.EDGE
                                                    Case "DRILLHOLE"
                                                        newLens.thicknessReference = eThicknessReference.DRILLHOLE
                                                    Case "CENTER"
                                                        newLens.thicknessReference = eThicknessReference.CENTER
                                                End Select
                                            End If
                                        Next
                                    End If
                                    If cChild.Name = "thicknessReduction" Then
                                        ' Same rule as elliptic: anything but the exact text
                                        ' false, including an empty element, sets True.
                                        newLens.thicknessReduction = CBool(IIf(cChild.InnerText = "false", False, True))
                                    End If
                                Next
                            Case "frameFit"
                                newLens.frameFit = f_toDecimal(child.InnerText)
                        End Select
                    Next
                    ' Each lens is added only after all its children are read, so list order
                    ' follows document order.
                    aLens.Add(newLens)
            End Select
        Next
        Return aLens
    End Function

    ''' <summary>
    ''' NumberStyles.Any lets surrounding spaces, a sign, group separators and an exponent through:
    ''' " -1,250.5 " gives -1250.5 and "2.5E1" gives 25.
    ''' </summary>
    Private Shared Function f_toDecimal(ByVal text As String) As Decimal
        Return Decimal.Parse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture)
    End Function

End Class

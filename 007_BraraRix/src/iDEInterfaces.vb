' Turns an XML description of lenses into plain objects, each lens holding its eye side, details,
' prescription, measurements and a list of supplements. Control flows downward: a collection
' parser creates one lens per child node, and the lens hands each recognised child element to the
' matching detail, prescription, measurement or supplement parser. Every parser matches child
' element names exactly, ignores unknown names and returns the same instance it filled, so the
' caller can add the result straight to a list. A field whose element is absent keeps its initial
' value.
Imports System.Xml
''' <summary>
''' One lens read from a single XML node; its part objects are created with the instance, so the
''' parsers can fill them in place.
''' </summary>
Public Class iVerre

    Friend Enum eOeil
        Droit
        Gauche
    End Enum

    ''' <summary>
    ''' Stays Droit, the enum's zero value, unless the "oeil" attribute is exactly "G"; a missing or
    ''' unrecognised attribute therefore reads as the right eye.
    ''' </summary>
    Friend Position As eOeil
    Friend Detail As New iVerreDetail
    Friend Prescription As New iVerrePrescription
    Friend Mesures As New iVerreMesures
    ''' <summary>
    ''' Starts empty and only grows, so calling f_traiteNoeud twice on the same instance appends the
    ''' second node's supplements after the first's.
    ''' </summary>
    Friend Supplements As New List(Of iVerreSupplement)

    ''' <summary>
    ''' Reads the attributes first and then the child elements; it returns Me so the collection
    ''' parser can create and add a lens in one expression.
    ''' </summary>
    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iVerre
        Dim oAttribut As XmlAttribute
        Dim oEnfant2 As XmlNode
        Dim oSupplement As iVerreSupplement
        Dim oEnfant As XmlNode
        For Each oAttribut In xRoot.Attributes
            Select Case oAttribut.Name
                Case "oeil"
                    Select Case oAttribut.InnerText
                        Case "D" : Me.Position = eOeil.Droit
                        Case "G" : Me.Position = eOeil.Gauche
                    End Select
            End Select
        Next

        ' Child elements are handled in document order, so a repeated "details", "prescription" or
        ' "mesures" element overwrites the earlier values field by field.
        For Each oEnfant In xRoot.ChildNodes
            Select Case oEnfant.Name
                Case "details"
                    Me.Detail.f_traiteNoeud(oEnfant)
                Case "prescription"
                    Me.Prescription.f_traiteNoeud(oEnfant)
                Case "mesures"
                    Me.Mesures.f_traiteNoeud(oEnfant)
                Case "supplements"
                    ' Every child node of "supplements", whatever its name, becomes one supplement
                    ' object, each parsed independently.
                    If oEnfant.ChildNodes.Count > 0 Then
                        For Each oEnfant2 In oEnfant.ChildNodes
                            oSupplement = New iVerreSupplement
                            Me.Supplements.Add(oSupplement.f_traiteNoeud(oEnfant2))
                        Next
                    End If
            End Select
        Next
        Return Me
    End Function

End Class
''' <summary>
''' Descriptive lens data; the string fields start as "" so absent elements never leave them as
''' Nothing.
''' </summary>
Public Class iVerreDetail

    Public codeCommercial As String = ""
    Public codeCommande As String = ""
    Public codeEDIFournisseur As String = ""
    Public Nom As String = ""
    Public diametreCommercial As String = ""
    ''' <summary>
    ''' The integer fields go through VB's implicit string-to-Integer conversion after the IsNumeric
    ''' check, so a decimal value is rounded half to even: "64.5" gives 64 and "65.5" gives 66.
    ''' Non-numeric text leaves the previous value.
    ''' </summary>
    Public diametrePhysique As Integer
    Public diametreOptique As Integer
    Public Geometrie As Integer
    Public Matiere As String = ""
    Public Photochromie As String = ""
    Public Indice As String = ""
    Public verreTeinte As Boolean

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iVerreDetail

        For Each oEnfant As XmlNode In xRoot.ChildNodes
            Select Case oEnfant.Name
                Case "codeCommercial"
                    codeCommercial = oEnfant.InnerText
                Case "codeEDIFournisseur"
                    codeEDIFournisseur = oEnfant.InnerText
                Case "codeCommande"
                    codeCommande = oEnfant.InnerText
                Case "nom"
                    Nom = oEnfant.InnerText
                Case "diametreCommercial"
                    diametreCommercial = oEnfant.InnerText
                Case "diametrePhysique"
                    If IsNumeric(oEnfant.InnerText) Then
                        diametrePhysique = oEnfant.InnerText
                    End If
                Case "diametreOptique"
                    If IsNumeric(oEnfant.InnerText) Then
                        diametreOptique = oEnfant.InnerText
                    End If
                Case "geometrie"
                    If IsNumeric(oEnfant.InnerText) Then
                        Geometrie = oEnfant.InnerText
                    End If
                Case "matiere"
                    Matiere = oEnfant.InnerText
                Case "photochromie"
                    Photochromie = oEnfant.InnerText
                Case "indice"
                    Indice = oEnfant.InnerText
                Case "verreTeinte"
                    ' Presence of any text sets True, so "0" or "false" still give True; only an
                    ' empty element gives False.
                    If oEnfant.InnerText.ToString = "" Then
                        verreTeinte = False
                    Else
                        verreTeinte = True
                    End If

            End Select
        Next

        Return Me
    End Function

End Class
''' <summary>
''' Fitting measurements for one lens, with a nested CRO block that its own parser fills.
''' </summary>
Public Class iVerreMesures

    Enum eEpaisseurType
        Aucun
        BORD
        CENTRE
        POINT
    End Enum

    Public demiEcartVL As Decimal
    Public demiEcartVP As Decimal
    Public Hauteur As Decimal
    Public Epaisseur As Decimal
    ''' <summary>
    ''' Aucun is both the default and the fallback: an empty or unrecognised "epaisseurType" maps to
    ''' it rather than failing.
    ''' </summary>
    Public epaisseurType As eEpaisseurType
    Public diametreSpecial As Decimal
    Public baseSpeciale As Decimal
    ''' <summary>
    ''' These two strings have no initializer and stay Nothing when their elements are missing,
    ''' unlike the Decimal fields, which default to 0.
    ''' </summary>
    Public Decentrement As String
    Public axeDecentrement As String
    Public Inset As Decimal
    Public distanceVO As Decimal
    Public CRO As New iCRO

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iVerreMesures

        For Each oEnfant As XmlNode In xRoot.ChildNodes
            Select Case oEnfant.Name
                Case "demiEcartVL"
                    ' Each Decimal field is assigned only when IsNumeric accepts the text;
                    ' otherwise it keeps its previous value, 0 on a fresh instance.
                    If IsNumeric(oEnfant.InnerText) Then
                        demiEcartVL = oEnfant.InnerText
                    End If

                Case "demiEcartVP"
                    If IsNumeric(oEnfant.InnerText) Then
                        demiEcartVP = oEnfant.InnerText
                    End If

                Case "hauteur"
                    If IsNumeric(oEnfant.InnerText) Then
                        Hauteur = oEnfant.InnerText
                    End If

                Case "epaisseur"
                    If IsNumeric(oEnfant.InnerText) Then
                        Epaisseur = oEnfant.InnerText
                    End If

                Case "epaisseurType"
                    Select Case oEnfant.InnerText
                        Case ""
                            epaisseurType = eEpaisseurType.Aucun
                        Case "BORD"
                            epaisseurType = eEpaisseurType.BORD
                        Case "CENTRE"
                            epaisseurType = eEpaisseurType.CENTRE
                        Case "POINT"
                            epaisseurType = eEpaisseurType.POINT
                        Case Else
                            epaisseurType = eEpaisseurType.Aucun
                    End Select

                Case "diametreSpecial"
                    If IsNumeric(oEnfant.InnerText) Then
                        diametreSpecial = oEnfant.InnerText
                    End If

                Case "baseSpeciale"
                    If IsNumeric(oEnfant.InnerText) Then
                        baseSpeciale = oEnfant.InnerText
                    End If

                Case "decentrement"
                    Decentrement = oEnfant.InnerText

                Case "axeDecentrement"
                    axeDecentrement = oEnfant.InnerText

                Case "inset"
                    If IsNumeric(oEnfant.InnerText) Then
                        Inset = oEnfant.InnerText
                    End If

                Case "distanceVO"
                    If IsNumeric(oEnfant.InnerText) Then
                        distanceVO = oEnfant.InnerText
                    End If

                ' The existing CRO instance is filled in place; its returned value is not kept.
                Case "CRO"
                    CRO.f_traiteNoeud(oEnfant)

            End Select
        Next

        Return Me
    End Function

End Class
''' <summary>
''' Prescription values; Sphere, Prisme1 and Base2 are strings and stay Nothing if their elements
''' never appear.
''' </summary>
Public Class iVerrePrescription

    Public Sphere As String
    Public Cylindre As Decimal
    Public Axe As Decimal
    Public Addition As Decimal
    Public Prisme1 As String
    Public Base1 As Decimal
    Public Prisme2 As Decimal
    Public Base2 As String


    ''' <summary>
    ''' Unlike the measurement parser, this one checks only for empty text: empty gives 0 or "", and
    ''' any other text goes through VB's implicit conversion, so a non-numeric value in a Decimal
    ''' element raises a conversion exception that stops the whole parse.
    ''' </summary>
    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iVerrePrescription

        For Each oEnfant As XmlNode In xRoot.ChildNodes
            Select Case oEnfant.Name

                Case "sphere"
                    If oEnfant.InnerText.ToString = "" Then
                        Sphere = ""
                    Else
                        Sphere = oEnfant.InnerText
                    End If

                Case "cylindre"
                    If oEnfant.InnerText.ToString = "" Then
                        Cylindre = 0
                    Else
                        Cylindre = oEnfant.InnerText
                    End If

                Case "axe"
                    If oEnfant.InnerText.ToString = "" Then
                        Axe = 0
                    Else
                        Axe = oEnfant.InnerText
                    End If

                Case "addition"
                    If oEnfant.InnerText.ToString = "" Then
                        Addition = 0
                    Else
                        Addition = oEnfant.InnerText
                    End If

                Case "prisme1"
                    ' An empty "prisme1" becomes the string "0" while an empty "base2" becomes "",
                    ' so callers see different empty markers for the two string fields.
                    If oEnfant.InnerText.ToString = "" Then
                        Prisme1 = "0"
                    Else
                        Prisme1 = oEnfant.InnerText
                    End If

                Case "base1"
                    If oEnfant.InnerText.ToString = "" Then
                        Base1 = 0
                    Else
                        Base1 = oEnfant.InnerText
                    End If

                Case "prisme2"
                    If oEnfant.InnerText.ToString = "" Then
                        Prisme2 = 0
                    Else
                        Prisme2 = oEnfant.InnerText
                    End If

                Case "base2"
                    If oEnfant.InnerText.ToString = "" Then
                        Base2 = ""
                    Else
                        Base2 = oEnfant.InnerText
                    End If
            End Select
        Next

        Return Me
    End Function

End Class
''' <summary>
''' Entry point for a list of lenses; every child node of the given root is parsed as one lens.
''' </summary>
Public Class iVerres
    Public Verres As New List(Of iVerre)

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As List(Of iVerre)

        Dim oEnfant As XmlNode
        Dim oVerre As iVerre
        ' Clearing reuses the same list instance that earlier calls returned, so a list obtained
        ' from a previous call is emptied and refilled too.
        Verres.Clear()

        For Each oEnfant In xRoot.ChildNodes
            oVerre = New iVerre

            Verres.Add(oVerre.f_traiteNoeud(oEnfant))

            ' Only the local reference is dropped; the lens stays referenced by the list.
            oVerre = Nothing
        Next

        Return Verres
    End Function
End Class
''' <summary>
''' One optional treatment or coating attached to a lens.
''' </summary>
Public Class iVerreSupplement

    Public codeCommercial As String = ""
    Public codeCommande As String = ""
    Public codeEDIFournisseur As String = ""
    Public Nom As String = ""
    Public typeSupplement As String = ""
    Public antiReflet As String = ""
    Public Teinte As String = ""
    Public Polymerisation As String = ""
    ''' <summary>
    ''' The two Boolean fields use VB's string-to-Boolean conversion: "True"/"False" in any case, or
    ''' numeric text where "0" is False and any other number True; other text raises a conversion
    ''' exception.
    ''' </summary>
    Public Durci As Boolean
    Public natureControle As String = ""
    Public coucheUV As Boolean


    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As iVerreSupplement

        For Each oEnfant As XmlNode In xRoot.ChildNodes
            Select Case oEnfant.Name

                Case "codeCommercial"
                    If oEnfant.InnerText.ToString = "" Then
                        codeCommercial = ""
                    Else
                        codeCommercial = oEnfant.InnerText
                    End If

                Case "codeEDIFournisseur"
                    If oEnfant.InnerText.ToString = "" Then
                        codeEDIFournisseur = ""
                    Else
                        codeEDIFournisseur = oEnfant.InnerText
                    End If

                Case "codeCommande"
                    If oEnfant.InnerText.ToString = "" Then
                        codeCommande = ""
                    Else
                        codeCommande = oEnfant.InnerText
                    End If

                Case "nom"
                    If oEnfant.InnerText.ToString = "" Then
                        Nom = ""
                    Else
                        Nom = oEnfant.InnerText
                    End If

                Case "typeSupplement"
                    If oEnfant.InnerText.ToString = "" Then
                        typeSupplement = ""
                    Else
                        typeSupplement = oEnfant.InnerText
                    End If

                Case "antiReflet"
                    If oEnfant.InnerText.ToString = "" Then
                        antiReflet = ""
                    Else
                        antiReflet = oEnfant.InnerText
                    End If

                Case "teinte"
                    If oEnfant.InnerText.ToString = "" Then
                        Teinte = ""
                    Else
                        Teinte = oEnfant.InnerText
                    End If

                Case "polymerisation"
                    If oEnfant.InnerText.ToString = "" Then
                        Polymerisation = ""
                    Else
                        Polymerisation = oEnfant.InnerText
                    End If

                ' For the string fields the empty check makes no difference, since assigning the
                ' empty text gives "" anyway; here it matters, because an empty string cannot
                ' convert to Boolean.
                Case "durci"
                    If oEnfant.InnerText.ToString = "" Then
                        Durci = False
                    Else
                        Durci = oEnfant.InnerText
                    End If

                Case "natureControle"
                    If oEnfant.InnerText.ToString = "" Then
                        natureControle = ""
                    Else
                        natureControle = oEnfant.InnerText
                    End If

                Case "coucheUV"
                    If oEnfant.InnerText.ToString = "" Then
                        coucheUV = False
                    Else
                        coucheUV = oEnfant.InnerText
                    End If
            End Select
        Next

        Return Me
    End Function

End Class
''' <summary>
''' Standalone supplement list parser, built like the lens collection: each call clears and refills
''' the same list and returns it, one supplement per child node.
''' </summary>
Public Class iVerreSupplements
    Public Supplement As New List(Of iVerreSupplement)

    Public Function f_traiteNoeud(ByVal xRoot As XmlNode) As List(Of iVerreSupplement)

        Dim oEnfant As XmlNode
        Dim oSupplement As iVerreSupplement
        Supplement.Clear()

        For Each oEnfant In xRoot.ChildNodes
            oSupplement = New iVerreSupplement

            Supplement.Add(oSupplement.f_traiteNoeud(oEnfant))

            oSupplement = Nothing
        Next

        Return Supplement
    End Function
End Class

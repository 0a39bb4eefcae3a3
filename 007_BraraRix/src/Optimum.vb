' Maps an order XML document onto plain classes that XmlSerializer reads and writes. Optimum is
' the root, and each nested element has its own anonymous class of public fields, so serializing
' an Optimum walks commande, client and interface down to leaf strings, decimals, Booleans and
' enums. The elements are unqualified and carry no namespace. Optional value-typed elements and
' attributes are paired with an XmlIgnore Boolean ending in Specified, which decides whether they
' are written, and String elements are left out when Nothing. The enums at the end map hyphenated
' or punctuated XML texts onto legal member names.
Imports System.Xml.Serialization

''' <summary>
''' Root of the order document: serializes as &lt;optimum&gt; with no namespace. Commande, client
''' and interface are its child elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),  _
 System.Xml.Serialization.XmlRootAttribute("optimum", [Namespace]:="", IsNullable:=false)>  _
Public Class Optimum
    
    ''' <summary>
    ''' Left as Nothing, the commande element is omitted from the output rather than written empty.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public commande As optimumCommande
    
    ''' <summary>
    ''' Holds the customer subtree; like its siblings, it is only written when assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public client As optimumClient
    
    ''' <summary>
    ''' Bracketed because Interface is a reserved word in Visual Basic; the element name still comes
    ''' out as interface, taken from the field name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public [interface] As optimumInterface
End Class

''' <summary>
''' XmlType with AnonymousType means this class has no named schema type and is used only inline
''' under its parent element, as with every class below.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumCommande
    
    ''' <summary>
    ''' Kept as free text: the serializer writes whatever string is stored, so number format and
    ''' padding are up to the caller.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public numCommande As String
    
    ''' <summary>
    ''' A String rather than a DateTime, so no date format is parsed or enforced on read or write;
    ''' the text passes through unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public dateVisite As String
    
    ''' <summary>
    ''' Omitted from the output when Nothing, like every other String element in these classes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public numEquipement As String
    
    ''' <summary>
    ''' No typeVisionSpecified companion exists, so unlike oeil this element has no flag to switch
    ''' it off.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public typeVision As optimumCommandeTypeVision
End Class

''' <summary>
''' Customer subtree; it mixes one XML attribute, id, with nested element groups that each map to
''' their own class below.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClient
    
    ''' <summary>
    ''' Identity and address group; its titre value is stored as an attribute on this element, not
    ''' as a child.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public etatCivil As optimumClientEtatCivil
    
    ''' <summary>
    ''' Both values inside default to "0" and are then left out of the XML, so an empty physiologie
    ''' element is valid output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public physiologie As optimumClientPhysiologie
    
    ''' <summary>
    ''' Client-level measurements; the per-lens mesures under each verre and the frame mesures under
    ''' monture share this element name but use different classes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public mesures As optimumClientMesures
    
    ''' <summary>
    ''' Written as a wrapper element named verres holding one verre element per array entry, so two
    ''' entries give a verres element containing two verre elements; a Nothing array omits the
    ''' wrapper, while an empty array writes it with no children.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("verre", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public verres() As optimumClientVerre
    
    ''' <summary>
    ''' Frame description; its boxing values are always written once boxing is assigned, see
    ''' optimumClientMontureBoxing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public monture As optimumClientMonture
    
    ''' <summary>
    ''' Written as an attribute of client rather than a child element; Nothing leaves the attribute
    ''' out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public id As String
End Class

''' <summary>
''' Civil-status and address block; every child is plain text, so no validation happens during
''' serialization.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientEtatCivil
    
    ''' <summary>
    ''' Plain String, so the date text is neither parsed nor reformatted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public dateNaissance As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nom As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public prenom As String
    
    ''' <summary>
    ''' adr1 and adr2 are independent elements; a Nothing adr2 is simply omitted while adr1 is still
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public adr1 As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public adr2 As String
    
    ''' <summary>
    ''' Kept as text so leading zeros survive the round trip, for example 01000 stays 01000 instead
    ''' of becoming 1000.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codePostal As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public ville As String
    
    ''' <summary>
    ''' Has no titreSpecified companion, unlike oeil on a lens, so the serializer gives this
    ''' attribute no presence switch.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public titre As optimumClientEtatCivilTitre
End Class

''' <summary>
''' Both coefficients are schema integers held as text, with a default of "0" that suppresses the
''' element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientPhysiologie
    
    ''' <summary>
    ''' DefaultValue and the initializer agree on "0": a fresh object writes nothing, and a document
    ''' without this element reads back as "0". The comparison is on the string, so "00" is still
    ''' written even though it is numerically zero.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer"),  _
     System.ComponentModel.DefaultValueAttribute("0")>  _
    Public coefTeteOeil As String = "0"
    
    ''' <summary>
    ''' Same pattern as coefTeteOeil; changing one of the two "0" literals without the other would
    ''' make a default object start emitting the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer"),  _
     System.ComponentModel.DefaultValueAttribute("0")>  _
    Public coefStabilite As String = "0"
End Class

''' <summary>
''' Client-level pair: one decimal and one integer held as text, each omitted while at its default.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientMesures
    
    ''' <summary>
    ''' The default is declared with GetType(Decimal) so the "0" text is converted to a Decimal for
    ''' the comparison; 0 is omitted, while 0.5 is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.ComponentModel.DefaultValueAttribute(GetType(Decimal), "0")>  _
    Public angleInclinaison As Decimal = 0
    
    ''' <summary>
    ''' Integer text defaulting to "0", omitted while it still holds exactly that string.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer"),  _
     System.ComponentModel.DefaultValueAttribute("0")>  _
    Public distanceLecture As String = "0"
End Class

''' <summary>
''' One lens entry of the verres array; each instance becomes a verre element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerre
    
    ''' <summary>
    ''' Lens product details; see optimumClientVerreDetails for which of its values are optional.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public details As optimumClientVerreDetails
    
    ''' <summary>
    ''' Prescription values for this lens, all carried as strings.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public prescription As optimumClientVerrePrescription
    
    ''' <summary>
    ''' Per-lens measurements, a separate class from the client-level mesures despite the same
    ''' element name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public mesures As optimumClientVerreMesures
    
    ''' <summary>
    ''' Wrapper element supplements with one supplement element per entry; Nothing omits the
    ''' wrapper, an empty array writes it with no children.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlArrayItemAttribute("supplement", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public supplements() As optimumClientVerreSupplement
    
    ''' <summary>
    ''' Written only when oeilSpecified is True; setting oeil alone has no effect on the output.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public oeil As optimumClientVerreOeil
    
    ''' <summary>
    ''' XmlSerializer reads this flag when writing and sets it to True on read when the oeil
    ''' attribute is present, so code using a parsed document should test it before trusting oeil.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public oeilSpecified As Boolean
End Class

''' <summary>
''' Lens product record; its value-typed options each carry a Specified flag so they can be left out
''' of the document.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerreDetails
    
    ''' <summary>
    ''' Commercial and order codes are separate elements; both are optional text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommercial As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommande As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nom As String
    
    ''' <summary>
    ''' diametreCommercial is free text, while the physical and optical diameters below are typed as
    ''' schema integers.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public diametreCommercial As String
    
    ''' <summary>
    ''' Schema integer held as a String; Nothing omits it, and with no DefaultValue any other value
    ''' is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
    Public diametrePhysique As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
    Public diametreOptique As String
    
    ''' <summary>
    ''' Written only when geometrieSpecified is True; without that flag even an assigned value is
    ''' dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public geometrie As optimumClientVerreDetailsGeometrie
    
    ''' <summary>
    ''' Set by the serializer on read when the geometrie element is present, and left False
    ''' otherwise.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public geometrieSpecified As Boolean
    
    ''' <summary>
    ''' Same presence rule as geometrie, controlled by matiereSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public matiere As optimumClientVerreDetailsMatiere
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public matiereSpecified As Boolean
    
    ''' <summary>
    ''' False stays meaningful: with photochromieSpecified True, False is written explicitly, and
    ''' with it False the element is absent, so the two states remain distinct.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public photochromie As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public photochromieSpecified As Boolean
    
    ''' <summary>
    ''' Integer text with no Specified flag; Nothing is the only way to leave it out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")>  _
    Public indice As String
    
    ''' <summary>
    ''' Paired with verreTeinteSpecified, following the same present-true, present-false or absent
    ''' rule as photochromie.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public verreTeinte As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public verreTeinteSpecified As Boolean
End Class

''' <summary>
''' Prescription for one lens; every value is an optional String, so numeric format and sign are
''' kept exactly as given, for example a sphere of -1.25 passes through as that text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerrePrescription
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public sphere As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public cylindre As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public axe As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public addition As String
    
    ''' <summary>
    ''' prisme1 with base1 and prisme2 with base2 form two independent pairs; each element is
    ''' omitted when Nothing, and nothing enforces that a prism comes with its base.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public prisme1 As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public base1 As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public prisme2 As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public base2 As String
End Class

''' <summary>
''' Per-lens measurement block: optional text elements plus the nested CRO group.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerreMesures
    
    ''' <summary>
    ''' demiEcartVL and demiEcartVP are separate elements; nothing here ties their values together.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public demiEcartVL As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public demiEcartVP As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public hauteur As String
    
    ''' <summary>
    ''' epaisseur and epaisseurType are independent strings; the serializer does not check that a
    ''' type accompanies a value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public epaisseur As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public epaisseurType As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public diametreSpecial As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public baseSpeciale As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public decentrement As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public axeDecentrement As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public inset As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public distanceVO As String
    
    ''' <summary>
    ''' Nested group; Nothing omits the whole CRO element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public CRO As optimumClientVerreMesuresCRO
End Class

''' <summary>
''' Four optional text values nested under CRO, each omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerreMesuresCRO
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public distance As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public ecart As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public hauteur As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public segment As String
End Class

''' <summary>
''' One supplement entry of a lens; it mixes optional text, typed elements and plain Booleans.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientVerreSupplement
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommercial As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommande As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nom As String
    
    ''' <summary>
    ''' typeSupplement, antiReflet, teinte and natureControle have no Specified companions, unlike
    ''' the options in optimumClientVerreDetails.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public typeSupplement As optimumClientVerreSupplementTypeSupplement
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public antiReflet As optimumClientVerreSupplementAntiReflet
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public teinte As optimumClientVerreSupplementTeinte
    
    ''' <summary>
    ''' Plain Boolean with no Specified flag, so it is always written, as false when never set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public polymerisation As Boolean
    
    ''' <summary>
    ''' Same as polymerisation: always present in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public durci As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public natureControle As optimumClientVerreSupplementNatureControle
    
    ''' <summary>
    ''' Text rather than Boolean, unlike the two flags above, so any value or Nothing is allowed.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public coucheUV As String
End Class

''' <summary>
''' Frame record: identification texts, the solaire flag and the nested boxing and mesures groups.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientMonture
    
    ''' <summary>
    ''' Codes and names are optional text; any may be Nothing and is then omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommercial As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeCommande As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nom As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public marque As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public fabricant As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public codeFabricant As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public coloris As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public taille As String
    
    ''' <summary>
    ''' Always written, false by default, since there is no solaireSpecified flag.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public solaire As Boolean
    
    ''' <summary>
    ''' Nothing omits boxing; an assigned instance writes all four of its values.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public boxing As optimumClientMontureBoxing
    
    ''' <summary>
    ''' Frame angles and shape, a different class from the client and lens mesures.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public mesures As optimumClientMontureMesures
End Class

''' <summary>
''' Four Decimal values initialised to 0; with no DefaultValue and no Specified flag, each is
''' written even when zero.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientMontureBoxing
    
    ''' <summary>
    ''' A new instance writes A as 0 rather than omitting it, the opposite of angleInclinaison,
    ''' which has a DefaultValue.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public A As Decimal = 0
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public B As Decimal = 0
    
    ''' <summary>
    ''' The initialisers matter on read too: a document missing D leaves it at 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public D As Decimal = 0
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public E As Decimal = 0
End Class

''' <summary>
''' Frame geometry as optional text values, so angles are not parsed or range-checked.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumClientMontureMesures
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public angleCap As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public anglePanto As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public angleCourbure As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public formeType As String
End Class

''' <summary>
''' Interface block: identification texts plus the PMS and opticien groups.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumInterface
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nom As String
    
    ''' <summary>
    ''' The element name comes from the field name, so it is written as iType.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public iType As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public appelWS As String
    
    ''' <summary>
    ''' Nothing omits the PMS element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public PMS As optimumInterfacePMS
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public opticien As optimumInterfaceOpticien
End Class

''' <summary>
''' Name and version pair, both optional text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumInterfacePMS
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nomPMS As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public versionPMS As String
End Class

''' <summary>
''' Opticien contact and account group; every value is optional text omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>  _
Public Class optimumInterfaceOpticien
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public login As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public passWord As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public numeroCompte As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public raisonSociale As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public nomResponsable As String
    
    ''' <summary>
    ''' Phone and fax are text, so formatting such as spaces or a leading plus is kept.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public telephone As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public fax As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public mail As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public conseiller As String
End Class

''' <summary>
''' IncludeInSchema False keeps this enum out of any generated schema, and each XmlEnum maps a
''' member to the exact hyphenated XML name it stands for.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=false)>  _
Public Enum ItemsChoiceType
    
    ''' <summary>
    ''' Hyphens are not legal in Visual Basic names, so the member drops them and XmlEnum restores
    ''' the exact text.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("color-based-on-sample")>  _
    colorbasedonsample
    
    <System.Xml.Serialization.XmlEnumAttribute("color-code")>  _
    colorcode
    
    <System.Xml.Serialization.XmlEnumAttribute("color-saturation")>  _
    colorsaturation
    
    <System.Xml.Serialization.XmlEnumAttribute("private-label-color-code")>  _
    privatelabelcolorcode
End Enum

''' <summary>
''' XmlRoot lets this enum be serialized on its own as an addition-refraction-method element; its
''' members carry no XmlEnum, so the XML text equals the member name, for example phoropter.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute("addition-refraction-method", [Namespace]:="", IsNullable:=false)>  _
Public Enum additionrefractionmethod
    
    front
    
    back
    
    worn
    
    phoropter
End Enum

''' <summary>
''' Two values; the XML text must be exactly left or right, matched case-sensitively on read.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute("balance-lens", [Namespace]:="", IsNullable:=false)>  _
Public Enum balancelens
    
    left
    
    right
End Enum

''' <summary>
''' Has no XmlRoot, unlike the enums around it, so it gets no standalone element; the XML text
''' equals the member names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute()>  _
Public Enum bevelShapeType
    
    small
    
    large
    
    nike
    
    special
End Enum

''' <summary>
''' Mixes plain names with mapped texts that contain colons and a space.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute("bevel-position", [Namespace]:="", IsNullable:=false)>  _
Public Enum bevelposition
    
    auto
    
    ''' <summary>
    ''' XmlEnum maps Item12 to 1:2 because a colon cannot appear in a member name; reading 1:2
    ''' yields Item12.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("1:2")>  _
    Item12
    
    ''' <summary>
    ''' Same mapping for 1:1; Item11 and Item12 differ only in the ratio text they stand for.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("1:1")>  _
    Item11
    
    ''' <summary>
    ''' The XML text contains a space, which the member name cannot.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("follow frame")>  _
    followframe
    
    percentage
    
    convex
End Enum

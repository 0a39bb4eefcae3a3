' Lists one lens's order data for XML: quantity, design, design-direction, material and
' progression-zone codes, physical and optical diameters, an optional crib-shape setting, and the
' lens and private-label lens codes.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class lensSideSpecType

    ''' <summary>
    ''' nonNegativeInteger is unbounded in XML Schema, so quantity stays a String and is not
    ''' converted to a number by this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public quantity As String

    ''' <summary>
    ''' Like the other String children, a code left Nothing is omitted on write.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("design-code")> _
    Public designcode As String

    <System.Xml.Serialization.XmlElementAttribute("design-direction-code")> _
    Public designdirectioncode As String

    <System.Xml.Serialization.XmlElementAttribute("material-code")> _
    Public materialcode As String

    <System.Xml.Serialization.XmlElementAttribute("progression-zone-length-code")> _
    Public progressionzonelengthcode As String

    ''' <summary>
    ''' Both diameters are kept as text, so their number format passes through unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("diameter-physical", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public diameterphysical As String

    <System.Xml.Serialization.XmlElementAttribute("diameter-optical", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public diameteroptical As String

    ''' <summary>
    ''' diametercribshape is written only while diametercribshapeSpecified is True, and reading sets
    ''' the flag when the element is present.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("diameter-cribshape", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public diametercribshape As lensSideSpecTypeDiametercribshape

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public diametercribshapeSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("lens-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lenscode As String

    <System.Xml.Serialization.XmlElementAttribute("private-label-lens-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public privatelabellenscode As String
End Class

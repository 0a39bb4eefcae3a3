' Describes a drill-hole: it inherits the polar or cartesian position Item from positionType and
' adds depth, direction, and diameter and referencePoint attributes.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlRootAttribute("drill-hole", [Namespace]:="", IsNullable:=False)> _
Public Class drillingPositionType
    Inherits positionType

    ''' <summary>
    ''' depth is written only while depthSpecified is True, and the serializer sets that flag when
    ''' it reads a depth element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public depth As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public depthSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public direction As drillingDirection

    ''' <summary>
    ''' xs:integer has no size limit, so the diameter is held as text rather than a numeric type.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")> _
    Public diameter As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public referencePoint As referencePointType
End Class

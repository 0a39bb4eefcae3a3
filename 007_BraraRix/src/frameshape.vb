' Describes the frame shape with shape and type codes, an alternative definition, right and left
' side specs, frame DBL data and an optional tracer block. The alternative definition, both sides
' and framedbl are created up front and always serialized. The two codes and tracer start as
' Nothing and are omitted until assigned.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
 XmlRootAttribute("frame-shape", Namespace:="", IsNullable:=False)> _
Partial Public Class frameshape
    Inherits Object

    <XmlElementAttribute("frame-shape-code")> _
    Public frameshapecode As String


    <XmlElementAttribute("frame-shape-alt-definition", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public frameshapealtdefinition As frameShapeAltDefinitionType = New frameShapeAltDefinitionType

    <XmlElementAttribute("frame-type-code")> _
    Public frametypecode As String

    <XmlElementAttribute("frame-shape-right", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public frameshaperight As frameShapeSideSpec = New frameShapeSideSpec

    <XmlElementAttribute("frame-shape-left", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public frameshapeleft As frameShapeSideSpec = New frameShapeSideSpec

    <XmlElementAttribute("frame-dbl")> _
    Public framedbl As framedbl = New framedbl

    Public tracer As tracer

End Class

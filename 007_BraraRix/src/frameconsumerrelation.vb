' Holds the frame-to-consumer relation separately for the right and left sides. Each side is its
' own pre-created frameConsumerRelationSideSpecType, so both side elements are always written and
' the two sides never share one object.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
 XmlRootAttribute("frame-consumer-relation", Namespace:="", IsNullable:=False)> _
Partial Public Class frameconsumerrelation
    Inherits Object

    <XmlElementAttribute("frame-consumer-relation-right", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public frameconsumerrelationright As frameConsumerRelationSideSpecType = New frameConsumerRelationSideSpecType


    <XmlElementAttribute("frame-consumer-relation-left", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public frameconsumerrelationleft As frameConsumerRelationSideSpecType = New frameConsumerRelationSideSpecType

End Class

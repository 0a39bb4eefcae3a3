' Records the previous lens by type, manufacturer, design and progression-zone-length codes, along
' with its prescription. Every field starts as Nothing and is omitted. The instance that consumer
' pre-creates therefore serializes as an empty previous-lens element until it is filled.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("previous-lens", Namespace:="", IsNullable:=False)> _
Partial Public Class previouslens
    Inherits Object

    <System.Xml.Serialization.XmlElementAttribute("lens-type-code")> _
    Public lenstypecode As String

    <System.Xml.Serialization.XmlElementAttribute("manufacturer-code")> _
    Public manufacturercode As String

    <System.Xml.Serialization.XmlElementAttribute("design-code")> _
    Public designcode As String

    <System.Xml.Serialization.XmlElementAttribute("progression-zone-length-code")> _
    Public progressionzonelengthcode As String

    Public prescription As prescription

End Class

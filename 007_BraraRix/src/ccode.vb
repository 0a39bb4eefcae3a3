' Maps the c-code element for XmlSerializer; unlike the size elements, its text is kept as a
' String in Value, and its input-method attribute is bound to inputmethod.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("c-code", [Namespace]:="", IsNullable:=False)> _
Public Class ccode

    <System.Xml.Serialization.XmlAttributeAttribute("input-method")> _
    Public inputmethod As ccodeInputmethod

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As String
End Class

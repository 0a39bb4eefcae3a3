' Maps the a-size XML element for XmlSerializer: the element's Decimal text content goes into
' Value and its unit attribute into unit.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("a-size", [Namespace]:="", IsNullable:=False)> _
Public Class asize

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

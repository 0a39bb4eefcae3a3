' Maps the b-size XML element for XmlSerializer, with the same shape as asize: the Decimal text
' content goes into Value and the unit attribute into unit.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("b-size", [Namespace]:="", IsNullable:=False)> _
Public Class bsize

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

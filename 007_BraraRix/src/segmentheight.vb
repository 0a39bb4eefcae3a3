' Maps the segment-height element for XmlSerializer: the element's Decimal text becomes Value, and
' its unit and type attributes are bound to the fields of the same names.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("segment-height", [Namespace]:="", IsNullable:=False)> _
Public Class segmentheight

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public type As segmentheightType

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

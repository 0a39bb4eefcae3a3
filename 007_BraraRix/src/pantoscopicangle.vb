' Maps the pantoscopic-angle element that frameConsumerRelationSideSpecType embeds: the angle as
' Decimal text in Value, plus a measurementMethod attribute.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("pantoscopic-angle", [Namespace]:="", IsNullable:=False)> _
Public Class pantoscopicangle

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public measurementMethod As pantoscopicangleMeasurementMethod

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

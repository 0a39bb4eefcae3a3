' A Decimal with a unit attribute, reused for horizontal, vertical, radius and moving-length
' values; the XmlRoot name inset applies only when one is serialized as the document root.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlRootAttribute("inset", [Namespace]:="", IsNullable:=False)> _
Public Class metricValueType

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

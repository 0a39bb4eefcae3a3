' Maps the vertical-moving element: the shift amount as Decimal text in Value, with unit and
' direction attributes. posShiftCartesianType pairs it with horizontalmoving.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("vertical-moving", [Namespace]:="", IsNullable:=False)> _
Public Class verticalmoving

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public direction As verticalmovingDirection

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

Imports System.Xml.Serialization

''' <summary>
''' The unit and measurementMethod are attributes, and the distance is the element text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute("cornea-distance", [Namespace]:="", IsNullable:=False)> _
Public Class corneadistance

    ''' <summary>
    ''' XmlSerializer names the attribute after the field when no name is given, so renaming this
    ''' field changes the XML it reads and writes.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    ''' <summary>
    ''' The same naming rule applies here: the attribute stays measurementMethod.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public measurementMethod As corneadistanceMeasurementMethod

    ''' <summary>
    ''' XmlSerializer writes Decimal in invariant culture, so 12.5 becomes "12.5" in any locale; an
    ''' unset value is written as "0".
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

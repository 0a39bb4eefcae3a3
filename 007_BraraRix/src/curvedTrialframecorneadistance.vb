' Represents one measured distance, with the number as element text and its unit and measurement
' method carried as attributes.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True)> _
Public Class curvedTrialframecorneadistance
    Inherits Object

    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute = New unitMetricAttribute

    <XmlAttributeAttribute()> _
    Public measurementMethod As curvedTrialframecorneadistanceMeasurementMethod = New curvedTrialframecorneadistanceMeasurementMethod

    ''' <summary>
    ''' XmlText makes this the element's content: a Value of 12.5 sits between the tags, and unit
    ''' and measurementMethod are attributes on that same element.
    ''' </summary>
    <XmlTextAttribute()> _
    Public Value As Decimal

End Class

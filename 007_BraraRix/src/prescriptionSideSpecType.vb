' Gives one eye's prescription: sphere, cylinder, axis, addition, prism, inset, far and near pupil
' distances, addition refraction method and measured near distance. The same type serves both
' sides. Its root name, prescription-right, applies only when an instance is serialized on its
' own.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlRootAttribute("prescription-right", Namespace:="", IsNullable:=False)> _
Partial Public Class prescriptionSideSpecType
    Inherits Object

    ''' <summary>
    ''' sphere has no ...Specified flag, so it is always written, as 0 when unset.
    ''' </summary>
    Public sphere As Decimal

    Public cylinder As Decimal

    ''' <summary>
    ''' Example: cylinder = -1.25 with this flag left False drops the cylinder element entirely.
    ''' axis and addition follow the same rule with their own flags.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public cylinderSpecified As Boolean

    Public axis As Decimal

    <XmlIgnoreAttribute()> _
    Public axisSpecified As Boolean

    Public addition As Decimal

    <XmlIgnoreAttribute()> _
    Public additionSpecified As Boolean

    Public prism As prism

    Public inset As metricValueType

    <XmlElementAttribute("far-pupil-distance")> _
    Public farpupildistance As farpupildistance

    <XmlElementAttribute("near-pupil-distance")> _
    Public nearpupildistance As nearpupildistance

    <XmlElementAttribute("addition-refraction-method")> _
    Public additionrefractionmethod As additionrefractionmethod

    <XmlIgnoreAttribute()> _
    Public additionrefractionmethodSpecified As Boolean

    <XmlElementAttribute("measured-near-distance")> _
    Public measuredneardistance As measuredneardistance

End Class

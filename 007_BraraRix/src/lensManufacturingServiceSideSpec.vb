' Carries one eye's manufacturing services: thickness limits, addition-down, curved-lens data,
' base curve and forced diameters. Within lensmanufacturingservices it serves both the right and
' left sides. The root name lens-manufacturing-services-right applies only when an instance is
' serialized on its own.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlRootAttribute("lens-manufacturing-services-right", Namespace:="", IsNullable:=False)> _
Partial Public Class lensManufacturingServiceSideSpec
    Inherits Object

    <XmlElementAttribute("center-thickness")> _
    Public centerthickness As centerthickness = New centerthickness

    <XmlElementAttribute("minimum-edge-thickness")> _
    Public minimumedgethickness As minimumedgethickness = New minimumedgethickness

    <XmlElementAttribute("minimum-thickness-at-drillhole")> _
    Public minimumthicknessatdrillhole As minimumthicknessatdrillhole = New minimumthicknessatdrillhole

    ''' <summary>
    ''' This Boolean has no ...Specified flag, so it is always written, as false when unset;
    ''' base-curve below, by contrast, is written only while basecurveSpecified is True.
    ''' </summary>
    <XmlElementAttribute("addition-down")> _
    Public additiondown As Boolean

    Public curved As curved = New curved

    <XmlElementAttribute("base-curve")> _
    Public basecurve As Decimal

    <XmlIgnoreAttribute()> _
    Public basecurveSpecified As Boolean

    ''' <summary>
    ''' Starts as a bare Object, so the element is emitted; its content depends on the runtime type
    ''' of whatever value replaces it.
    ''' </summary>
    <XmlElementAttribute("forced-diameter-physical", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public forceddiameterphysical As Object = New Object

    <XmlElementAttribute("forced-diameter-optical", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public forceddiameteroptical As Object = New Object

End Class

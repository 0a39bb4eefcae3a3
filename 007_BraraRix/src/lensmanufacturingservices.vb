' Groups the manufacturing services for both lenses: a separate pre-created side spec for right
' and left, plus order-wide options for no-thinning prism, slab-off, center thickness
' optimization, weight adjustment and frosting.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
 XmlRootAttribute("lens-manufacturing-services", Namespace:="", IsNullable:=False)> _
Partial Public Class lensmanufacturingservices
    Inherits Object

    <XmlElementAttribute("lens-manufacturing-services-right")> _
    Public lensmanufacturingservicesright As lensManufacturingServiceSideSpec = New lensManufacturingServiceSideSpec

    <XmlElementAttribute("lens-manufacturing-services-left")> _
    Public lensmanufacturingservicesleft As lensManufacturingServiceSideSpec = New lensManufacturingServiceSideSpec

    ''' <summary>
    ''' nothinningprism and slaboff have no ...Specified flag, so they are always written, as false
    ''' by default.
    ''' </summary>
    <XmlElementAttribute("no-thinning-prism")> _
    Public nothinningprism As Boolean

    <XmlElementAttribute("slab-off")> _
    Public slaboff As Boolean

    <XmlElementAttribute("center-thickness-optimization")> _
    Public centerthicknessoptimization As centerthicknessoptimization = New centerthicknessoptimization

    <XmlElementAttribute("weight-adjustment", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public weightadjustment As lensmanufacturingservicesWeightadjustment = New lensmanufacturingservicesWeightadjustment

    ''' <summary>
    ''' weightadjustment is pre-created, yet its element is written only while this flag is True, so
    ''' filling its fields alone leaves the output unchanged.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public weightadjustmentSpecified As Boolean

    Public frosted As frosted

    ''' <summary>
    ''' frosted follows the same rule: its element appears only while this flag is True.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public frostedSpecified As Boolean

End Class

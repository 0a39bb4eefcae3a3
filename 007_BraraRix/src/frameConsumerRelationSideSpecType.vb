' Groups one side's measurements for XML: a decentration shift, any number of offcenter values,
' eye-point and segment heights, cornea distance, pantoscopic angle and two optional frame angles.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class frameConsumerRelationSideSpecType

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public decentration As posShiftType

    ''' <summary>
    ''' Serialized as repeated offcenter elements with no wrapper element; Nothing or an empty array
    ''' writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("offcenter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public offcenter() As offcenterType

    ''' <summary>
    ''' These four reference-type children, like decentration, are simply omitted when left Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("eye-point-height")> _
    Public eyepointheight As eyepointheight

    <System.Xml.Serialization.XmlElementAttribute("segment-height")> _
    Public segmentheight As segmentheight

    <System.Xml.Serialization.XmlElementAttribute("cornea-distance")> _
    Public corneadistance As corneadistance

    <System.Xml.Serialization.XmlElementAttribute("pantoscopic-angle")> _
    Public pantoscopicangle As pantoscopicangle

    ''' <summary>
    ''' Both Decimal angles are optional: each is written only when its Specified flag is True, and
    ''' reading sets that flag when the element appears, so setting the value alone leaves it out of
    ''' the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("frame-curvature-angle", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public framecurvatureangle As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public framecurvatureangleSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("frame-face-form-angle", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public framefaceformangle As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public framefaceformangleSpecified As Boolean
End Class

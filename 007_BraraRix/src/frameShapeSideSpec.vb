' Collects one side's frame shape data for XML: the a, b and ed sizes, the c-code, and any number
' of drill-hole and drill-gap entries.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class frameShapeSideSpec

    <System.Xml.Serialization.XmlElementAttribute("a-size")> _
    Public asize As asize

    <System.Xml.Serialization.XmlElementAttribute("b-size")> _
    Public bsize As bsize

    <System.Xml.Serialization.XmlElementAttribute("c-code")> _
    Public ccode As ccode

    <System.Xml.Serialization.XmlElementAttribute("ed-size")> _
    Public edsize As edsize

    ''' <summary>
    ''' Both arrays serialize as repeated elements without a wrapper, and Nothing writes none of
    ''' them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("drill-hole")> _
    Public drillhole() As drillingPositionType

    <System.Xml.Serialization.XmlElementAttribute("drill-gap")> _
    Public drillgap() As drillgap
End Class

' Expresses a position shift as separate horizontal-moving and vertical-moving elements, each with
' its own unit and direction; either left Nothing is omitted.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class posShiftCartesianType

    <System.Xml.Serialization.XmlElementAttribute("horizontal-moving")> _
    Public horizontalmoving As horizontalmoving

    <System.Xml.Serialization.XmlElementAttribute("vertical-moving")> _
    Public verticalmoving As verticalmoving
End Class

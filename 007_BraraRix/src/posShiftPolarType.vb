' Expresses a shift as a direction and a length; movingdirection is a plain Decimal with no
' Specified flag, so it is always written, as 0 if never set.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class posShiftPolarType

    <System.Xml.Serialization.XmlElementAttribute("moving-direction")> _
    Public movingdirection As Decimal

    <System.Xml.Serialization.XmlElementAttribute("moving-length")> _
    Public movinglength As metricValueType
End Class

' Pairs the right and left treatment sets as lens-treatments-right and lens-treatments-left; a
' side left Nothing is not written, so one side can be sent alone.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class treatmentsType

    <System.Xml.Serialization.XmlElementAttribute("lens-treatments-right", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lenstreatmentsright As treatmentSideSpecType

    <System.Xml.Serialization.XmlElementAttribute("lens-treatments-left", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lenstreatmentsleft As treatmentSideSpecType
End Class

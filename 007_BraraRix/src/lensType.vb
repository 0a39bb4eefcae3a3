' Pairs the right and left lens specifications as lens-right and lens-left, both lensSideSpecType;
' a side left Nothing is not written, so one side can be sent alone.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class lensType

    <System.Xml.Serialization.XmlElementAttribute("lens-right", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lensright As lensSideSpecType

    <System.Xml.Serialization.XmlElementAttribute("lens-left", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lensleft As lensSideSpecType
End Class

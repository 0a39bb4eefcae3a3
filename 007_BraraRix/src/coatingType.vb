' Describes one coating entry in XML as two unqualified string children, coating-code and
' private-label-coating-code; a field left Nothing is omitted when written.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class coatingType

    <System.Xml.Serialization.XmlElementAttribute("coating-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public coatingcode As String

    <System.Xml.Serialization.XmlElementAttribute("private-label-coating-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public privatelabelcoatingcode As String
End Class

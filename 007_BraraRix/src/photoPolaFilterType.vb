' Describes one photo-pola-filter entry as two unqualified string children, the filter code and
' its private-label code; either left Nothing is omitted when written.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class photoPolaFilterType

    <System.Xml.Serialization.XmlElementAttribute("photo-pola-filter-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public photopolafiltercode As String

    <System.Xml.Serialization.XmlElementAttribute("private-label-photo-pola-filter-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public privatelabelphotopolafiltercode As String
End Class

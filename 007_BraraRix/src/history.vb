' Holds history entries as an array marked only with XmlElementAttribute, so each entry becomes a
' repeated history-entry element directly under history, with no wrapper; a Nothing array writes
' none.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
XmlRootAttribute(Namespace:="", IsNullable:=False)> _
Partial Public Class history
    Inherits Object

    <XmlElementAttribute("history-entry")> _
    Public historyentry() As historyentry
End Class

' Describes a consultant by number, person and contact. Person and contact are created up front,
' so a fresh instance always serializes both elements, even when they are empty, while
' consultant-number is omitted until set.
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
Partial Public Class consultant
    Inherits Object

    <XmlElementAttribute("consultant-number")> _
    Public consultantnumber As String

    Public person As person = New person

    Public contact As contactType = New contactType

End Class

' Groups the warranty owner's person, address and contact under one element; all three start as
' Nothing, so each child appears only once it is assigned.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class commercialWarrantyowner
    Inherits Object

    Public person As person

    Public address As addressType

    Public contact As contactType

End Class

' Describes a person by gender, title, first and last name and an optional birthday, each
' serialized as a child element.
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
Partial Public Class person
    Inherits Object

    Public gender As genderType

    Public title As String

    <XmlElementAttribute("first-name")> _
    Public firstname As String

    <XmlElementAttribute("last-name")> _
    Public lastname As String

    ''' <summary>
    ''' DataType date writes only the calendar date, so any time of day stored in birthday is
    ''' dropped; the element appears only while birthdaySpecified is True.
    ''' </summary>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
    Public birthday As Date

    <XmlIgnoreAttribute()> _
    Public birthdaySpecified As Boolean

End Class

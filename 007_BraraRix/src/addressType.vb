' Maps an address element to public fields for XML serialization. The street, zip, city and code
' fields become child elements, while addresscode is written as an address-code attribute on the
' address element itself.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlRootAttribute("address", Namespace:="", IsNullable:=False)> _
Public Class addressType
    Inherits Object

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public street As String

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public street2 As String

    Public zip As String

    Public city As String

    <XmlElementAttribute("county-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public countycode As Object

    <XmlElementAttribute("country-code")> _
    Public countrycode As String

    <XmlAttributeAttribute("address-code")> _
    Public addresscode As String

End Class

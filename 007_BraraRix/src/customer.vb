' Lists the ordering customer's number, name, contact and consultant, together with three
' addresses: general, billing and shipping. Each address is its own addressType instance, so
' editing the billing address leaves the shipping address untouched. All nested objects are
' pre-created and always serialized.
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
Partial Public Class customer
    Inherits Object

    <XmlElementAttribute("customer-number")> _
    Public customernumber As String

    <XmlElementAttribute("customer-name")> _
    Public customername As String

    Public address As addressType = New addressType

    <XmlElementAttribute("billing-address")> _
    Public billingaddress As addressType = New addressType

    <XmlElementAttribute("shipping-address")> _
    Public shippingaddress As addressType = New addressType

    Public contact As contactType = New contactType

    Public consultant As consultant = New consultant

End Class

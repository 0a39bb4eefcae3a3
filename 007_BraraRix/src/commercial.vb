' Holds the commercial part of a lens order as public fields that XmlSerializer turns into
' hyphenated child elements: codes, order type, reference and balance lens, order date, delivery
' time, giveaways, warranty data, prices and total. Optional value fields are paired with an
' XmlIgnore Boolean named ...Specified. The serializer writes the paired element only while that
' flag is True, and it sets the flag when it reads the element back. Reference fields start as
' Nothing here, so their elements are omitted until something is assigned.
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
Partial Public Class commercial
    Inherits Object

    Public commission As String

    <XmlElementAttribute("manufacturing-type")> _
    Public manufacturingtype As manufacturingtype

    <XmlIgnoreAttribute()> _
    Public manufacturingtypeSpecified As Boolean

    <XmlElementAttribute("desired-warehouse", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public desiredwarehouse As String

    <XmlElementAttribute("order-type", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ordertype As commercialOrdertype

    <XmlElementAttribute("reference-lens")> _
    Public referencelens As referencelens

    <XmlIgnoreAttribute()> _
    Public referencelensSpecified As Boolean

    <XmlElementAttribute("balance-lens")> _
    Public balancelens As balancelens

    <XmlIgnoreAttribute()> _
    Public balancelensSpecified As Boolean

    <XmlElementAttribute("grid-id", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public gridid As Integer

    ''' <summary>
    ''' Example: gridid = 0 with this flag True writes &lt;grid-id&gt;0&lt;/grid-id&gt;; with the
    ''' flag False no grid-id element appears at all.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public grididSpecified As Boolean

    <XmlElementAttribute("bundle-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public bundlecode As String

    <XmlElementAttribute("campaign-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public campaigncode As String

    <XmlElementAttribute("voucher-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public vouchercode As String

    ''' <summary>
    ''' Has no DataType, so it is written as a full xs:dateTime that keeps the time of day.
    ''' </summary>
    <XmlElementAttribute("order-date-time")> _
    Public orderdatetime As Date

    <XmlIgnoreAttribute()> _
    Public orderdatetimeSpecified As Boolean

    <XmlElementAttribute("estimated-delivery-time")> _
    Public estimateddeliverytime As estimateddeliverytime

    ''' <summary>
    ''' There is no XmlArrayAttribute, so the items sit inside a wrapper element named giveaways,
    ''' with one giveaway-code element per string; a Nothing array omits the wrapper.
    ''' </summary>
    <XmlArrayItemAttribute("giveaway-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public giveaways() As String

    <XmlElementAttribute("warranty-card", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public warrantycard As commercialWarrantycard

    <XmlIgnoreAttribute()> _
    Public warrantycardSpecified As Boolean

    <XmlElementAttribute("warranty-owner", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public warrantyowner As commercialWarrantyowner

    Public prices As prices

    Public total As total

    <XmlElementAttribute("customer-comments")> _
    Public customercomments As String

End Class

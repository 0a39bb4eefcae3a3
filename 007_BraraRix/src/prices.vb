' Holds the right and left price lists and the currency for an order's prices element.
Imports System.Xml.Serialization

<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class prices
    ''' <summary>
    ''' Each array is written inside its own wrapper, prices-right or prices-left, with one price
    ''' element per item; a Nothing array omits its wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute("prices-right"), System.Xml.Serialization.XmlArrayItemAttribute("price", IsNullable:=False)> _
    Public pricesright() As price

    <System.Xml.Serialization.XmlArrayAttribute("prices-left"), System.Xml.Serialization.XmlArrayItemAttribute("price", IsNullable:=False)> _
    Public pricesleft() As price

    ''' <summary>
    ''' The currency is written as an attribute on the prices element, not as a child.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public currency As currencyType

End Class

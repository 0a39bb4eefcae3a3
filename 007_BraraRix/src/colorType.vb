' Holds a color element's content as an ordered list of children, each being color-code,
' color-based-on-sample, private-label-color-code or color-saturation.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class colorType

    ''' <summary>
    ''' Two choices are both String, so runtime type alone cannot tell color-code from
    ''' private-label-color-code; XmlChoiceIdentifier takes each item's element name from
    ''' ItemsElementName.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("color-code", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlElementAttribute("color-based-on-sample", GetType(Boolean), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlElementAttribute("private-label-color-code", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlElementAttribute("color-saturation", GetType(Integer), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")> _
    Public Items() As Object

    ''' <summary>
    ''' Parallel to Items and never written itself: ItemsElementName(i) names the element for
    ''' Items(i), so both arrays must keep the same length and order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ItemsElementName"), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ItemsElementName() As ItemsChoiceType
End Class

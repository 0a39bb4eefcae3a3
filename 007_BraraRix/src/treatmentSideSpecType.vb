' Lists one side's treatments for XML: any number of coating elements, one color and any number of
' photo-pola-filter elements. The arrays repeat without a wrapper element, and Nothing writes
' none.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class treatmentSideSpecType

    <System.Xml.Serialization.XmlElementAttribute("coating", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public coating() As coatingType

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public color As colorType

    <System.Xml.Serialization.XmlElementAttribute("photo-pola-filter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public photopolafilter() As photoPolaFilterType
End Class

' Maps a contact element with phone, mobilePhone, fax and email children, each a String that is
' left out while it is Nothing.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

''' <summary>
''' The name contact applies only when this type is the document root; as a field of another class
''' it takes that field's element name.
''' </summary>
<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlRootAttribute("contact", Namespace:="", IsNullable:=False)> _
Public Class contactType
    Inherits Object

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public phone As String

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public mobilePhone As String

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public fax As String

    Public email As String

End Class

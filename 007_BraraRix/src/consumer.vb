' Carries the end consumer's data for serialization: consent flag, number, person, address,
' contact, lifestyle requirements and previous lens. Person, address, contact and previous lens
' are pre-created, so their elements always appear; the requirements array is not and stays absent
' until assigned.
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
Partial Public Class consumer
    Inherits Object

    <XmlElementAttribute("data-storage-agreed", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public datastorageagreed As Boolean

    ''' <summary>
    ''' Example: datastorageagreed = False with this flag True writes data-storage-agreed as false;
    ''' with the flag False the element is omitted.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public datastorageagreedSpecified As Boolean

    <XmlElementAttribute("consumer-number")> _
    Public consumernumber As String

    Public person As person = New person

    Public address As addressType = New addressType

    Public contact As contactType = New contactType

    <XmlArrayItemAttribute("lifestyle-requirement", IsNullable:=False)> _
    <XmlArrayAttribute("lifestyle-requirements")> _
    Public lifestylerequirements() As lifestylerequirement

    <XmlElementAttribute("previous-lens")> _
    Public previouslens As previouslens = New previouslens

End Class

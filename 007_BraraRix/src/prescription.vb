' Holds the right and left prescriptions as two prescriptionSideSpecType fields.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

''' <summary>
''' Both sides start as Nothing, so a new prescription serializes as an empty element until each
''' side is assigned.
''' </summary>
<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
 XmlRootAttribute(Namespace:="", IsNullable:=False)> _
Public Class prescription
    Inherits Object

    <XmlElementAttribute("prescription-right")> _
    Public prescriptionright As prescriptionSideSpecType

    <XmlElementAttribute("prescription-left")> _
    Public prescriptionleft As prescriptionSideSpecType

End Class

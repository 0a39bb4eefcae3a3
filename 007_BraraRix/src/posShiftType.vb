' Wraps a position shift given in either polar or cartesian form.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class posShiftType

    ''' <summary>
    ''' The serializer picks the polar or cartesian element name from Item's runtime type; any other
    ''' type cannot be serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("polar", GetType(posShiftPolarType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlElementAttribute("cartesian", GetType(posShiftCartesianType), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Item As Object
End Class

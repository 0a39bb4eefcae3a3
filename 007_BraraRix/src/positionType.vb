' Base position with the same polar-or-cartesian choice, made by Item's runtime type; XmlInclude
' lets a drillingPositionType be serialized where a positionType is declared.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(drillingPositionType))> _
Public Class positionType

    <System.Xml.Serialization.XmlElementAttribute("polar", GetType(positionTypePolar), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlElementAttribute("cartesian", GetType(positionTypeCartesian), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Item As Object
End Class

' One offcenter value: Decimal text plus a direction attribute, written only while
' directionSpecified is True and flagged True on read when present.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class offcenterType

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public direction As offcenterDirectionType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public directionSpecified As Boolean

    <System.Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
End Class

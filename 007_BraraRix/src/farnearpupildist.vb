' Pairs a pupil-distance element with an optional type that says whether the distance is monocular
' or binocular.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class farnearpd
    Inherits Object

    <XmlElementAttribute("pupil-distance")> _
    Public pd As pupildistance

    Public type As farnearpdType

    ''' <summary>
    ''' The type element is written only while this flag is True, so the enum default Monocular is
    ''' not emitted from a fresh instance.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public typeSpecified As Boolean
End Class

''' <summary>
''' The enum values serialize as the lowercase words monocular and binocular.
''' </summary>
<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 XmlTypeAttribute(Namespace:="", AnonymousType:=True)> _
Public Enum farnearpdType

    <XmlEnumAttribute("monocular")> _
    Monocular

    <XmlEnumAttribute("binocular")> _
    Binocular

End Enum

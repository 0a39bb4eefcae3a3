' Gives a curved lens's effective sphere, cylinder, axis and compensation prism, plus the
' trial-frame-to-cornea distance and curved-mounting data, as child elements.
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
Partial Public Class curved
    Inherits Object

    ''' <summary>
    ''' The four Decimal fields have no ...Specified flag, so each is always written, and an unset
    ''' one appears as 0.
    ''' </summary>
    <XmlElementAttribute("effective-sphere", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public effectivesphere As Decimal

    <XmlElementAttribute("effective-cylinder", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public effectivecylinder As Decimal

    <XmlElementAttribute("effective-axis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public effectiveaxis As Decimal

    <XmlElementAttribute("compensation-prism", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public compensationprism As Decimal

    ''' <summary>
    ''' Both nested objects are created here, so their elements are always emitted, with default
    ''' content if nothing has been filled in.
    ''' </summary>
    <XmlElementAttribute("trial-frame-cornea-distance", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public trialframecorneadistance As curvedTrialframecorneadistance = New curvedTrialframecorneadistance

    <XmlElementAttribute("curved-mounting", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public curvedmounting As curvedCurvedmounting = New curvedCurvedmounting

End Class

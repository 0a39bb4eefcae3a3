' Is the lens-order document root that ties a whole order together: settings, customer, consumer,
' prescription, lens, manufacturing services, treatments, frame relation and shape, frame services
' and commercial data. Every section is created in its field initializer. Serializing a new
' lensOrder therefore yields a complete skeleton of section elements for callers to fill in.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

<GeneratedCodeAttribute("xsd", "4.0.30319.17929"), _
 SerializableAttribute(), _
 DebuggerStepThroughAttribute(), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(AnonymousType:=True), _
 XmlRootAttribute("lens-order", Namespace:="", IsNullable:=False)> _
Partial Public Class lensOrder
    Inherits Object

    Public settings As settings = New settings

    Public customer As customer = New customer

    Public consumer As consumer = New consumer

    Public prescription As prescription = New prescription

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lens As lensType = New lensType

    <XmlElementAttribute("lens-manufacturing-services")> _
    Public lensmanufacturingservices As lensmanufacturingservices = New lensmanufacturingservices

    <XmlElementAttribute("lens-treatments", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lenstreatments As treatmentsType = New treatmentsType

    <XmlElementAttribute("frame-consumer-relation")> _
    Public frameconsumerrelation As frameconsumerrelation = New frameconsumerrelation

    <XmlElementAttribute("frame-shape")> _
    Public frameshape As frameshape = New frameshape

    <XmlElementAttribute("lens-frame-services")> _
    Public lensframeservices As lensframeservices = New lensframeservices

    Public commercial As commercial = New commercial

    ''' <summary>
    ''' The order number is an attribute mapped to xsd integer but held as a String, so its digits
    ''' are written as given.
    ''' </summary>
    <XmlAttributeAttribute(DataType:="integer")> _
    Public number As String

End Class

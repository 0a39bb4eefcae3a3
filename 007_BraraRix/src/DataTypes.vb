Imports System.Xml.Serialization

'---------------------------------------------------------------------------
' DataTypes67
'---------------------------------------------------------------------------

'<xsd:complexType name="positionTypePolar">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), XmlTypeAttribute(AnonymousType:=True), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class positionTypePolar
    '<xsd:element name="direction" type="decimal" form="unqualified"/>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public direction As Decimal

    '<xsd:element name="length" type="metricValueType" form="unqualified"/>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public length As metricValueType

End Class 'positionTypePolar
'</xsd:complexType>


'<xsd:element name="drill-gap">
<System.SerializableAttribute(), _
 XmlRootAttribute("drill-gap", Namespace:="", IsNullable:=False), _
 XmlTypeAttribute(AnonymousType:=True), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class drillgap
    '<xsd:element name="start-point" type="drillingPositionType" form="unqualified"/>
    <XmlElementAttribute("start-point", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public startpoint As drillingPositionType

    '<xsd:element name="end-point" type="drillingPositionType" form="unqualified"/>
    <XmlElementAttribute("end-point", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public endpoint As drillingPositionType

End Class 'drillgap
'</xsd:element>


'<xsd:complexType name="engravingPositionType">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class engravingPositionType
    '<xsd:element name="position" type="positionType" form="unqualified"/>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public position As positionType

    '<xsd:element name="engraving-text" type="string" form="unqualified"/>
    <XmlElementAttribute("engraving-text", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public engravingtext As String

    '<xsd:element name="engraving-symbol-code" type="string" form="unqualified"/>
    <XmlElementAttribute("engraving-symbol-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public engravingsymbolcode As String

    '<xsd:attribute name="referencePoint" type="referencePointType"/>
    <XmlAttributeAttribute()> _
    Public referencePoint As referencePointType

End Class 'engravingPositionType
'</xsd:complexType>


'<xsd:complexType name="logMessageType">
<System.SerializableAttribute(), _
  System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class logMessageType
    '<xsd:attribute name="message-type" type="logMessageLevelType"/>
    <XmlAttributeAttribute("message-type")> _
    Public messagetype As logMessageLevelType

    ''' <summary>
    ''' messagetype is written as the "message-type" attribute only while this flag is True.
    ''' Because the field is not nullable, it would otherwise always be written, carrying the
    ''' enum's default member. On read, the flag is True only when the attribute was present. A
    ''' False flag means no level was given, and messagetype then holds the default member
    ''' rather than a level from the document.
    ''' </summary>
    <XmlIgnore()> _
    Public messagetypeSpecified As Boolean

    ''' <summary>
    ''' XmlText makes this string the text content of the message element itself, next to the
    ''' message-type attribute. A class may hold only one XmlText member. Adding an XmlElement
    ''' member here would turn the element into mixed content, which the schema does not allow.
    ''' When Value is Nothing, no text is written and the element is empty.
    ''' </summary>
    <XmlTextAttribute()> _
    Public Value As String

End Class 'logMessageType
'</xsd:complexType>


'<xsd:complexType name="tracerRawData">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class tracerRawData
    '<xsd:attribute name="format" type="tracerDataFormatAttr"/>
    <XmlAttributeAttribute()> _
    Public format As tracerDataFormatAttr

    '<xsd:anyAttribute namespace="##other"/>
    '<xsd:attribute name="formatVersion" type="string"/>
    <XmlAttributeAttribute()> _
    Public formatVersion As String

    '<xsd:simpleContent>
    '<xsd:extension base="freeString">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As String
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'tracerRawData
'</xsd:complexType>


'<xsd:element name="grooving-right">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 XmlRootAttribute("grooving-right", Namespace:="", IsNullable:=False), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class groovingSideSpecType
    '<xsd:element name="groove-position">
    <XmlElementAttribute("groove-position")> _
    Public grooveposition As grooveposition

    '<xsd:element name="groove-color-code" type="string"/>
    <XmlElementAttribute("groove-color-code")> _
    Public groovecolorcode As String

    '<xsd:element name="groove-code" type="string" form="unqualified"/>
    <XmlElementAttribute("groove-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public groovecode As String

End Class 'groovingSideSpecType
'</xsd:element>


'<xsd:element name="vertical-diopter">
<System.SerializableAttribute(), _
XmlRootAttribute("vertical-diopter", Namespace:="", IsNullable:=False), _
 XmlTypeAttribute(AnonymousType:=True), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class verticaldiopter
    '<xsd:attribute name="direction" type="verticaldiopterDirection"/>
    <XmlAttributeAttribute()> _
    Public direction As verticaldiopterDirection

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'verticaldiopter
'</xsd:element>


'<xsd:element name="total-price">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 XmlRootAttribute("total-price", Namespace:="", IsNullable:=False), _
XmlTypeAttribute(AnonymousType:=True), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class totalprice
    '<xsd:element name="recommended-sales-price" type="decimal">
    <XmlElementAttribute("recommended-sales-price")> _
    Public recommendedsalesprice As Decimal


    '<xsd:element name="list-purchasing-price" type="decimal">
    <XmlElementAttribute("list-purchasing-price")> _
    Public listpurchasingprice As Decimal

    '<xsd:element name="assumed-discount" type="decimal" minOccurs="0">
    <XmlElementAttribute("assumed-discount")> _
    Public assumeddiscount As Decimal

    ''' <summary>
    ''' assumed-discount is minOccurs="0", but a Decimal cannot be Nothing. This flag therefore
    ''' decides whether the element is written at all. Setting assumeddiscount to 5 while the
    ''' flag stays False drops the value silently. Leaving the flag True with the default writes
    ''' &lt;assumed-discount&gt;0&lt;/assumed-discount&gt;, which states a zero discount rather
    ''' than no discount. After reading, a False flag means the element was absent and
    ''' assumeddiscount is left at 0. recommendedsalesprice and listpurchasingprice have no
    ''' flag, so they are always written, even when 0. The name must stay exactly
    ''' assumeddiscount plus "Specified", or the serializer no longer links the two.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public assumeddiscountSpecified As Boolean

    '<xsd:attribute name="currency" type="currencyType"/>
    <XmlAttributeAttribute()> _
    Public currency As currencyType

End Class 'totalprice
'</xsd:element>


'<xsd:element name="total-price-fixed">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 XmlRootAttribute("total-price-fixed", Namespace:="", IsNullable:=False), _
 XmlTypeAttribute(AnonymousType:=True), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class totalpricefixed
    '<xsd:element name="price-exclusive-vat" type="decimal">
    <XmlElementAttribute("price-exclusive-vat")> _
    Public priceexclusivevat As Decimal

    '<xsd:element name="vat-percentage" type="decimal">
    <XmlElementAttribute("vat-percentage")> _
    Public vatpercentage As Decimal

    '<xsd:element name="vat-amount" type="decimal">
    <XmlElementAttribute("vat-amount")> _
    Public vatamount As Decimal

    '<xsd:element name="price-inclusive-vat" type="decimal">
    <XmlElementAttribute("price-inclusive-vat")> _
    Public priceinclusivevat As Decimal

    '<xsd:attribute name="currency" type="currencyType"/>
    <XmlAttributeAttribute()> _
    Public currency As currencyType

End Class 'totalpricefixed
'</xsd:element>


'<xsd:element name="total">
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
 XmlTypeAttribute(AnonymousType:=True), System.ComponentModel.DesignerCategoryAttribute("code"), _
 XmlRootAttribute(Namespace:="", IsNullable:=False), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class total
    '<xsd:choice>
    <XmlElementAttribute("total-price-fixed", GetType(totalpricefixed)), XmlElementAttribute("total-price", GetType(totalprice))> _
    Public Item As Object

End Class 'total
'</xsd:element>


'<xsd:complexType name="prism">
<System.SerializableAttribute(), _
 XmlTypeAttribute(AnonymousType:=True), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class prism
    '<xsd:choice>
    '<xsd:element name="polar">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="base-angle" type="decimal"/>
    '<xsd:element name="resulting-prism" type="decimal"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    '<xsd:element name="cartesian">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="horizontal-diopter">
    '<xsd:complexType>
    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:attribute name="direction" type="horizontaldiopterDirection"/>
    '</xsd:extension>
    '</xsd:simpleContent>
    '</xsd:complexType>
    '</xsd:element>
    '<xsd:element name="vertical-diopter">
    '<xsd:complexType>
    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:attribute name="direction" type="verticaldiopterDirection"/>
    '</xsd:extension>
    '</xsd:simpleContent>
    '</xsd:complexType>
    '</xsd:element>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    '</xsd:choice>

    '<xsd:choice>
    <XmlElementAttribute("polar", GetType(polar)), XmlElementAttribute("cartesian", GetType(cartesian))> _
    Public Item As Object

End Class 'prism
'</xsd:complexType>


'<xsd:complexType>
'<xsd:element name="horizontal-diopter"/>
'<xsd:element name="vertical-diopter"/>
'</xsd:complexType>
<System.SerializableAttribute(), _
 XmlTypeAttribute(AnonymousType:=True), System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class cartesian
    '<xsd:element name="horizontal-diopter">
    '<xsd:complexType>
    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:attribute name="direction" type="horizontaldiopterDirection"/>
    '</xsd:extension>
    '</xsd:simpleContent>
    '</xsd:complexType>
    '</xsd:element>
    <XmlElementAttribute("horizontal-diopter")> _
    Public horizontaldiopter As horizontaldiopter

    '<xsd:element name="vertical-diopter">
    '<xsd:complexType>
    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:attribute name="direction" type="verticaldiopterDirection"/>
    '</xsd:extension>
    '</xsd:simpleContent>
    '</xsd:complexType>
    '</xsd:element>
    <XmlElementAttribute("vertical-diopter")> _
    Public verticaldiopter As verticaldiopter


End Class 'cartesian
'</xsd:complexType>


'<xsd:element name="horizontal-diopter">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="direction" type="horizontaldiopterDirection"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute(), Xml.Serialization.XmlRootAttribute("horizontal-diopter", Namespace:="", IsNullable:=False)> _
Public Class horizontaldiopter
    '<xsd:attribute name="direction" type="horizontaldiopterDirection"/>
    <Xml.Serialization.XmlAttributeAttribute()> _
    Public direction As horizontaldiopterDirection

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <Xml.Serialization.XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'horizontaldiopter
'</xsd:element>


'<xsd:complexType>
'<xsd:element name="base-angle" type="decimal"/>
'<xsd:element name="resulting-prism" type="decimal"/>
'</xsd:complexType>
<System.SerializableAttribute(), Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False)> _
Public Class polar
    '<xsd:element name="base-angle" type="decimal"/>
    <Xml.Serialization.XmlElementAttribute("base-angle")> _
    Public baseangle As Decimal

    '<xsd:element name="resulting-prism" type="decimal"/>
    <Xml.Serialization.XmlElementAttribute("resulting-prism")> _
    Public resultingprism As Decimal

End Class 'polar
'</xsd:complexType>


'<xsd:element name="minimum-edge-thickness">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("minimum-edge-thickness", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class minimumedgethickness
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'minimumedgethickness
'</xsd:element>


'<xsd:element name="minimum-thickness-at-drillhole">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("minimum-thickness-at-drillhole", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class minimumthicknessatdrillhole
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'minimumthicknessatdrillhole
'</xsd:element>


'<xsd:element name="center-thickness-optimization">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="boolean">
'<xsd:attribute name="measurementMethod" type="centerthicknessoptimizationMeasurementMethod"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("center-thickness-optimization", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class centerthicknessoptimization
    '<xsd:attribute name="measurementMethod" type="centerthicknessoptimizationMeasurementMethod"/>
    <XmlAttributeAttribute()> _
    Public measurementMethod As centerthicknessoptimizationMeasurementMethod

    '<xsd:simpleContent>
    '<xsd:extension base="boolean">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Boolean
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'centerthicknessoptimization
'</xsd:element>


'<xsd:element name="measured-near-distance">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("measured-near-distance", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class measuredneardistance
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'measuredneardistance
'</xsd:element>


'<xsd:element name="near-pupil-distance">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("near-pupil-distance", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class nearpupildistance
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'nearpupildistance
'</xsd:element>


'<xsd:element name="lifestyle-requirements">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="lifestyle-requirement" type="freeString"
'minOccurs="0" maxOccurs="unbounded"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("lifestyle-requirements", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class lifestylerequirements
    '<xsd:element name="lifestyle-requirement" type="freeString"
    'minOccurs="0" maxOccurs="unbounded"/>
    <XmlElementAttribute("lifestyle-requirement")> _
    Public lifestylerequirement() As lifestylerequirement

End Class 'lifestylerequirements
'</xsd:element>


'<xsd:element name="lifestyle-requirement" type="freeString" minOccurs="0" maxOccurs="unbounded"/>
'<xsd:complexType name="freeString">
'<xsd:simpleContent>
'<xsd:extension base="string">
'<xsd:attribute name="code" type="string"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
<System.SerializableAttribute(), Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute(), Xml.Serialization.XmlRootAttribute("lifestyle-requirement", Namespace:="", IsNullable:=False)> _
Public Class lifestylerequirement
    '<xsd:attribute name="code" type="string"/>
    <Xml.Serialization.XmlAttributeAttribute()> _
    Public code As String

    '<xsd:anyAttribute namespace="##other"/>
    '<xsd:simpleContent>
    '<xsd:extension base="string">
    '<xsd:sequence/>
    <Xml.Serialization.XmlTextAttribute()> _
    Public Value As String
    '</xsd:extension>
    '</xsd:simpleContent>

End Class 'lifestylerequirement
'</xsd:element>


'<xsd:element name="frame-dbl">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("frame-dbl", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class framedbl
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>


'<xsd:element name="far-pupil-distance">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute" />
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("far-pupil-distance", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class farpupildistance
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute" />
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>


'<xsd:element name="remote-edging">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="boolean">
'<xsd:attribute name="quality" type="string"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("remote-edging", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class remoteedging
    '<xsd:attribute name="quality" type="string"/>
    <XmlAttributeAttribute()> _
    Public quality As String

    '<xsd:simpleContent>
    '<xsd:extension base="boolean">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Boolean
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>


'<xsd:element name="edge-thickness">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute" />
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("edge-thickness", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class edgethickness
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute" />
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>

'<xsd:element name="estimated-delivery-time">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="positiveInteger">
'<xsd:attribute name="unit" type="unitPeriodAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("estimated-delivery-time", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class estimateddeliverytime
    '<xsd:attribute name="unit" type="unitPeriodAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitPeriodAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="positiveInteger">
    '<xsd:sequence/>
    <XmlTextAttribute(DataType:="integer")> _
    Public Value As String
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>


'<xsd:element name="giveaways">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="giveaway-code" form="unqualified" type="string" minOccurs="0" maxOccurs="unbounded"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class giveaways
    '<xsd:element name="giveaway-code" form="unqualified" type="string" minOccurs="0" maxOccurs="unbounded"/>
    <XmlElementAttribute("giveaway-code", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public giveawaycode() As String

End Class


'<xsd:element name="chamfering">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="chamferIntensity">
'<xsd:attribute name="chamfer-side" type="chamferingChamferside"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class chamfering
    '<xsd:attribute name="chamfer-side" type="chamferingChamferside"/>
    <XmlAttributeAttribute("chamfer-side")> _
    Public chamferside As chamferingChamferside

    '<xsd:simpleContent>
    '<xsd:extension base="chamferIntensity">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As chamferIntensity
    '</xsd:extension>
    '</xsd:simpleContent>

End Class


'<xsd:element name="center-thickness">
'<xsd:complexType>
'<xsd:simpleContent>
'<xsd:extension base="decimal">
'<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
'</xsd:extension>
'</xsd:simpleContent>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("center-thickness", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class centerthickness
    '<xsd:attribute name="unit" default="mm" type="unitMetricAttribute"/>
    <XmlAttributeAttribute()> _
    Public unit As unitMetricAttribute

    '<xsd:simpleContent>
    '<xsd:extension base="decimal">
    '<xsd:sequence/>
    <XmlTextAttribute()> _
    Public Value As Decimal
    '</xsd:extension>
    '</xsd:simpleContent>

End Class
'</xsd:element>


'<xsd:element name="tracer">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="tracer-code" type="string"/>
'<xsd:element name="last-calibration" form="unqualified" type="tracerDateTime" minOccurs="0"/>
'<xsd:element name="tracing-program-code" type="string"/>
'<xsd:element name="tracer-raw-data" form="unqualified" type="tracerRawData"/>
'<xsd:element name="resized-shape" form="unqualified" type="tracerRawData" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class tracer
    '<xsd:element name="tracer-code" type="string"/>
    <XmlElementAttribute("tracer-code")> _
    Public tracercode As String

    '<xsd:element name="last-calibration" form="unqualified" type="tracerDateTime" minOccurs="0"/>
    <XmlElementAttribute("last-calibration", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public lastcalibration As DateTime

    ''' <summary>
    ''' last-calibration is minOccurs="0", but DateTime is a value type whose default is
    ''' DateTime.MinValue. Without this flag that default would always be written as a real
    ''' calibration time. The element is emitted only while the flag is True, and reading sets
    ''' it True only when the element is present. When the flag is False after reading,
    ''' lastcalibration holds the default and must not be shown as a date. The serializer writes
    ''' the value in xs:dateTime form, and the DateTime Kind decides whether an offset or "Z" is
    ''' appended.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public lastcalibrationSpecified As Boolean

    '<xsd:element name="tracing-program-code" type="string"/>
    <XmlElementAttribute("tracing-program-code")> _
    Public tracingprogramcode As String

    '<xsd:element name="tracer-raw-data" form="unqualified" type="tracerRawData"/>
    <XmlElementAttribute("tracer-raw-data", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public tracerrawdata As tracerRawData

    '<xsd:element name="resized-shape" form="unqualified" type="tracerRawData" minOccurs="0"/>
    <XmlElementAttribute("resized-shape", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public resizedshape As tracerRawData


End Class


'<xsd:element name="settings">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="manufacturer-code" type="string"/>
'<xsd:element name="country-code" type="string"/>
'<xsd:element name="language-code" type="string"/>
'<xsd:element name="country-lab" form="unqualified" type="string" minOccurs="0"/>
'<xsd:element name="history" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="history-entry" type="historyEntryType" minOccurs="0"
'maxOccurs="unbounded"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="source-of-order" form="unqualified" type="sourceOfOrderType" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class settings
    '<xsd:element name="manufacturer-code" type="string"/>
    <XmlElementAttribute("manufacturer-code")> _
    Public manufacturercode As String

    '<xsd:element name="country-code" type="string"/>
    <XmlElementAttribute("country-code")> _
    Public countrycode As String

    '<xsd:element name="language-code" type="string"/>
    <XmlElementAttribute("language-code")> _
    Public languagecode As String

    '<xsd:element name="country-lab" form="unqualified" type="string" minOccurs="0"/>
    <XmlElementAttribute("country-lab", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public countrylab As String

    '<xsd:element name="history" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="history-entry" type="historyEntryType" minOccurs="0"
    'maxOccurs="unbounded"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    <XmlArrayItemAttribute("history-entry", IsNullable:=False)> _
    Public history() As historyentry

    '<xsd:element name="source-of-order" form="unqualified" type="sourceOfOrderType" minOccurs="0"/>
    <XmlElementAttribute("source-of-order", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public sourceoforder As settingsSourceoforder

    ''' <summary>
    ''' source-of-order is minOccurs="0". The serializer writes it only while this flag is True
    ''' and sets the flag True on read only when the element is present. Check the flag before
    ''' using sourceoforder, because an absent element leaves the field at its type's default.
    ''' The name must stay sourceoforder plus "Specified" for the serializer to link them.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public sourceoforderSpecified As Boolean

End Class


'<xsd:element name="history-entry">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="program-code" type="string"/>
'<xsd:element name="program-version" type="string"/>
'<xsd:element name="create-time" type="dateTime"/>
'<xsd:element name="reference-number" type="nonNegativeInteger"
'form="unqualified"/>
'<xsd:element name="program-log" form="unqualified" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="message" type="historyLogMessageType" form="unqualified"
'minOccurs="0" maxOccurs="unbounded"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("history-entry", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class historyentry
    '<xsd:element name="program-code" type="string"/>
    <XmlElementAttribute("program-code")> _
    Public programcode As String

    '<xsd:element name="program-version" type="string"/>
    <XmlElementAttribute("program-version")> _
    Public programversion As String

    '<xsd:element name="create-time" type="dateTime"/>
    <XmlElementAttribute("create-time")> _
    Public createtime As DateTime

    '<xsd:element name="reference-number" type="nonNegativeInteger"
    'form="unqualified"/>
    <XmlElementAttribute("reference-number", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="integer")> _
    Public referencenumber As String

    '<xsd:element name="program-log" form="unqualified" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="message" type="historyLogMessageType" form="unqualified"
    'minOccurs="0" maxOccurs="unbounded"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    <XmlArrayAttribute("program-log", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    <XmlArrayItemAttribute("message", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public programlog() As logMessageType


End Class


'<xsd:element name="lens-frame-services">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="remote-edging" type="remoteEdgingType" minOccurs="0"/>
'<xsd:element name="desired-edging-lab" form="unqualified" type="remoteDesiredEdgingType"
'minOccurs="0"/>
'<xsd:element name="remote-drilling" type="boolean" minOccurs="0"/>
'<xsd:element name="engraving" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="engraving-position-right" type="engravingPositionType"
'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
'<xsd:element name="engraving-position-left" type="engravingPositionType"
'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
'</xsd:sequence>
'<xsd:attribute name="type" type="engravingType" use="required"/>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="mounting" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="frame-serial-number" type="string" minOccurs="0"/>
'<xsd:element name="additional-mounting-services" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
'<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
'<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
'<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="logistics" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
'<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="send-edged-lens" type="boolean" minOccurs="0"/>
'<xsd:element name="mounting-facility-code" type="string" minOccurs="0"/>
'</xsd:sequence>
'<xsd:attribute name="type" type="mountingType" use="required"/>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="grooving" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="grooving-right" type="groovingSideSpecType" minOccurs="0"/>
'<xsd:element name="grooving-left" type="groovingSideSpecType" minOccurs="0"/>


<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("lens-frame-services", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class lensframeservices
    '<xsd:element name="remote-edging" type="remoteEdgingType" minOccurs="0"/>
    <XmlElementAttribute("remote-edging")> _
    Public remoteedging As remoteedging

    '<xsd:element name="desired-edging-lab" form="unqualified" type="remoteDesiredEdgingType"
    'minOccurs="0"/>
    '<xsd:element name="remote-drilling" type="boolean" minOccurs="0"/>
    <XmlElementAttribute("desired-edging-lab", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public desirededginglab As Object


    ''' <summary>
    ''' The Boolean is written in xs:boolean form as "true" or "false". On read, "1" and "0" are
    ''' also accepted. The value here only counts when remotedrillingSpecified is True;
    ''' otherwise the element is neither written nor known to be present. The element order in
    ''' this class follows declaration order and must keep the schema's sequence: remote-edging,
    ''' desired-edging-lab, remote-drilling, engraving, mounting, grooving, beveling, polishing,
    ''' chamfering, resizing.
    ''' </summary>
    <XmlElementAttribute("remote-drilling")> _
    Public remotedrilling As Boolean

    ''' <summary>
    ''' XmlSerializer pairs this flag with remotedrilling by name alone: the flag must be
    ''' public, typed Boolean, and spelled exactly as the member name plus "Specified". Renaming
    ''' either side breaks the pairing without any compile error. When writing, remote-drilling
    ''' is emitted only while this flag is True. Because a Boolean can never be Nothing, this
    ''' flag is the only way to tell "element absent" from "remote drilling explicitly false".
    ''' When reading, the serializer sets the flag to True when the element is present and
    ''' leaves it False otherwise. Callers should check the flag before trusting remotedrilling.
    ''' XmlIgnore keeps the flag itself out of the XML; without it, a "remotedrillingSpecified"
    ''' element would be written and rejected by the schema.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public remotedrillingSpecified As Boolean

    '<xsd:element name="engraving" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="engraving-position-right" type="engravingPositionType"
    'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
    '<xsd:element name="engraving-position-left" type="engravingPositionType"
    'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
    '</xsd:sequence>
    '<xsd:attribute name="type" type="engravingType" use="required"/>
    '</xsd:complexType>
    '</xsd:element>
    Public engraving As engraving

    '<xsd:element name="mounting" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="frame-serial-number" type="string" minOccurs="0"/>
    '<xsd:element name="additional-mounting-services" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
    '<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
    '<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
    '<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    '<xsd:element name="logistics" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
    '<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    '<xsd:element name="send-edged-lens" type="boolean" minOccurs="0"/>
    '<xsd:element name="mounting-facility-code" type="string" minOccurs="0"/>
    '</xsd:sequence>
    '<xsd:attribute name="type" type="mountingType" use="required"/>
    '</xsd:complexType>
    '</xsd:element>
    Public mounting As mounting

    '<xsd:element name="grooving" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="grooving-right" type="groovingSideSpecType" minOccurs="0"/>
    '<xsd:element name="grooving-left" type="groovingSideSpecType" minOccurs="0"/>
    Public grooving As grooving

    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>

    '<xsd:element name="beveling" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="beveling-right" type="bevelSideSpecType" minOccurs="0"/>
    '<xsd:element name="beveling-left" type="bevelSideSpecType" minOccurs="0"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    Public beveling As beveling

    '<xsd:element name="polishing" type="boolean" minOccurs="0"/>
    Public polishing As Boolean

    ''' <summary>
    ''' polishing has no XmlElement attribute, so its element name is the field name itself,
    ''' "polishing". Renaming the field changes the XML name and breaks the schema match, and it
    ''' also breaks the link to this flag. The Boolean is written only while this flag is True.
    ''' Reading sets the flag True only when &lt;polishing&gt; is present. A False flag with
    ''' polishing False therefore means "not requested in the document", not an explicit false.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public polishingSpecified As Boolean

    '<xsd:element name="chamfering" type="chamferingType" minOccurs="0"/>
    Public chamfering As chamfering

    '<xsd:element name="resizing" type="boolean" minOccurs="0"/>
    Public resizing As Boolean

    ''' <summary>
    ''' resizing also takes its element name from the field name, with no XmlElement attribute,
    ''' so the field must not be renamed. The element is written only while this flag is True,
    ''' and the flag is set True on read only when the element exists. Without the flag, every
    ''' serialized order would carry &lt;resizing&gt;false&lt;/resizing&gt;.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public resizingSpecified As Boolean

End Class
'</xsd:element>


'<xsd:element name="engraving" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="engraving-position-right" type="engravingPositionType"
'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
'<xsd:element name="engraving-position-left" type="engravingPositionType"
'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
'</xsd:sequence>
'<xsd:attribute name="type" type="engravingType" use="required"/>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class engraving
    '<xsd:element name="engraving-position-right" type="engravingPositionType"
    'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
    <XmlElementAttribute("engraving-position-right", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public engravingpositionright() As engravingPositionType

    '<xsd:element name="engraving-position-left" type="engravingPositionType"
    'form="unqualified" minOccurs="0" maxOccurs="unbounded"/>
    <XmlElementAttribute("engraving-position-left", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public engravingpositionleft() As engravingPositionType

    '<xsd:attribute name="type" type="engravingType" use="required"/>
    <XmlAttributeAttribute()> _
    Public type As engravingType

End Class
'</xsd:element>


'<xsd:element name="mounting" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="frame-serial-number" type="string" minOccurs="0"/>
'<xsd:element name="additional-mounting-services" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
'<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
'<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
'<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="logistics" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
'<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
'<xsd:element name="send-edged-lens" type="boolean" minOccurs="0"/>
'<xsd:element name="mounting-facility-code" type="string" minOccurs="0"/>
'</xsd:sequence>
'<xsd:attribute name="type" type="mountingType" use="required"/>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class mounting
    '<xsd:element name="frame-serial-number" type="string" minOccurs="0"/>
    <XmlElementAttribute("frame-serial-number")> _
    Public frameserialnumber As String

    '<xsd:element name="additional-mounting-services" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
    '<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
    '<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
    '<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    <XmlElementAttribute("additional-mounting-services")> _
    Public additionalmountingservices As additionalmountingservices

    '<xsd:element name="logistics" minOccurs="0">
    '<xsd:complexType>
    '<xsd:sequence>
    '<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
    '<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
    '</xsd:sequence>
    '</xsd:complexType>
    '</xsd:element>
    Public logistics As logistics

    '<xsd:element name="send-edged-lens" type="boolean" minOccurs="0"/>
    <XmlElementAttribute("send-edged-lens")> _
    Public sendedgedlens As Boolean

    '<xsd:element name="mounting-facility-code" type="string" minOccurs="0"/>
    <XmlElementAttribute("mounting-facility-code")> _
    Public mountingfacilitycode As String

    '<xsd:attribute name="type" type="mountingType" use="required"/>
    <XmlAttributeAttribute()> _
    Public type As mountingType

End Class
'</xsd:element>

'<xsd:element name="additional-mounting-services" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
'<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
'<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
'<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("additional-mounting-services", Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class additionalmountingservices
    '<xsd:element name="shorten-temple-length" type="metricValueType" minOccurs="0"/>
    <XmlElementAttribute("shorten-temple-length")> _
    Public shortentemplelength As metricValueType

    '<xsd:element name="solder-frame" type="boolean" minOccurs="0"/>
    <XmlElementAttribute("solder-frame")> _
    Public solderframe As Boolean

    '<xsd:element name="transfer-lens" type="boolean" minOccurs="0"/>
    <XmlElementAttribute("transfer-lens")> _
    Public transferlens As Boolean

    '<xsd:element name="removing-screws" type="boolean" minOccurs="0"/>
    <XmlElementAttribute("removing-screws")> _
    Public removingscrews As Boolean

End Class
'</xsd:element>


'<xsd:element name="logistics" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
'<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>

<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class logistics
    '<xsd:element name="frame-source" type="frameSourceType" minOccurs="0"/>
    <XmlElementAttribute("frame-source")> _
    Public framesource As framesource

    '<xsd:element name="frame-ordering-party" type="partyType" minOccurs="0"/>
    <XmlElementAttribute("frame-ordering-party")> _
    Public frameorderingparty As frameorderingparty
End Class
'</xsd:element>


'<xsd:element name="grooving" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="grooving-right" type="groovingSideSpecType" minOccurs="0"/>
'<xsd:element name="grooving-left" type="groovingSideSpecType" minOccurs="0"/>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class grooving
    '<xsd:element name="grooving-right" type="groovingSideSpecType" minOccurs="0"/>
    <XmlElementAttribute("grooving-right")> _
    Public groovingright As groovingSideSpecType

    '<xsd:element name="grooving-left" type="groovingSideSpecType" minOccurs="0"/>
    <XmlElementAttribute("grooving-left")> _
    Public groovingleft As groovingSideSpecType

End Class
'</xsd:element>


'<xsd:element name="beveling" minOccurs="0">
'<xsd:complexType>
'<xsd:sequence>
'<xsd:element name="beveling-right" type="bevelSideSpecType" minOccurs="0"/>
'<xsd:element name="beveling-left" type="bevelSideSpecType" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute(Namespace:="", IsNullable:=False), XmlTypeAttribute(AnonymousType:=True), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class beveling
    '<xsd:element name="beveling-right" type="bevelSideSpecType" minOccurs="0"/>
    <XmlElementAttribute("beveling-right")> _
    Public bevelingright As bevelSideSpecType

    '<xsd:element name="beveling-left" type="bevelSideSpecType" minOccurs="0"/>
    <XmlElementAttribute("beveling-left")> _
    Public bevelingleft As bevelSideSpecType

End Class
'</xsd:element>


'<xsd:element name="beveling-right" type="bevelSideSpecType" minOccurs="0"/>
'<xsd:element name="beveling-left" type="bevelSideSpecType" minOccurs="0"/>
'<xsd:complexType name="bevelSideSpecType">
'<xsd:sequence>
'<xsd:element name="bevel-position">       
'</xsd:element>
'<xsd:element name="bevel-ratio" minOccurs="0">

'</xsd:element>
'<xsd:element name="bevel-shape" type="bevelShapeType" form="unqualified" minOccurs="0"/>
'</xsd:sequence>
'</xsd:complexType>
'</xsd:element>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), XmlRootAttribute("beveling-right", Namespace:="", IsNullable:=False), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class bevelSideSpecType
    '<xsd:element name="bevel-position">
    <XmlElementAttribute("bevel-position")> _
    Public bevelposition As bevelposition

    '<xsd:element name="bevel-ratio" minOccurs="0">
    <XmlElementAttribute("bevel-ratio")> _
    Public bevelratio As Decimal

    ''' <summary>
    ''' bevel-ratio is optional, but bevelratio is a Decimal that always has a value. This flag
    ''' is the only record of whether the element is present. When writing, the ratio is emitted
    ''' only while this is True. Assigning a ratio without also setting the flag loses it from
    ''' the output. When reading, a False flag means no bevel-ratio was sent and bevelratio is
    ''' 0, which is not a ratio that was ordered. The flag name must match the field name plus
    ''' "Specified".
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public bevelratioSpecified As Boolean


    '<xsd:element name="bevel-shape" type="bevelShapeType" form="unqualified" minOccurs="0"/>
    <XmlElementAttribute("bevel-shape", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public bevelshape As bevelShapeType

End Class
'</xsd:element>


'<xsd:element name="prices-left" type="pricesSideSpecType"/>
'<xsd:complexType name="pricesSideSpecType">
'<xsd:sequence>
'<xsd:element name="price" type="priceSpecType" minOccurs="0" maxOccurs="unbounded">
'</xsd:element>
'</xsd:sequence>
'</xsd:complexType>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929"), System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute(), Xml.Serialization.XmlRootAttribute("prices-left", Namespace:="", IsNullable:=False)> _
Public Class pricesSideSpecType
    '<xsd:element name="price" type="priceSpecType" minOccurs="0" maxOccurs="unbounded">
    '</xsd:element>
    <Xml.Serialization.XmlElementAttribute("price")> _
    Public price() As price
End Class
'</xsd:element>

'<xsd:complexType name="priceSpecType">
'<xsd:sequence>
'<xsd:element name="recommended-sales-price" type="decimal">
'</xsd:element>
'<xsd:element name="list-purchasing-price" type="decimal">       
'</xsd:element>
'<xsd:element name="assumed-discount" type="decimal" minOccurs="0"/>
'</xsd:sequence>
'<xsd:attribute name="type" type="priceSpecType"/>
'<xsd:attribute name="code" type="string"/>
'</xsd:complexType>
<System.SerializableAttribute(), Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.17929")> _
Public Class price
    '<xsd:element name="recommended-sales-price" type="decimal">
    '</xsd:element>
    <Xml.Serialization.XmlElementAttribute("recommended-sales-price")> _
    Public recommendedsalesprice As Decimal

    '<xsd:element name="list-purchasing-price" type="decimal">       
    '</xsd:element>
    <Xml.Serialization.XmlElementAttribute("list-purchasing-price")> _
    Public listpurchasingprice As Decimal

    '<xsd:element name="assumed-discount" type="decimal" minOccurs="0"/>
    <Xml.Serialization.XmlElementAttribute("assumed-discount")> _
    Public assumeddiscount As Decimal

    ''' <summary>
    ''' This works the same way as the flag in totalprice: assumed-discount is written only
    ''' while this is True, and reading sets it True only when the element is present. Without
    ''' it, every price would carry a zero discount element. XmlSerializer writes elements in
    ''' declaration order, and the schema declares a sequence, so the three price fields must
    ''' keep their current order. The ignored flag can sit anywhere, because it produces no
    ''' output. The type and code attributes are Strings, so they need no flag: Nothing simply
    ''' omits them.
    ''' </summary>
    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public assumeddiscountSpecified As Boolean
    '</xsd:sequence>

    '<xsd:attribute name="type" type="priceSpecType"/>
    <Xml.Serialization.XmlAttributeAttribute()> _
    Public type As String

    '<xsd:attribute name="code" type="string"/>
    <Xml.Serialization.XmlAttributeAttribute()> _
    Public code As String

End Class

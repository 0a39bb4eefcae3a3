' Client-side message contracts and proxy for a SOAP code-conversion service that turns external
' lens, color and coating codes and edifact text into Obnovik XML structures, and turns those
' structures back into codes. Each operation has a request class and a response class. Their
' public fields become the children of a wrapper element named after the operation, in the order
' set by their Order values. CodeConversionPortTypeClient sends these messages over a WCF channel:
' its flat overloads fill a request from plain arguments, call the message-level overload through
' the port-type interface and return the one field the caller wants. The login overloads return a
' session identifier, while every conversion and the logout call take a secKey and a sessionIdent,
' which points to a sequence of login, conversions and logout; nothing in this client enforces
' that order. Option Strict Off lets implicit narrowing conversions and late binding compile
' throughout the file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.ServiceModel


Namespace obnovikRefService
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="urn:CodeConversion"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18033")>  _
    Public Class ObnovikXMLColorCodes
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' ObnovikXMLColorCodes holds a color code, an optional integer saturation and a ppfCode,
        ''' and is serialized with SOAP encoding under "urn:CodeConversion". Each value lives in a
        ''' private backing field and is reached only through a property whose setter also raises
        ''' PropertyChanged. colorCodeField stays Nothing until it is set or read from a message.
        ''' </summary>
        Private colorCodeField As String
        
        ''' <summary>
        ''' Nullable(Of Integer) lets a missing or nil saturation be told apart from zero; HasValue
        ''' stays False until a value is assigned.
        ''' </summary>
        Private colorSaturationField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The XmlSerializer pairs a Boolean named with the Specified suffix with the member of the
        ''' same stem. When this flag is False, the saturation element is left out on writing, so a
        ''' caller that sets colorSaturation must also set this to True for the value to be sent. It
        ''' defaults to False.
        ''' </summary>
        Private colorSaturationFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stays Nothing until assigned, and is serialized as nillable like colorCode.
        ''' </summary>
        Private ppfCodeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property colorCode() As String
            Get
                ' Returns the stored reference as it is; no default is substituted when it is
                ' Nothing.
                Return Me.colorCodeField
            End Get
            Set
                ' The field is stored before the event is raised, so a PropertyChanged handler
                ' that reads colorCode sees the new value. No equality check is made, so assigning
                ' the same string again still notifies listeners.
                Me.colorCodeField = value
                ' The string must match the property name exactly, because binding listeners
                ' compare PropertyChangedEventArgs.PropertyName against it; renaming the property
                ' without changing this literal would leave bound views stale.
                Me.RaisePropertyChanged("colorCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property colorSaturation() As System.Nullable(Of Integer)
            Get
                ' Returns the Nullable as stored; callers should test HasValue before reading
                ' Value, which throws when no saturation is present.
                Return Me.colorSaturationField
            End Get
            Set
                ' Storing Nothing clears the saturation but leaves colorSaturationSpecified
                ' unchanged; only the caller keeps the two in step.
                Me.colorSaturationField = value
                Me.RaisePropertyChanged("colorSaturation")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapIgnoreAttribute()>  _
        Public Property colorSaturationSpecified() As Boolean
            Get
                ' Reflects only the flag, not whether colorSaturation actually holds a value, so
                ' the two can disagree.
                Return Me.colorSaturationFieldSpecified
            End Get
            Set
                ' SoapIgnore keeps this flag off the wire, but assigning it still raises
                ' PropertyChanged, so listeners see flag changes the same way they see data
                ' changes.
                Me.colorSaturationFieldSpecified = value
                Me.RaisePropertyChanged("colorSaturationSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property ppfCode() As String
            Get
                Return Me.ppfCodeField
            End Get
            Set
                Me.ppfCodeField = value
                Me.RaisePropertyChanged("ppfCode")
            End Set
        End Property
        
        ''' <summary>
        ''' Implementing INotifyPropertyChanged lets WPF or Windows Forms data binding track edits.
        ''' Handlers run synchronously, on the thread that assigns the property, inside the setter
        ''' call.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can raise notifications for their own properties through
        ''' the same event. When no handler is attached, VB's RaiseEvent does nothing, so setters
        ''' work before any binding exists.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is Me, so a handler watching several instances can tell which one
            ' changed; each call creates a new args object.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtLensCodeToXML", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertExtLensCodeToXMLRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public formatCode As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public extCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertExtLensCodeToXML. The wrapper element in urn:codeConversion
            ' carries secKey, sessionIdent, formatCode and extCode as unqualified children at
            ' Order 0 to 3, and changing an Order value would reorder those elements on the wire.
            ' The flat client overload uses this parameterless constructor and then assigns each
            ' field, so fields left unassigned stay Nothing.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String)
            ' Each field is assigned from the same-named parameter, and Me is needed because the
            ' parameters shadow the fields. For example, New("k", "s1", "F", "X") gives a body
            ' with secKey=k, sessionIdent=s1, formatCode=F and extCode=X. The element order comes
            ' from the Order values, not from the order of these assignments.
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.formatCode = formatCode
            Me.extCode = extCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtLensCodeToXMLResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertExtLensCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public obnovikXMLLensCodes As ObnovikXMLLensCodes
        
        '''<remarks/>
        Public Sub New()
            ' An empty response leaves obnovikXMLLensCodes as Nothing; callers must check it
            ' before use.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal obnovikXMLLensCodes As ObnovikXMLLensCodes)
            ' Response for convertExtLensCodeToXML. Its single body member is obnovikXMLLensCodes
            ' at Order 0, which the flat client overload returns directly.
            MyBase.New
            Me.obnovikXMLLensCodes = obnovikXMLLensCodes
        End Sub
    End Class
    
    '''<remarks/>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtColorCodeToXML", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertExtColorCodeToXMLRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public formatCode As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public extCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertExtColorCodeToXML. It has the same four string fields in the same
            ' order as the lens request, and only the wrapper name, which selects the operation on
            ' the service, differs.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String)
            ' Same assignment pattern as the lens request; the parameter order here matches Order
            ' 0 to 3.
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.formatCode = formatCode
            Me.extCode = extCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtColorCodeToXMLResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertExtColorCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public obnovikXMLColorCodes As ObnovikXMLColorCodes
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertExtColorCodeToXML, the only reply in this set whose payload
            ' type, ObnovikXMLColorCodes, is defined in this file.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal obnovikXMLColorCodes As ObnovikXMLColorCodes)
            ' obnovikXMLColorCodes may be Nothing if the service sends no element, and its
            ' saturation may be absent as well.
            MyBase.New
            ' ObnovikXMLColorCodes is a class, so this stores a reference, and later changes to
            ' that object are visible through the response.
            Me.obnovikXMLColorCodes = obnovikXMLColorCodes
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtCoatingCodeToXML", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertExtCoatingCodeToXMLRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public formatCode As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public extCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertExtCoatingCodeToXML, with the same layout as the lens and color
            ' requests.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String)
            ' Arguments are taken by position and all four are String, so swapping formatCode and
            ' extCode at a call site still compiles and sends the wrong values.
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.formatCode = formatCode
            Me.extCode = extCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertExtCoatingCodeToXMLResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertExtCoatingCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public obnovikXMLCoatingCodes As ObnovikXMLCoatingCodes
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertExtCoatingCodeToXML; the flat overload returns its single
            ' ObnovikXMLCoatingCodes member unchanged.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal obnovikXMLCoatingCodes As ObnovikXMLCoatingCodes)
            MyBase.New
            Me.obnovikXMLCoatingCodes = obnovikXMLCoatingCodes
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertEdifactToObnovikXML", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertEdifactToObnovikXMLRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public edifact As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertEdifactToObnovikXML, with three fields. The edifact text goes out
            ' as a plain string at Order 2, so the XML writer escapes any markup characters in it
            ' instead of embedding them as elements.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal edifact As String)
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.edifact = edifact
        End Sub
    End Class
    
    '''<remarks/>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertEdifactToObnovikXMLResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertEdifactToObnovikXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public obnovikXml As String
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertEdifactToObnovikXML. obnovikXml comes back as a string, not a
            ' parsed object, so the caller must load it into an XML reader or document to work
            ' with its contents.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal obnovikXml As String)
            MyBase.New
            Me.obnovikXml = obnovikXml
        End Sub
    End Class
    
    '''<remarks/>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertEdifactMultiOrderToObnovikXML", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertEdifactMultiOrderToObnovikXMLRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public edifact As String
        
        '''<remarks/>
        Public Sub New()
            ' Same body as convertEdifactToObnovikXML. The multi-order wrapper makes the service
            ' return a container instead of a single XML string.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal edifact As String)
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.edifact = edifact
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertEdifactMultiOrderToObnovikXMLResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertEdifactMultiOrderToObnovikXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public obnovikXmlContainer As ObnovikXMLContainer
        
        '''<remarks/>
        Public Sub New()
            ' obnovikXmlContainer is Nothing when the response body is empty.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal obnovikXmlContainer As ObnovikXMLContainer)
            ' Response for convertEdifactMultiOrderToObnovikXML, with one ObnovikXMLContainer at
            ' Order 0, which the flat overload returns as it is.
            MyBase.New
            Me.obnovikXmlContainer = obnovikXmlContainer
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtLensCode", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertXmlToExtLensCodeRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public xmlCodes As ObnovikXMLLensCodes
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public returnFormatCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertXmlToExtLensCode, which runs in the opposite direction from
            ' convertExtLensCodeToXML: it takes the structured type that the forward call returns,
            ' at Order 2, plus a returnFormatCode string at Order 3, and its reply is a single
            ' string.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As ObnovikXMLLensCodes, ByVal returnFormatCode As String)
            ' No argument is checked here; a Nothing xmlCodes is stored and handed to the
            ' serializer as it is.
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.xmlCodes = xmlCodes
            Me.returnFormatCode = returnFormatCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtLensCodeResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertXmlToExtLensCodeResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public extLensCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertXmlToExtLensCode, holding the single string extLensCode.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal extLensCode As String)
            MyBase.New
            Me.extLensCode = extLensCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtColorCode", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertXmlToExtColorCodeRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public xmlCodes As ObnovikXMLColorCodes
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public returnFormatCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertXmlToExtColorCode. xmlCodes is the color class defined above, so
            ' colorSaturation reaches the service only when colorSaturationSpecified is True on
            ' that object.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As ObnovikXMLColorCodes, ByVal returnFormatCode As String)
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.xmlCodes = xmlCodes
            Me.returnFormatCode = returnFormatCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtColorCodeResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertXmlToExtColorCodeResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public extColorCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertXmlToExtColorCode, holding the single string extColorCode.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal extColorCode As String)
            MyBase.New
            Me.extColorCode = extColorCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtCoatingCode", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class convertXmlToExtCoatingCodeRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=2)>  _
        Public xmlCodes As ObnovikXMLCoatingCodes
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=3)>  _
        Public returnFormatCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Request for convertXmlToExtCoatingCode, with the same layout as the lens and color
            ' reverse requests and ObnovikXMLCoatingCodes at Order 2.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As ObnovikXMLCoatingCodes, ByVal returnFormatCode As String)
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
            Me.xmlCodes = xmlCodes
            Me.returnFormatCode = returnFormatCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="convertXmlToExtCoatingCodeResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class convertXmlToExtCoatingCodeResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="", Order:=0)>  _
        Public extCoatingCode As String
        
        '''<remarks/>
        Public Sub New()
            ' Response for convertXmlToExtCoatingCode, with extCoatingCode as its only body
            ' member.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal extCoatingCode As String)
            MyBase.New
            Me.extCoatingCode = extCoatingCode
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CodeConversionPortTypeClient
        Inherits System.ServiceModel.ClientBase(Of BraraRix.obnovikRefService.CodeConversionPortType)
        Implements BraraRix.obnovikRefService.CodeConversionPortType
        
        ''' <summary>
        ''' CodeConversionPortTypeClient is a ClientBase proxy that also implements the port-type
        ''' interface itself. This parameterless constructor reads the endpoint for this contract
        ''' from the application configuration, and it fails when none or more than one endpoint is
        ''' configured for it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named client endpoint from configuration, which is needed when several endpoints
        ''' are defined for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's binding and behaviors but replaces its address with
        ''' remoteAddress, which must be a well-formed absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the previous overload, but it takes a prepared EndpointAddress, which can also
        ''' carry identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from the given binding and address, with no
        ''' configuration lookup.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message-level overload, hidden from IntelliSense by EditorBrowsable Advanced so that
        ''' callers are steered to the flat overload. It sends through MyBase.Channel, which the
        ''' base class creates and opens on first use. Faults and communication errors surface as
        ''' exceptions from this call, and nothing here catches them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function converterLogin(ByVal request As BraraRix.obnovikRefService.converterLoginRequest) As BraraRix.obnovikRefService.converterLoginResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.converterLogin
            Return MyBase.Channel.converterLogin(request)
        End Function
        
        ''' <summary>
        ''' Flat login: fills a converterLoginRequest from five strings and returns only the
        ''' sessionIdent from the reply. It calls through CType(Me, CodeConversionPortType) instead
        ''' of going straight to the channel, so it reaches the message-level overload above through
        ''' the interface, and any change made there applies here too.
        ''' </summary>
        Public Function converterLogin(ByVal secKey As String, ByVal countryCode As String, ByVal customerNumber As String, ByVal loginName As String, ByVal loginPassword As String) As String
            Dim inValue As BraraRix.obnovikRefService.converterLoginRequest = New BraraRix.obnovikRefService.converterLoginRequest()
            inValue.secKey = secKey
            inValue.countryCode = countryCode
            inValue.customerNumber = customerNumber
            inValue.loginName = loginName
            inValue.loginPassword = loginPassword
            ' The reply object is used only to read sessionIdent; everything else in it is
            ' dropped.
            Dim retVal As BraraRix.obnovikRefService.converterLoginResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).converterLogin(inValue)
            Return retVal.sessionIdent
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function converterLoginByCustomerNumber(ByVal request As BraraRix.obnovikRefService.converterLoginByCustomerNumberRequest) As BraraRix.obnovikRefService.converterLoginByCustomerNumberResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.converterLoginByCustomerNumber
            Return MyBase.Channel.converterLoginByCustomerNumber(request)
        End Function
        
        ''' <summary>
        ''' Login variant that takes only secKey, countryCode and customerNumber, with no login name
        ''' or password; otherwise it is built and unwrapped the same way as converterLogin.
        ''' </summary>
        Public Function converterLoginByCustomerNumber(ByVal secKey As String, ByVal countryCode As String, ByVal customerNumber As String) As String
            Dim inValue As BraraRix.obnovikRefService.converterLoginByCustomerNumberRequest = New BraraRix.obnovikRefService.converterLoginByCustomerNumberRequest()
            inValue.secKey = secKey
            inValue.countryCode = countryCode
            inValue.customerNumber = customerNumber
            Dim retVal As BraraRix.obnovikRefService.converterLoginByCustomerNumberResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).converterLoginByCustomerNumber(inValue)
            Return retVal.sessionIdent
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function converterLogout(ByVal request As BraraRix.obnovikRefService.converterLogoutRequest) As BraraRix.obnovikRefService.converterLogoutResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.converterLogout
            ' Forwards the logout message unchanged to the channel.
            Return MyBase.Channel.converterLogout(request)
        End Function
        
        ''' <summary>
        ''' Flat logout returns the reply's success flag. A False result comes back as a value,
        ''' while transport errors and faults throw instead. Nothing here closes the client
        ''' afterwards; the caller owns it and must call Close or Abort from ClientBase.
        ''' </summary>
        Public Function converterLogout(ByVal secKey As String, ByVal sessionIdent As String) As Boolean
            Dim inValue As BraraRix.obnovikRefService.converterLogoutRequest = New BraraRix.obnovikRefService.converterLogoutRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            Dim retVal As BraraRix.obnovikRefService.converterLogoutResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).converterLogout(inValue)
            Return retVal.success
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertExtLensCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtLensCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtLensCodeToXMLResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertExtLensCodeToXML
            Return MyBase.Channel.convertExtLensCodeToXML(request)
        End Function
        
        ''' <summary>
        ''' Flat forward lens conversion. For example, convertExtLensCodeToXML("k", "s1", "F", "X")
        ''' sends a convertExtLensCodeToXML wrapper whose children secKey, sessionIdent, formatCode
        ''' and extCode carry those four values, and returns the obnovikXMLLensCodes member of the
        ''' reply.
        ''' </summary>
        Public Function convertExtLensCodeToXML(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String) As BraraRix.obnovikRefService.ObnovikXMLLensCodes
            Dim inValue As BraraRix.obnovikRefService.convertExtLensCodeToXMLRequest = New BraraRix.obnovikRefService.convertExtLensCodeToXMLRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.formatCode = formatCode
            inValue.extCode = extCode
            Dim retVal As BraraRix.obnovikRefService.convertExtLensCodeToXMLResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertExtLensCodeToXML(inValue)
            Return retVal.obnovikXMLLensCodes
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertExtColorCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtColorCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtColorCodeToXMLResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertExtColorCodeToXML
            Return MyBase.Channel.convertExtColorCodeToXML(request)
        End Function
        
        ''' <summary>
        ''' Same shape as the lens overload. The returned color object is a new instance built by
        ''' the deserializer, so no PropertyChanged handlers are attached to it yet.
        ''' </summary>
        Public Function convertExtColorCodeToXML(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String) As BraraRix.obnovikRefService.ObnovikXMLColorCodes
            Dim inValue As BraraRix.obnovikRefService.convertExtColorCodeToXMLRequest = New BraraRix.obnovikRefService.convertExtColorCodeToXMLRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.formatCode = formatCode
            inValue.extCode = extCode
            Dim retVal As BraraRix.obnovikRefService.convertExtColorCodeToXMLResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertExtColorCodeToXML(inValue)
            Return retVal.obnovikXMLColorCodes
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertExtCoatingCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertExtCoatingCodeToXML
            Return MyBase.Channel.convertExtCoatingCodeToXML(request)
        End Function
        
        ''' <summary>
        ''' Coating variant of the same pattern; formatCode and extCode are passed through as given,
        ''' with no trimming or validation on this side.
        ''' </summary>
        Public Function convertExtCoatingCodeToXML(ByVal secKey As String, ByVal sessionIdent As String, ByVal formatCode As String, ByVal extCode As String) As BraraRix.obnovikRefService.ObnovikXMLCoatingCodes
            Dim inValue As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLRequest = New BraraRix.obnovikRefService.convertExtCoatingCodeToXMLRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.formatCode = formatCode
            inValue.extCode = extCode
            Dim retVal As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertExtCoatingCodeToXML(inValue)
            Return retVal.obnovikXMLCoatingCodes
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertEdifactToObnovikXML(ByVal request As BraraRix.obnovikRefService.convertEdifactToObnovikXMLRequest) As BraraRix.obnovikRefService.convertEdifactToObnovikXMLResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertEdifactToObnovikXML
            Return MyBase.Channel.convertEdifactToObnovikXML(request)
        End Function
        
        ''' <summary>
        ''' Single-order edifact conversion; it returns the obnovikXml string from the reply without
        ''' parsing it.
        ''' </summary>
        Public Function convertEdifactToObnovikXML(ByVal secKey As String, ByVal sessionIdent As String, ByVal edifact As String) As String
            Dim inValue As BraraRix.obnovikRefService.convertEdifactToObnovikXMLRequest = New BraraRix.obnovikRefService.convertEdifactToObnovikXMLRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.edifact = edifact
            Dim retVal As BraraRix.obnovikRefService.convertEdifactToObnovikXMLResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertEdifactToObnovikXML(inValue)
            Return retVal.obnovikXml
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertEdifactMultiOrderToObnovikXML(ByVal request As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLRequest) As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertEdifactMultiOrderToObnovikXML
            Return MyBase.Channel.convertEdifactMultiOrderToObnovikXML(request)
        End Function
        
        ''' <summary>
        ''' Multi-order edifact conversion; it targets a different operation and returns the
        ''' ObnovikXMLContainer object instead of a string.
        ''' </summary>
        Public Function convertEdifactMultiOrderToObnovikXML(ByVal secKey As String, ByVal sessionIdent As String, ByVal edifact As String) As BraraRix.obnovikRefService.ObnovikXMLContainer
            Dim inValue As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLRequest = New BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.edifact = edifact
            Dim retVal As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertEdifactMultiOrderToObnovikXML(inValue)
            Return retVal.obnovikXmlContainer
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertXmlToExtLensCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtLensCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtLensCodeResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertXmlToExtLensCode
            Return MyBase.Channel.convertXmlToExtLensCode(request)
        End Function
        
        ''' <summary>
        ''' Reverse lens conversion: sends the structured codes with returnFormatCode and returns
        ''' the extLensCode string. The object returned by convertExtLensCodeToXML has the type this
        ''' parameter expects, so a result from the forward call can be sent straight back here.
        ''' </summary>
        Public Function convertXmlToExtLensCode(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As BraraRix.obnovikRefService.ObnovikXMLLensCodes, ByVal returnFormatCode As String) As String
            Dim inValue As BraraRix.obnovikRefService.convertXmlToExtLensCodeRequest = New BraraRix.obnovikRefService.convertXmlToExtLensCodeRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.xmlCodes = xmlCodes
            inValue.returnFormatCode = returnFormatCode
            Dim retVal As BraraRix.obnovikRefService.convertXmlToExtLensCodeResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertXmlToExtLensCode(inValue)
            Return retVal.extLensCode
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertXmlToExtColorCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtColorCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtColorCodeResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertXmlToExtColorCode
            Return MyBase.Channel.convertXmlToExtColorCode(request)
        End Function
        
        ''' <summary>
        ''' Reverse color conversion. If xmlCodes.colorSaturation holds a value but
        ''' colorSaturationSpecified is False, the saturation is left out of the request.
        ''' </summary>
        Public Function convertXmlToExtColorCode(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As BraraRix.obnovikRefService.ObnovikXMLColorCodes, ByVal returnFormatCode As String) As String
            Dim inValue As BraraRix.obnovikRefService.convertXmlToExtColorCodeRequest = New BraraRix.obnovikRefService.convertXmlToExtColorCodeRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.xmlCodes = xmlCodes
            inValue.returnFormatCode = returnFormatCode
            Dim retVal As BraraRix.obnovikRefService.convertXmlToExtColorCodeResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertXmlToExtColorCode(inValue)
            Return retVal.extColorCode
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function convertXmlToExtCoatingCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeResponse Implements BraraRix.obnovikRefService.CodeConversionPortType.convertXmlToExtCoatingCode
            Return MyBase.Channel.convertXmlToExtCoatingCode(request)
        End Function
        
        ''' <summary>
        ''' Reverse coating conversion, built the same way; the extCoatingCode string from the reply
        ''' is returned unchanged.
        ''' </summary>
        Public Function convertXmlToExtCoatingCode(ByVal secKey As String, ByVal sessionIdent As String, ByVal xmlCodes As BraraRix.obnovikRefService.ObnovikXMLCoatingCodes, ByVal returnFormatCode As String) As String
            Dim inValue As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeRequest = New BraraRix.obnovikRefService.convertXmlToExtCoatingCodeRequest()
            inValue.secKey = secKey
            inValue.sessionIdent = sessionIdent
            inValue.xmlCodes = xmlCodes
            inValue.returnFormatCode = returnFormatCode
            Dim retVal As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeResponse = CType(Me,BraraRix.obnovikRefService.CodeConversionPortType).convertXmlToExtCoatingCode(inValue)
            Return retVal.extCoatingCode
        End Function
    End Class
End Namespace

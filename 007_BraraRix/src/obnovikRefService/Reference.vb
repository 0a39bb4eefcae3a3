' Defines the SOAP message shapes and payload types for a code-conversion service. Three pairs of
' message contracts cover three operations. The first login sends a login name and password, the
' second sends only a customer number, and logout follows them. Both login responses carry a
' sessionIdent, the same field the logout request sends with secKey; logout answers with a Boolean
' success. The lens-code, coating-code and container classes are SOAP-encoded XmlSerializer types.
' Each of their setters stores the value and then raises PropertyChanged.
Option Strict On
Option Explicit On


Namespace obnovikRefService
    
    ''' <summary>
    ''' IsWrapped=true puts the body inside a converterLogin element in urn:codeConversion, while
    ''' each member's empty Namespace leaves its child element unqualified. Order fixes the sequence
    ''' from secKey at 0 to loginPassword at 4, so changing an Order value changes the wire format.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLogin", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLoginRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public countryCode As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public customerNumber As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=3)>  _
        Public loginName As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=4)>  _
        Public loginPassword As String
        
        '''<remarks/>
        Public Sub New()
            ' Any member not assigned afterwards stays Nothing.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal countryCode As String, ByVal customerNumber As String, ByVal loginName As String, ByVal loginPassword As String)
            ' Me is needed on each assignment because the parameters have the same names as the
            ' fields and shadow them.
            MyBase.New
            Me.secKey = secKey
            Me.countryCode = countryCode
            Me.customerNumber = customerNumber
            Me.loginName = loginName
            Me.loginPassword = loginPassword
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply's body is read from a converterLoginResponse wrapper whose only member is
    ''' sessionIdent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLoginResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLoginResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal sessionIdent As String)
            MyBase.New
            Me.sessionIdent = sessionIdent
        End Sub
    End Class
    
    ''' <summary>
    ''' Same wrapper pattern as converterLogin, with only its first three members at the same Order
    ''' values, so no login name or password is sent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLoginByCustomerNumber", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLoginByCustomerNumberRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public countryCode As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=2)>  _
        Public customerNumber As String
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal countryCode As String, ByVal customerNumber As String)
            ' Arguments are stored as given, with no check; Nothing passes straight into the
            ' message.
            MyBase.New
            Me.secKey = secKey
            Me.countryCode = countryCode
            Me.customerNumber = customerNumber
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as converterLoginResponse but with a different wrapper name, so the two replies
    ''' are not interchangeable on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLoginByCustomerNumberResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLoginByCustomerNumberResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal sessionIdent As String)
            MyBase.New
            Me.sessionIdent = sessionIdent
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries secKey at Order 0 and then sessionIdent at Order 1, the field that both login
    ''' responses return.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLogout", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLogoutRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public secKey As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=1)>  _
        Public sessionIdent As String
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal secKey As String, ByVal sessionIdent As String)
            MyBase.New
            Me.secKey = secKey
            Me.sessionIdent = sessionIdent
        End Sub
    End Class
    
    ''' <summary>
    ''' success is a Boolean, so a new instance reads False until a value is assigned.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="converterLogoutResponse", WrapperNamespace:="urn:codeConversion", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class converterLogoutResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="", Order:=0)>  _
        Public success As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal success As Boolean)
            MyBase.New
            Me.success = success
        End Sub
    End Class
    
    ''' <summary>
    ''' SoapTypeAttribute puts this type in urn:CodeConversion, with a capital C, unlike the message
    ''' contracts' urn:codeConversion. XML namespace names are compared with case counted, so these
    ''' are two distinct namespaces.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18033"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute(Namespace:="urn:CodeConversion")>  _
    Public Class ObnovikXMLLensCodes
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each private field backs one public property below; the serializer works through the
        ''' properties, whose setters also notify.
        ''' </summary>
        Private lensCodeField As String
        
        Private materialCodeField As String
        
        Private designCodeField As String
        
        ''' <summary>
        ''' Nullable(Of Integer) lets a diameter be absent, with the paired Boolean below as its
        ''' presence flag.
        ''' </summary>
        Private diameterPhysicalField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Following XmlSerializer's Specified convention, this flag goes with diameterPhysical.
        ''' Setting the diameter does not change the flag, so the two are set separately.
        ''' </summary>
        Private diameterPhysicalFieldSpecified As Boolean
        
        Private diameterOpticalField As System.Nullable(Of Integer)
        
        Private diameterOpticalFieldSpecified As Boolean
        
        Private colorCodeField As String
        
        ''' <summary>
        ''' colorSaturation uses the same pattern of a nullable value plus a flag, with
        ''' colorSaturationFieldSpecified below.
        ''' </summary>
        Private colorSaturationField As System.Nullable(Of Integer)
        
        Private colorSaturationFieldSpecified As Boolean
        
        Private coatingCodeField As String
        
        Private ppfCodeField As String
        
        Private designDirectionCodeField As String
        
        Private progressionZoneLengthCodeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property lensCode() As String
            Get
                Return Me.lensCodeField
            End Get
            Set
                ' The value is stored before the event is raised, so a handler that reads the
                ' property sees the new value. The name is a literal string; renaming the property
                ' without changing the string would notify under the old name.
                Me.lensCodeField = value
                Me.RaisePropertyChanged("lensCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property materialCode() As String
            Get
                Return Me.materialCodeField
            End Get
            Set
                Me.materialCodeField = value
                Me.RaisePropertyChanged("materialCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property designCode() As String
            Get
                Return Me.designCodeField
            End Get
            Set
                Me.designCodeField = value
                Me.RaisePropertyChanged("designCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property diameterPhysical() As System.Nullable(Of Integer)
            Get
                Return Me.diameterPhysicalField
            End Get
            Set
                ' Assigning Nothing clears the value but leaves diameterPhysicalSpecified as it
                ' was.
                Me.diameterPhysicalField = value
                Me.RaisePropertyChanged("diameterPhysical")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapIgnoreAttribute()>  _
        Public Property diameterPhysicalSpecified() As Boolean
            Get
                Return Me.diameterPhysicalFieldSpecified
            End Get
            Set
                ' The flag's own setter raises its own notification, separate from the one for the
                ' value.
                Me.diameterPhysicalFieldSpecified = value
                Me.RaisePropertyChanged("diameterPhysicalSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property diameterOptical() As System.Nullable(Of Integer)
            Get
                Return Me.diameterOpticalField
            End Get
            Set
                ' The same order applies here: store first, then notify with the literal name.
                Me.diameterOpticalField = value
                Me.RaisePropertyChanged("diameterOptical")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapIgnoreAttribute()>  _
        Public Property diameterOpticalSpecified() As Boolean
            Get
                Return Me.diameterOpticalFieldSpecified
            End Get
            Set
                ' Like the physical diameter, this flag changes only when it is assigned directly.
                Me.diameterOpticalFieldSpecified = value
                Me.RaisePropertyChanged("diameterOpticalSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property colorCode() As String
            Get
                Return Me.colorCodeField
            End Get
            Set
                Me.colorCodeField = value
                Me.RaisePropertyChanged("colorCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property colorSaturation() As System.Nullable(Of Integer)
            Get
                Return Me.colorSaturationField
            End Get
            Set
                ' Assigning a value here does not set colorSaturationSpecified.
                Me.colorSaturationField = value
                Me.RaisePropertyChanged("colorSaturation")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapIgnoreAttribute()>  _
        Public Property colorSaturationSpecified() As Boolean
            Get
                Return Me.colorSaturationFieldSpecified
            End Get
            Set
                ' Raises under the name "colorSaturationSpecified", which is distinct from the
                ' value's own notification.
                Me.colorSaturationFieldSpecified = value
                Me.RaisePropertyChanged("colorSaturationSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property coatingCode() As String
            Get
                Return Me.coatingCodeField
            End Get
            Set
                ' coatingCode, and ppfCode below, have the same names and SOAP attributes as in
                ' ObnovikXMLCoatingCodes. Each class still keeps its own value and raises its own
                ' event.
                Me.coatingCodeField = value
                Me.RaisePropertyChanged("coatingCode")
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
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property designDirectionCode() As String
            Get
                Return Me.designDirectionCodeField
            End Get
            Set
                Me.designDirectionCodeField = value
                Me.RaisePropertyChanged("designDirectionCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property progressionZoneLengthCode() As String
            Get
                Return Me.progressionZoneLengthCodeField
            End Get
            Set
                ' This is the last property; every setter in the class follows the same
                ' store-then-notify order.
                Me.progressionZoneLengthCodeField = value
                Me.RaisePropertyChanged("progressionZoneLengthCode")
            End Set
        End Property
        
        ''' <summary>
        ''' In VB, RaiseEvent does nothing when no handler is attached, so the setters work without
        ''' subscribers.
        ''' </summary>
        Public Event PropertyChanged As  _
            System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can raise notifications for its own members. The event
        ''' arguments carry only the name, not the old or new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18033"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute(Namespace:="urn:CodeConversion")>  _
    Public Class ObnovikXMLContainer
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds whatever array the setter received; assigning an array stores the reference, not a
        ''' copy.
        ''' </summary>
        Private orderField() As String
        
        '''<remarks/>
        Public Property order() As String()
            Get
                ' Returns that same array, so changes to its elements affect this object directly.
                Return Me.orderField
            End Get
            Set
                ' Only replacing the whole array raises PropertyChanged; changing an element in
                ' place does not.
                Me.orderField = value
                Me.RaisePropertyChanged("order")
            End Set
        End Property
        
        Public Event PropertyChanged As  _
            System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18033"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute(Namespace:="urn:CodeConversion")>  _
    Public Class ObnovikXMLCoatingCodes
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the same pair of members (coatingCode, ppfCode) as ObnovikXMLLensCodes, with the same
        ''' SOAP attributes.
        ''' </summary>
        Private coatingCodeField As String
        
        ''' <summary>
        ''' ppfCode is stored next to coatingCode and, like it, is marked as a nullable SOAP
        ''' element.
        ''' </summary>
        Private ppfCodeField As String
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property coatingCode() As String
            Get
                Return Me.coatingCodeField
            End Get
            Set
                ' Stores, then notifies under the literal "coatingCode", as ObnovikXMLLensCodes
                ' does.
                Me.coatingCodeField = value
                Me.RaisePropertyChanged("coatingCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property ppfCode() As String
            Get
                Return Me.ppfCodeField
            End Get
            Set
                ' Same order for ppfCode, with its own literal name.
                Me.ppfCodeField = value
                Me.RaisePropertyChanged("ppfCode")
            End Set
        End Property
        
        Public Event PropertyChanged As  _
            System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Sends Me as the sender, so a handler shared between instances can tell which object
            ' changed.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace

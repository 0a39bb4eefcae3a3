Option Strict Off
Option Explicit On

Imports System
Imports System.ServiceModel


Namespace obnovikRefService
    
    ''' <summary>
    ''' Service contract of the code conversion service (RPC style, SOAP encoded). The client
    ''' endpoint in App.config names it by its ConfigurationName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="urn:codeConversion", ConfigurationName:="obnovikRefService.CodeConversionPortType")>  _
    Public Interface CodeConversionPortType
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#converterLogin", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function converterLogin(ByVal request As BraraRix.obnovikRefService.converterLoginRequest) As BraraRix.obnovikRefService.converterLoginResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#converterLoginByCustomerNumber", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function converterLoginByCustomerNumber(ByVal request As BraraRix.obnovikRefService.converterLoginByCustomerNumberRequest) As BraraRix.obnovikRefService.converterLoginByCustomerNumberResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#converterLogout", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function converterLogout(ByVal request As BraraRix.obnovikRefService.converterLogoutRequest) As BraraRix.obnovikRefService.converterLogoutResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertExtLensCodeToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertExtLensCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtLensCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtLensCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertExtColorCodeToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertExtColorCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtColorCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtColorCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertExtCoatingCodeToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertExtCoatingCodeToXML(ByVal request As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLRequest) As BraraRix.obnovikRefService.convertExtCoatingCodeToXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertEdifactToObnovikXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertEdifactToObnovikXML(ByVal request As BraraRix.obnovikRefService.convertEdifactToObnovikXMLRequest) As BraraRix.obnovikRefService.convertEdifactToObnovikXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertEdifactMultiOrderToObnovikXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertEdifactMultiOrderToObnovikXML(ByVal request As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLRequest) As BraraRix.obnovikRefService.convertEdifactMultiOrderToObnovikXMLResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertXmlToExtLensCode", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertXmlToExtLensCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtLensCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtLensCodeResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertXmlToExtColorCode", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertXmlToExtColorCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtColorCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtColorCodeResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:codeConversion#convertXmlToExtCoatingCode", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function convertXmlToExtCoatingCode(ByVal request As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeRequest) As BraraRix.obnovikRefService.convertXmlToExtCoatingCodeResponse
    End Interface
End Namespace

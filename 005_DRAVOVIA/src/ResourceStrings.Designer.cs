using System.Globalization;
using System.Resources;

[System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
[System.Diagnostics.DebuggerNonUserCode]
internal sealed class ResourceStrings
{
    private static ResourceManager resourceManager;
    private static CultureInfo resourceCulture;

    internal ResourceStrings()
    {
    }

    internal static ResourceManager GetResourceManager()
    {
        if (resourceManager == null)
        {
            resourceManager = new ResourceManager("DRAVOVIA.Assistant.Properties.Naming", typeof(ResourceStrings).Assembly);
        }
        return resourceManager;
    }

    internal static CultureInfo GetCulture()
    {
        return resourceCulture;
    }

    internal static void SetCulture(CultureInfo culture)
    {
        resourceCulture = culture;
    }

    internal static string BusinessAssistantCommon() { return GetResourceManager().GetString("Business_AssistantCommon", resourceCulture); }
    internal static string BusinessCommon() { return GetResourceManager().GetString("Business_Common", resourceCulture); }
    internal static string BusinessConfig() { return GetResourceManager().GetString("Business_Config", resourceCulture); }
    internal static string BusinessConfigLoad() { return GetResourceManager().GetString("Business_ConfigLoad", resourceCulture); }
    internal static string BusinessConfigSave() { return GetResourceManager().GetString("Business_ConfigSave", resourceCulture); }
    internal static string BusinessConvertEdi() { return GetResourceManager().GetString("Business_ConvertEdi", resourceCulture); }
    internal static string BusinessCtor() { return GetResourceManager().GetString("Business_ctor", resourceCulture); }
    internal static string BusinessDispose() { return GetResourceManager().GetString("Business_Dispose", resourceCulture); }
    internal static string BusinessDispose1() { return GetResourceManager().GetString("Business_Dispose1", resourceCulture); }
    internal static string BusinessFatal() { return GetResourceManager().GetString("Business_Fatal", resourceCulture); }
    internal static string BusinessFormWebExit() { return GetResourceManager().GetString("Business_FormWebExit", resourceCulture); }
    internal static string BusinessIncompleteOrder() { return GetResourceManager().GetString("Business_IncompleteOrder", resourceCulture); }
    internal static string BusinessInfo() { return GetResourceManager().GetString("Business_Info", resourceCulture); }
    internal static string BusinessLogonDeleteWS() { return GetResourceManager().GetString("Business_LogonDeleteWS", resourceCulture); }
    internal static string BusinessLogonGetOrderInHtml() { return GetResourceManager().GetString("Business_LogonGetOrderInHtml", resourceCulture); }
    internal static string BusinessLogonGetOrderInHtml1() { return GetResourceManager().GetString("Business_LogonGetOrderInHtml1", resourceCulture); }
    internal static string BusinessLogonGui() { return GetResourceManager().GetString("Business_LogonGui", resourceCulture); }
    internal static string BusinessLogonIncompleteGui() { return GetResourceManager().GetString("Business_LogonIncompleteGui", resourceCulture); }
    internal static string BusinessLogonIncompleteOma() { return GetResourceManager().GetString("Business_LogonIncompleteOma", resourceCulture); }
    internal static string BusinessLogonIncompleteWS() { return GetResourceManager().GetString("Business_LogonIncompleteWS", resourceCulture); }
    internal static string BusinessLogonLoadWS() { return GetResourceManager().GetString("Business_LogonLoadWS", resourceCulture); }
    internal static string BusinessLogonOrderWS() { return GetResourceManager().GetString("Business_LogonOrderWS", resourceCulture); }
    internal static string BusinessLogonRunAssistant() { return GetResourceManager().GetString("Business_LogonRunAssistant", resourceCulture); }
    internal static string BusinessLogonRunAssistantAsync() { return GetResourceManager().GetString("Business_LogonRunAssistantAsync", resourceCulture); }
    internal static string BusinessLogonStatusWS() { return GetResourceManager().GetString("Business_LogonStatusWS", resourceCulture); }
    internal static string BusinessLogonWebService() { return GetResourceManager().GetString("Business_LogonWebService", resourceCulture); }
    internal static string BusinessObjLogonClientOnReceivedBye() { return GetResourceManager().GetString("Business_ObjLogonClient_OnReceived_Bye", resourceCulture); }
    internal static string BusinessObjLogonClientOnReceivedCancelled() { return GetResourceManager().GetString("Business_ObjLogonClient_OnReceived_Cancelled", resourceCulture); }
    internal static string BusinessObjLogonClientOnReceivedOrdered() { return GetResourceManager().GetString("Business_ObjLogonClient_OnReceived_Ordered", resourceCulture); }
    internal static string BusinessObjLogonClientOnReceivedSaved() { return GetResourceManager().GetString("Business_ObjLogonClient_OnReceived_Saved", resourceCulture); }
    internal static string BusinessObjLogonClientOnReceivedSavedIcomplete() { return GetResourceManager().GetString("Business_ObjLogonClient_OnReceived_SavedIcomplete", resourceCulture); }
    internal static string BusinessObjWebFormOnLogonClosing() { return GetResourceManager().GetString("Business_ObjWebForm_OnLogonClosing", resourceCulture); }
    internal static string BusinessObjWebFormOnPageLoaded() { return GetResourceManager().GetString("Business_ObjWebForm_OnPageLoaded", resourceCulture); }
    internal static string BusinessProcessHttpListenerRequest() { return GetResourceManager().GetString("Business_ProcessHttpListenerRequest", resourceCulture); }
    internal static string BusinessPutStatus() { return GetResourceManager().GetString("Business_PutStatus", resourceCulture); }
    internal static string BusinessSendOrderProcess() { return GetResourceManager().GetString("Business_SendOrderProcess", resourceCulture); }
    internal static string BusinessStatusConvert() { return GetResourceManager().GetString("Business_StatusConvert", resourceCulture); }
    internal static string BusinessThreadProcess() { return GetResourceManager().GetString("Business_Thread_Process", resourceCulture); }
    internal static string BusinessThreadProcessEnd() { return GetResourceManager().GetString("Business_Thread_ProcessEnd", resourceCulture); }
    internal static string BusinessThreadVerifyUpdate() { return GetResourceManager().GetString("Business_Thread_VerifyUpdate", resourceCulture); }
    internal static string BusinessThreadWait() { return GetResourceManager().GetString("Business_ThreadWait", resourceCulture); }
    internal static string BusinessValidationXml() { return GetResourceManager().GetString("Business_ValidationXml", resourceCulture); }
    internal static string BusinessVerifyPS() { return GetResourceManager().GetString("Business_VerifyPS", resourceCulture); }
    internal static string BusinessWarning() { return GetResourceManager().GetString("Business_Warning", resourceCulture); }
    internal static string DataOmaCtor() { return GetResourceManager().GetString("Data_Oma_ctor", resourceCulture); }
    internal static string DataOmaFatal() { return GetResourceManager().GetString("Data_Oma_Fatal", resourceCulture); }
    internal static string DataOmaGetOmaString() { return GetResourceManager().GetString("Data_Oma_GetOmaString", resourceCulture); }
    internal static string DataOmaOmaToB2bOptic() { return GetResourceManager().GetString("Data_Oma_OmaToB2bOptic", resourceCulture); }
    internal static string DataOmaOmaToB2bOpticRequest() { return GetResourceManager().GetString("Data_Oma_OmaToB2bOpticRequest", resourceCulture); }
    internal static string DataOmaPrismCalculation() { return GetResourceManager().GetString("Data_Oma_PrismCalculation", resourceCulture); }
    internal static string DataOmaSetOmaString() { return GetResourceManager().GetString("Data_Oma_SetOmaString", resourceCulture); }
    internal static string DataOmaVerifyB2bOptic() { return GetResourceManager().GetString("Data_Oma_VerifyB2bOptic", resourceCulture); }
    internal static string FrmConfigBtnIcomClick() { return GetResourceManager().GetString("FrmConfig_BtnIcom_Click", resourceCulture); }
    internal static string FrmConfigBtnLogonClick() { return GetResourceManager().GetString("FrmConfig_BtnLogon_Click", resourceCulture); }
    internal static string FrmConfigBtnProxyClick() { return GetResourceManager().GetString("FrmConfig_BtnProxy_Click", resourceCulture); }
    internal static string FrmConfigBtnSoftwareClick() { return GetResourceManager().GetString("FrmConfig_BtnSoftware_Click", resourceCulture); }
    internal static string FrmConfigBtnSpecialClick() { return GetResourceManager().GetString("FrmConfig_BtnSpecial_Click", resourceCulture); }
    internal static string FrmConfigBtnTraceClick() { return GetResourceManager().GetString("FrmConfig_BtnTrace_Click", resourceCulture); }
    internal static string FrmConfigBtnUpdateClick() { return GetResourceManager().GetString("FrmConfig_BtnUpdate_Click", resourceCulture); }
    internal static string FrmConfigBtnUserLogonClick() { return GetResourceManager().GetString("FrmConfig_BtnUserLogon_Click", resourceCulture); }
    internal static string FrmConfigCbLogonDeleteOrderCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbLogonDeleteOrder_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbTraceDebugEnableCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbTraceDebugEnable_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbTraceDebugInFileCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbTraceDebugInFile_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbTraceErrorInFileCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbTraceErrorInFile_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbTraceViewEnableCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbTraceViewEnable_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbUpdateAutomaticCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbUpdateAutomatic_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbUpdateModulesSupplementCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbUpdateModulesSupplement_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCbUpdateProgramCheckedChanged() { return GetResourceManager().GetString("FrmConfig_CbUpdateProgram_CheckedChanged", resourceCulture); }
    internal static string FrmConfigCmbLogonGuiPortSelectedValueChanged() { return GetResourceManager().GetString("FrmConfig_CmbLogonGui_Port_SelectedValueChanged", resourceCulture); }
    internal static string FrmConfigConfFormLoad() { return GetResourceManager().GetString("FrmConfig_ConfForm_Load", resourceCulture); }
    internal static string FrmConfigCtor() { return GetResourceManager().GetString("FrmConfig_ctor", resourceCulture); }
    internal static string FrmConfigDispose() { return GetResourceManager().GetString("FrmConfig_Dispose", resourceCulture); }
    internal static string FrmConfigFatal() { return GetResourceManager().GetString("FrmConfig_Fatal", resourceCulture); }
    internal static string FrmConfigFillIcom() { return GetResourceManager().GetString("FrmConfig_Fill_Icom", resourceCulture); }
    internal static string FrmConfigFillLogon() { return GetResourceManager().GetString("FrmConfig_Fill_Logon", resourceCulture); }
    internal static string FrmConfigFillProxy() { return GetResourceManager().GetString("FrmConfig_Fill_Proxy", resourceCulture); }
    internal static string FrmConfigFillSoftware() { return GetResourceManager().GetString("FrmConfig_Fill_Software", resourceCulture); }
    internal static string FrmConfigFillSpecial() { return GetResourceManager().GetString("FrmConfig_Fill_Special", resourceCulture); }
    internal static string FrmConfigFillTrace() { return GetResourceManager().GetString("FrmConfig_Fill_Trace", resourceCulture); }
    internal static string FrmConfigFillUpdate() { return GetResourceManager().GetString("FrmConfig_Fill_Update", resourceCulture); }
    internal static string FrmConfigFillUserLogon() { return GetResourceManager().GetString("FrmConfig_Fill_UserLogon", resourceCulture); }
    internal static string FrmConfigFrmConfigFormClosing() { return GetResourceManager().GetString("FrmConfig_FrmConfig_FormClosing", resourceCulture); }
    internal static string FrmConfigGetPSFile() { return GetResourceManager().GetString("FrmConfig_GetPSFile", resourceCulture); }
    internal static string FrmConfigInfo() { return GetResourceManager().GetString("FrmConfig_Info", resourceCulture); }
    internal static string FrmConfigInitializeComponent() { return GetResourceManager().GetString("FrmConfig_InitializeComponent", resourceCulture); }
    internal static string FrmConfigRbIcomCheckedChanged() { return GetResourceManager().GetString("FrmConfig_RbIcom_CheckedChanged", resourceCulture); }
    internal static string FrmConfigRbLogonCheckedChanged() { return GetResourceManager().GetString("FrmConfig_RbLogon_CheckedChanged", resourceCulture); }
    internal static string FrmConfigRbSoftWareClick() { return GetResourceManager().GetString("FrmConfig_RbSoftWare_Click", resourceCulture); }
    internal static string FrmConfigTcConfigDrawItem() { return GetResourceManager().GetString("FrmConfig_TcConfig_DrawItem", resourceCulture); }
    internal static string FrmConfigTcConfigKeyDown() { return GetResourceManager().GetString("FrmConfig_TcConfig_KeyDown", resourceCulture); }
    internal static string FrmConfigTcConfigKeyPress() { return GetResourceManager().GetString("FrmConfig_TcConfig_KeyPress", resourceCulture); }
    internal static string FrmConfigThreadGetWebConfig() { return GetResourceManager().GetString("FrmConfig_Thread_GetWebConfig", resourceCulture); }
    internal static string FrmConfigTxtIcomAddressTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtIcomAddress_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtLogonGuiIpTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtLogonGuiIp_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtLogonGuiUrlTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtLogonGuiUrl_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtLogonWebserviceUrlTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtLogonWebserviceUrl_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtProxyAddressTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtProxyAddress_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtProxyPasswordTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtProxyPassword_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtProxyUserTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtProxyUser_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtSpecialIdLogonTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtSpecialIdLogon_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtSpecialKeyWordTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtSpecialKeyWord_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtSpecialMailTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtSpecialMail_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtSpecialSiteTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtSpecialSite_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUpdateHttpUrlTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUpdateHttpUrl_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUpdateHttpUrlValidated() { return GetResourceManager().GetString("FrmConfig_TxtUpdateHttpUrl_Validated", resourceCulture); }
    internal static string FrmConfigTxtUpdateLoginPasswordTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUpdateLoginPassword_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUpdateLoginUserTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUpdateLoginUser_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUserAccountTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUserAccount_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUserPasswordTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUserPassword_TextChanged", resourceCulture); }
    internal static string FrmConfigTxtUserTypeTextChanged() { return GetResourceManager().GetString("FrmConfig_TxtUserType_TextChanged", resourceCulture); }
    internal static string FrmConfigValidateIcom() { return GetResourceManager().GetString("FrmConfig_Validate_Icom", resourceCulture); }
    internal static string FrmConfigValidateLogon() { return GetResourceManager().GetString("FrmConfig_Validate_Logon", resourceCulture); }
    internal static string FrmConfigValidateProxy() { return GetResourceManager().GetString("FrmConfig_Validate_Proxy", resourceCulture); }
    internal static string FrmConfigValidateSoftware() { return GetResourceManager().GetString("FrmConfig_Validate_Software", resourceCulture); }
    internal static string FrmConfigValidateSpecial() { return GetResourceManager().GetString("FrmConfig_Validate_Special", resourceCulture); }
    internal static string FrmConfigValidateTrace() { return GetResourceManager().GetString("FrmConfig_Validate_Trace", resourceCulture); }
    internal static string FrmConfigValidateUpdate() { return GetResourceManager().GetString("FrmConfig_Validate_Update", resourceCulture); }
    internal static string FrmConfigValidateUserLogon() { return GetResourceManager().GetString("FrmConfig_Validate_UserLogon", resourceCulture); }
    internal static string FrmInformationBtn1Click() { return GetResourceManager().GetString("FrmInformation_Btn1_Click", resourceCulture); }
    internal static string FrmInformationBtn2Click() { return GetResourceManager().GetString("FrmInformation_Btn2_Click", resourceCulture); }
    internal static string FrmInformationCtor() { return GetResourceManager().GetString("FrmInformation_ctor", resourceCulture); }
    internal static string FrmInformationDispose() { return GetResourceManager().GetString("FrmInformation_Dispose", resourceCulture); }
    internal static string FrmInformationInitializeComponent() { return GetResourceManager().GetString("FrmInformation_InitializeComponent", resourceCulture); }
    internal static string FrmInformationMessageBox() { return GetResourceManager().GetString("FrmInformation_MessageBox", resourceCulture); }
    internal static string FrmInformationPutHeight() { return GetResourceManager().GetString("FrmInformation_PutHeight", resourceCulture); }
    internal static string FrmInformationShowB2bOpticInfo() { return GetResourceManager().GetString("FrmInformation_ShowB2bOpticInfo", resourceCulture); }
    internal static string FrmInformationShowError() { return GetResourceManager().GetString("FrmInformation_ShowError", resourceCulture); }
    internal static string FrmInformationShowInformation() { return GetResourceManager().GetString("FrmInformation_ShowInformation", resourceCulture); }
    internal static string FrmStartCtor() { return GetResourceManager().GetString("FrmStart_ctor", resourceCulture); }
    internal static string FrmStartDispose() { return GetResourceManager().GetString("FrmStart_Dispose", resourceCulture); }
    internal static string FrmStartFrmStartFormClosing() { return GetResourceManager().GetString("FrmStart_FrmStart_FormClosing", resourceCulture); }
    internal static string FrmStartFrmStartLoad() { return GetResourceManager().GetString("FrmStart_FrmStart_Load", resourceCulture); }
    internal static string FrmStartGetArguments() { return GetResourceManager().GetString("FrmStart_GetArguments", resourceCulture); }
    internal static string FrmStartInitializeComponent() { return GetResourceManager().GetString("FrmStart_InitializeComponent", resourceCulture); }
    internal static string FrmStartSetError() { return GetResourceManager().GetString("FrmStart_SetError", resourceCulture); }
    internal static string FrmStartTmrSysTrayElapsed() { return GetResourceManager().GetString("FrmStart_TmrSysTray_Elapsed", resourceCulture); }
    internal static string FrmWebCtor() { return GetResourceManager().GetString("FrmWeb_ctor", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIAuthenticateAuthenticate() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIAuthenticateAuthenticate", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteGetContainer() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteGetContainer", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteGetMoniker() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteGetMoniker", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteOnShowWindow() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteOnShowWindow", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteRequestNewObjectLayout() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteRequestNewObjectLayout", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteSaveObject() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteSaveObject", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIOleClientSiteShowObject() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIOleClientSiteShowObject", resourceCulture); }
    internal static string FrmWebDRAVOVIAAssistantIServiceProviderQueryService() { return GetResourceManager().GetString("FrmWeb_DRAVOVIAAssistantIServiceProviderQueryService", resourceCulture); }
    internal static string FrmWebDispose() { return GetResourceManager().GetString("FrmWeb_Dispose", resourceCulture); }
    internal static string FrmWebExit() { return GetResourceManager().GetString("FrmWeb_Exit", resourceCulture); }
    internal static string FrmWebInitializeComponent() { return GetResourceManager().GetString("FrmWeb_InitializeComponent", resourceCulture); }
    internal static string FrmWebLogonView() { return GetResourceManager().GetString("FrmWeb_Logon_View", resourceCulture); }
    internal static string FrmWebTmrConfigElapsed() { return GetResourceManager().GetString("FrmWeb_TmrConfig_Elapsed", resourceCulture); }
    internal static string FrmWebTmrStopElapsed() { return GetResourceManager().GetString("FrmWeb_TmrStop_Elapsed", resourceCulture); }
    internal static string FrmWebWebBrowserComponentDocumentCompleted() { return GetResourceManager().GetString("FrmWeb_WebBrowserComponent_DocumentCompleted", resourceCulture); }
    internal static string FrmWebWebFormFormClosed() { return GetResourceManager().GetString("FrmWeb_WebForm_FormClosed", resourceCulture); }
    internal static string FrmWebWebFormFormClosing() { return GetResourceManager().GetString("FrmWeb_WebForm_FormClosing", resourceCulture); }
    internal static string LogonClientBye() { return GetResourceManager().GetString("LogonClient_Bye", resourceCulture); }
    internal static string LogonClientClose() { return GetResourceManager().GetString("LogonClient_Close", resourceCulture); }
    internal static string LogonClientConnect() { return GetResourceManager().GetString("LogonClient_Connect", resourceCulture); }
    internal static string LogonClientCtor() { return GetResourceManager().GetString("LogonClient_ctor", resourceCulture); }
    internal static string LogonClientDisable() { return GetResourceManager().GetString("LogonClient_Disable", resourceCulture); }
    internal static string LogonClientEnable() { return GetResourceManager().GetString("LogonClient_Enable", resourceCulture); }
    internal static string LogonClientIdentificationString() { return GetResourceManager().GetString("LogonClient_IdentificationString", resourceCulture); }
    internal static string LogonClientInfo() { return GetResourceManager().GetString("LogonClient_Info", resourceCulture); }
    internal static string LogonClientLock() { return GetResourceManager().GetString("LogonClient_Lock", resourceCulture); }
    internal static string LogonClientObjLogonIpcOnDataReceived() { return GetResourceManager().GetString("LogonClient_ObjLogonIpc_OnDataReceived", resourceCulture); }
    internal static string LogonClientOpen() { return GetResourceManager().GetString("LogonClient_Open", resourceCulture); }
    internal static string LogonClientSave() { return GetResourceManager().GetString("LogonClient_Save", resourceCulture); }
    internal static string LogonClientUnLock() { return GetResourceManager().GetString("LogonClient_UnLock", resourceCulture); }
    internal static string LogonClientWaitInfo() { return GetResourceManager().GetString("LogonClient_Wait_Info", resourceCulture); }
    internal static string LogonClientWaitInfos() { return GetResourceManager().GetString("LogonClient_Wait_Infos", resourceCulture); }
    internal static string LogonIpcClose() { return GetResourceManager().GetString("LogonIpc_Close", resourceCulture); }
    internal static string LogonIpcConnect() { return GetResourceManager().GetString("LogonIpc_Connect", resourceCulture); }
    internal static string LogonIpcConnectCallback() { return GetResourceManager().GetString("LogonIpc_ConnectCallback", resourceCulture); }
    internal static string LogonIpcCtor() { return GetResourceManager().GetString("LogonIpc_ctor", resourceCulture); }
    internal static string LogonIpcDisconnectCallback() { return GetResourceManager().GetString("LogonIpc_DisconnectCallback", resourceCulture); }
    internal static string LogonIpcFatal() { return GetResourceManager().GetString("LogonIpc_Fatal", resourceCulture); }
    internal static string LogonIpcInfo() { return GetResourceManager().GetString("LogonIpc_Info", resourceCulture); }
    internal static string LogonIpcReceiveCallback() { return GetResourceManager().GetString("LogonIpc_ReceiveCallback", resourceCulture); }
    internal static string LogonIpcReceiveData() { return GetResourceManager().GetString("LogonIpc_ReceiveData", resourceCulture); }
    internal static string LogonIpcSendCallback() { return GetResourceManager().GetString("LogonIpc_SendCallback", resourceCulture); }
    internal static string LogonIpcSendData() { return GetResourceManager().GetString("LogonIpc_SendData", resourceCulture); }
    internal static string LogonIpcWarning() { return GetResourceManager().GetString("LogonIpc_Warning", resourceCulture); }
    internal static string WebServiceLogonWebServiceCtor() { return GetResourceManager().GetString("WebService_LogonWebService_ctor", resourceCulture); }
    internal static string WebServiceLogonWebServiceDelete() { return GetResourceManager().GetString("WebService_LogonWebService_Delete", resourceCulture); }
    internal static string WebServiceLogonWebServiceFatal() { return GetResourceManager().GetString("WebService_LogonWebService_Fatal", resourceCulture); }
    internal static string WebServiceLogonWebServiceIncomplete() { return GetResourceManager().GetString("WebService_LogonWebService_Incomplete", resourceCulture); }
    internal static string WebServiceLogonWebServiceInfo() { return GetResourceManager().GetString("WebService_LogonWebService_Info", resourceCulture); }
    internal static string WebServiceLogonWebServiceLoad() { return GetResourceManager().GetString("WebService_LogonWebService_Load", resourceCulture); }
    internal static string WebServiceLogonWebServiceLoadWrapper() { return GetResourceManager().GetString("WebService_LogonWebService_LoadWrapper", resourceCulture); }
    internal static string WebServiceLogonWebServiceOrder() { return GetResourceManager().GetString("WebService_LogonWebService_Order", resourceCulture); }
    internal static string WebServiceLogonWebServiceSend() { return GetResourceManager().GetString("WebService_LogonWebService_Send", resourceCulture); }
    internal static string WebServiceLogonWebServiceStatus() { return GetResourceManager().GetString("WebService_LogonWebService_Status", resourceCulture); }
}

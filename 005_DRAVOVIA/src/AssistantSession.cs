using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

using System.Configuration;
using System.Data;
using System.Xml;
using System.Security.Cryptography;
using System.Diagnostics;
using System.Globalization;
using System.Threading;
using System.Net;
using System.Reflection;
using DRAVOVIA.EasyPlug;
using DRAVOVIA.Logon.Data;
using DRAVOVIA.Assistant;


/// <summary>
/// Holds the session's configuration, web-service client, Logon form, IPC session and worker
/// threads; Dispose acts only on the web form, through DisposeManaged.
/// </summary>
internal sealed class AssistantSession : IDisposable
{
    /// <summary>
    /// Chooses whether ThreadProcessEnd raises the two data-available delegates; StartLogonSession
    /// sets it true and ExecuteOmaRequest sets it false, because the synchronous path reads omaData
    /// itself after joining endThread.
    /// </summary>
    private bool notifyListeners = false;
    /// <summary>
    /// Makes DisposeManaged run its body once; a second Dispose finds it true and only traces.
    /// </summary>
    private bool disposed = false;
    /// <summary>
    /// Completion signal between threads, read and written under syncRoot: the Bye, Cancelled,
    /// web-form-closing and failed-connect paths set it and pulse, ThreadProcessEnd waits for it
    /// and puts it back to false at the end so the next session waits again.
    /// </summary>
    private bool sessionEnded = false;
    /// <summary>
    /// Set together with sessionEnded by the Cancelled handler; VerifyOrderInLogon then reports
    /// Abandon, and ThreadProcessEnd waits for the web form's process to exit before returning.
    /// </summary>
    private bool cancelled = false;
    private bool debugInFile = false;
    /// <summary>
    /// Becomes true when any product or coating code is found in the mapping tables or when
    /// VerifyOrderInLogon receives an id containing "M"; once set, returned ids get an "M" prefix
    /// and ThreadProcessEnd maps codes back from the target column to the source column.
    /// </summary>
    private bool codesMapped = false;
    /// <summary>
    /// Checked by StartHttpListener only between requests, so an "exit" request ends the loop once
    /// that request has been handled.
    /// </summary>
    private bool stopListening = false;
    /// <summary>
    /// True only on the VerifyOrderInLogon path, where omaData is just "_ID=&lt;id&gt;";
    /// ThreadProcess then skips creating or reusing a portal order and opens the given id.
    /// ExecuteOmaRequest and StartLogonSession reset it to false.
    /// </summary>
    private bool orderIdProvided = false;

    private DateTime sessionStart;
    /// <summary>
    /// Set from the constructor, then replaced in LoadConfig by the SoftUse setting, so the
    /// configured value wins.
    /// </summary>
    private EnuSoft software;

    private HttpListener listener;
    /// <summary>
    /// Opened from the executing assembly's exe configuration; every setting value this class reads
    /// by name comes from its AppSettings after LoadConfig fills them from the XML parameters file,
    /// and reading a key that was never added throws on .Value.
    /// </summary>
    private System.Configuration.Configuration config;
    /// <summary>
    /// Lock and monitor object for sessionEnded and cancelled; Monitor.Pulse and Monitor.Wait both
    /// require holding it.
    /// </summary>
    private readonly Object syncRoot = new Object();

    private FrmWeb webForm;
    /// <summary>
    /// Created once by ThreadProcess with its event handlers and reused afterwards; whether it
    /// exists decides how OnWebFormClosing ends a session.
    /// </summary>
    private ServiceSession serviceSession;

    /// <summary>
    /// Created lazily by SendToWebService or ThreadProcess from the settings at that moment and
    /// kept for later calls; other methods build their own short-lived OpticClient instead.
    /// </summary>
    private OpticClient opticClient;

    /// <summary>
    /// Last order state reported by the IPC handlers (ORDERED, OPEN or INCOMPLETE); PutStatus
    /// writes its enum name into omaData under _STATUS.
    /// </summary>
    private b2bOpticInfoItemOrderStatus orderStatus;
    /// <summary>
    /// Order state built from omaData by ThreadProcess when null; OpenLogonSession clears it so
    /// each OMA session starts from its own text.
    /// </summary>
    private ZenlelioOrderSession orderSession;
    /// <summary>
    /// Filled by ThreadProcessEnd after the session ends and read by VerifyOrderInLogon once
    /// endThread has been joined.
    /// </summary>
    private b2bOpticWrapper orderWrapper = new b2bOpticWrapper();

    /// <summary>
    /// True until LoadConfig reads the Debug setting; gates ReportError and the logger.
    /// </summary>
    private bool debug = true;
    /// <summary>
    /// True means the Logon page has not reported loading; OnPageLoaded clears it.
    /// VerifyOrderInLogon sets it true before showing the form, while OpenLogonSession sets it
    /// false.
    /// </summary>
    private bool notLoaded = true;
    /// <summary>
    /// Mapping tables loaded by VerifyMapping on its own thread; the code converters look up the
    /// "Product" and "Supplement" tables and leave codes unchanged while those tables are absent.
    /// </summary>
    private DataSet mappingData = new DataSet();
    private Thread processThread;
    private Thread endThread;
    private Thread updateThread;
    private Thread mappingThread;
    /// <summary>
    /// Default parameters file path, CommonApplicationData\&lt;assembly name&gt;\&lt;assembly
    /// name&gt;.xml; Initialize replaces it when a custom config location is requested.
    /// </summary>
    private String configFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + Assembly.GetExecutingAssembly().GetName().Name + @"\" + Assembly.GetExecutingAssembly().GetName().Name + ".xml";
    /// <summary>
    /// Working folder with a trailing backslash; Log\IN.txt and Log\OUT.txt are written under it,
    /// ep.txt and cf.dat in it, and VerifyOrderInLogon swaps it for the duration of one call.
    /// </summary>
    private String dataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + Assembly.GetExecutingAssembly().GetName().Name + @"\";
    /// <summary>
    /// Same path as dataFolder; holds the downloaded PS.zip mapping file and
    /// LocalUpdateAssistant.exe.
    /// </summary>
    private String updateFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + Assembly.GetExecutingAssembly().GetName().Name + @"\";
    /// <summary>
    /// Text exchanged with a Logon session: the input OMA when a session opens, "_ID=&lt;id&gt;"
    /// for verification, then replaced by the reloaded order text plus _STATUS before listeners see
    /// it.
    /// </summary>
    private String omaData = string.Empty;
    /// <summary>
    /// Invoked by ThreadProcessEnd with omaData; changed only through the compare-and-swap helpers
    /// below.
    /// </summary>
    private DataNotifier.DataAvailableHandler dataAvailable;
    private DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler logonDataAvailable;

    /// <summary>
    /// Held as object and cast to the EasyTrace types where used; OnEasyPlugFinish replaces both
    /// with the values and status the Finish event carries.
    /// </summary>
    private Object easyPlugValues;
    private Object easyPlugStatus;

    /// <summary>
    /// Logging is configured before Initialize so failures inside it can be logged; any exception
    /// still escaping is caught and discarded here.
    /// </summary>
    internal AssistantSession(EnuSoft software)
    {
        try
        {
            Log.ConfigureLogging(this.GetType(), this.dataFolder);
            Log.TraceEntry(ResourceStrings.BusinessCtor());
            this.Initialize(software, string.Empty, string.Empty, false, string.Empty);
        }
        catch { }
    }

    /// <summary>
    /// Passes customConfig true, so the parameters file is looked up in configFolder, or beside the
    /// assembly when configFolder is empty.
    /// </summary>
    internal AssistantSession(EnuSoft software, String configFolder)
    {
        try
        {
            Log.ConfigureLogging(this.GetType(), this.dataFolder);
            Log.TraceEntry(ResourceStrings.BusinessCtor());
            Log.LogInfo("Start=>" + configFolder);
            this.Initialize(software, string.Empty, string.Empty, true, configFolder);
        }
        catch { }
    }

    /// <summary>
    /// Credentials are trimmed and, when the user is not empty, override the saved ones in memory
    /// during LoadConfig. A null user or password throws on Trim inside the try and is discarded.
    /// </summary>
    internal AssistantSession(EnuSoft software, String user, String password)
    {
        try
        {
            Log.ConfigureLogging(this.GetType(), this.dataFolder);
            Log.TraceEntry(ResourceStrings.FrmConfigCtor());
            Log.LogInfo("Start=>" + user);
            this.Initialize(software, user.Trim(), password.Trim(), false, string.Empty);
        }
        catch { }
    }

    /// <summary>
    /// Combines the custom config folder with the credential override; both credentials are trimmed
    /// before use.
    /// </summary>
    internal AssistantSession(EnuSoft software, String configFolder, String user, String password)
    {
        try
        {
            Log.ConfigureLogging(this.GetType(), this.dataFolder);
            Log.TraceEntry(ResourceStrings.FrmConfigCtor());
            Log.LogInfo("Start=>" + configFolder + "-" + user);
            this.Initialize(software, user.Trim(), password.Trim(), true, configFolder);
        }
        catch { }
    }

    /// <summary>
    /// Internal wrappers over the private lock-free add and remove helpers, so outside callers
    /// reach the delegate fields only through them.
    /// </summary>
    internal void SubscribeDataAvailable(DataNotifier.DataAvailableHandler handler)
    {
        this.AddDataAvailable(handler);
    }
    internal void UnsubscribeDataAvailable(DataNotifier.DataAvailableHandler handler)
    {
        this.RemoveDataAvailable(handler);
    }
    internal void SubscribeLogonDataAvailable(DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler handler)
    {
        this.AddLogonDataAvailable(handler);
    }
    internal void UnsubscribeLogonDataAvailable(DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler handler)
    {
        this.RemoveLogonDataAvailable(handler);
    }
    /// <summary>
    /// Lock-free subscription: read the field, combine, then CompareExchange the combined delegate
    /// in only if the field still holds the value read. If another thread swapped it meanwhile,
    /// CompareExchange returns that newer value, the loop condition sees it differ and retries from
    /// it, so neither update is lost.
    /// </summary>
    private void AddDataAvailable(DataNotifier.DataAvailableHandler handler)
    {
        DataNotifier.DataAvailableHandler dataAvailableHandler = this.dataAvailable;
        DataNotifier.DataAvailableHandler dataAvailableHandler2;
        do
        {
            dataAvailableHandler2 = dataAvailableHandler;
            DataNotifier.DataAvailableHandler value = (DataNotifier.DataAvailableHandler)Delegate.Combine(dataAvailableHandler2, handler);
            dataAvailableHandler = Interlocked.CompareExchange<DataNotifier.DataAvailableHandler>(ref this.dataAvailable, value, dataAvailableHandler2);
        }
        while (dataAvailableHandler != dataAvailableHandler2);
    }
    /// <summary>
    /// Same loop with Delegate.Remove. Removing the last handler yields null, which makes
    /// ThreadProcessEnd's null check skip the call; removing a handler that was never added leaves
    /// the delegate as it was and the swap succeeds in one pass.
    /// </summary>
    private void RemoveDataAvailable(DataNotifier.DataAvailableHandler handler)
    {
        DataNotifier.DataAvailableHandler dataAvailableHandler = this.dataAvailable;
        DataNotifier.DataAvailableHandler dataAvailableHandler2;
        do
        {
            dataAvailableHandler2 = dataAvailableHandler;
            DataNotifier.DataAvailableHandler value = (DataNotifier.DataAvailableHandler)Delegate.Remove(dataAvailableHandler2, handler);
            dataAvailableHandler = Interlocked.CompareExchange<DataNotifier.DataAvailableHandler>(ref this.dataAvailable, value, dataAvailableHandler2);
        }
        while (dataAvailableHandler != dataAvailableHandler2);
    }
    /// <summary>
    /// Copy of the add loop for the Logon delegate type; ThreadProcessEnd raises both delegates
    /// with the same omaData.
    /// </summary>
    private void AddLogonDataAvailable(DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler handler)
    {
        DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler dataAvailableHandler = this.logonDataAvailable;
        DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler dataAvailableHandler2;
        do
        {
            dataAvailableHandler2 = dataAvailableHandler;
            DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler value = (DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler)Delegate.Combine(dataAvailableHandler2, handler);
            dataAvailableHandler = Interlocked.CompareExchange<DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler>(ref this.logonDataAvailable, value, dataAvailableHandler2);
        }
        while (dataAvailableHandler != dataAvailableHandler2);
    }
    /// <summary>
    /// Copy of the remove loop for the Logon delegate; the field becomes null after its last
    /// handler is removed.
    /// </summary>
    private void RemoveLogonDataAvailable(DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler handler)
    {
        DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler dataAvailableHandler = this.logonDataAvailable;
        DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler dataAvailableHandler2;
        do
        {
            dataAvailableHandler2 = dataAvailableHandler;
            DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler value = (DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler)Delegate.Remove(dataAvailableHandler2, handler);
            dataAvailableHandler = Interlocked.CompareExchange<DRAVOVIA.LogonAssistant.Logon.DataAvailableHandler>(ref this.logonDataAvailable, value, dataAvailableHandler2);
        }
        while (dataAvailableHandler != dataAvailableHandler2);
    }

    /// <summary>
    /// Closes the web form through DisposeManaged(true) and suppresses finalization.
    /// </summary>
    public void Dispose()
    {
        this.DisposeManaged(true);
        GC.SuppressFinalize(this);
    }

    /// <summary>
    /// startPage is cast to ConfigForm.StartPage without a range check. The dialog receives
    /// this.config, and SaveConfig rewrites the parameters file after the dialog closes, whichever
    /// way it was closed.
    /// </summary>
    internal void ShowSettingsDialog(int startPage)
    {
        Log.TraceEntry(ResourceStrings.BusinessConfig());
        Log.LogInfo("Start=>" + startPage.ToString());
        FrmShowInformation.HideForm();

        ConfigForm configForm = new ConfigForm(this.software, this.config, (ConfigForm.StartPage)startPage);
        configForm.ShowDialog();

        this.SaveConfig();
    }

    /// <summary>
    /// Deletes a portal order only after a status query finds a confirmedOrderId; otherwise it
    /// writes the status answer with referenceNo set and returns Error. The status query uses a
    /// separate default OrderFileWriter, so only the final answer goes to the caller's writer.
    /// </summary>
    internal Status DeleteOrderStatus(String orderId, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonDeleteWS());
        bool mapped = false;
        Status result = new Status();
        orderId = orderId.Trim();

        try
        {
            // Every "M" is stripped, not just a prefix: "M123" becomes "123" and "12M3" becomes
            // "123"; mapped remembers that the caller used the marked form.
            if (orderId.Contains("M"))
            {
                mapped = true;
                orderId = orderId.Replace("M", string.Empty);
            }

            b2bOpticInfo info = (b2bOpticInfo)(this.GetOrderStatus(orderId, new OrderFileWriter()).Xml);

            // FindElementIndex returns -1 when the element is missing, so the negated Equals(-1)
            // means the order is confirmed.
            if (!OpticHelper.FindElementIndex(info, ItemsChoiceType2.confirmedOrderId).Equals(-1))
            {
                FrmShowInformation.ShowStatus("Effacement de la commande.");

                b2bOpticRequest request = OpticHelper.CreateOpticRequest(this.config.AppSettings.Settings["LogonWebService_User"].Value, orderId);
                // A short-lived client built from the current settings on each call, separate from
                // the cached opticClient.
                OpticClient client = new OpticClient(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
                                this.config.AppSettings.Settings["LogonWebService_User"].Value,
                                this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                                this.config.AppSettings.Settings["Proxy_Address"].Value,
                                this.config.AppSettings.Settings["Proxy_User"].Value,
                                this.config.AppSettings.Settings["Proxy_Password"].Value,
                                Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                                Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));

                info = client.DeleteOptic(request);

                // Guarantees a trailing backslash: "C:\out" becomes "C:\out\", while "C:\out\"
                // stays unchanged.
                writer.SetOutputFolder(writer.GetOutputFolder() + (writer.GetOutputFolder().EndsWith("\\") ? string.Empty : "\\"));

                // Restores the caller's form of the id: when mapped and the second element name is
                // salesOrderId, the first item "123" is written back as "M123". The check reads
                // ItemsElementName[1], so a reply with fewer than two names throws and ends in the
                // catch.
                if (mapped && info.items[0].ItemsElementName[1].Equals(ItemsChoiceType2.salesOrderId))
                {
                    info.items[0].Items[0] = "M" + info.items[0].Items[0];
                }

                writer.WriteOrderInfo(info);

                result.Xml = info;
                result.State = Status.StatusState.Ok;
            }
            else
            {
                // The stripped id goes into referenceNo so the written error answer still names
                // the order that was asked for.
                info.items[0].referenceNo = orderId;
                writer.WriteOrderInfo(info);
                result.Xml = info;
                result.State = Status.StatusState.Error;
            }
        }
        catch (Exception ex)
        {
            // Any failure becomes Error with a synthetic info built for the stripped id and code
            // -2.
            result.State = Status.StatusState.Error;
            result.Error = ex.Message;
            result.Xml = OpticHelper.CreateErrorOpticInfo(orderId, -2, ex.Message);

            Log.LogError(ex);
        }

        return result;
    }

    /// <summary>
    /// Reads URL, proxy and Debug from settings; DebugInFile is not passed, and FetchLogonData
    /// gives the client false for it.
    /// </summary>
    internal DataLogon QueryLogonData(String orderId, String template)
    {
        return this.FetchLogonData(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
            this.config.AppSettings.Settings["Proxy_Address"].Value,
            this.config.AppSettings.Settings["Proxy_User"].Value,
            this.config.AppSettings.Settings["Proxy_Password"].Value, orderId, template,
            Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value));
    }

    /// <summary>
    /// Loads the full order wrapper and fills template from it through ReplaceXmlTokens. The login
    /// user and password come from settings even though URL and proxy are parameters. A null
    /// wrapper gives a DataLogon holding the unfilled template with State Error.
    /// </summary>
    internal DataLogon FetchLogonData(String url, String proxyAddress, String proxyUser, String proxyPassword, String orderId, String template, bool debugMode)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonGetOrderInHtml());
        FrmShowInformation.HideForm();

        DataLogon dataLogon = null;
        orderId = orderId.Trim();
        try
        {
            b2bOpticRequest request = OpticHelper.CreateOpticRequest(this.config.AppSettings.Settings["LogonWebService_User"].Value, orderId);

            b2bOpticWrapper wrapper = null;
            OpticClient client = new OpticClient(url, this.config.AppSettings.Settings["LogonWebService_User"].Value,
                this.config.AppSettings.Settings["LogonWebService_Password"].Value, proxyAddress, proxyUser, proxyPassword, debugMode, false);

            wrapper = client.LoadOpticWrapper(request);

            if (wrapper != null)
            {
                dataLogon = new DataLogon(wrapper.b2bOptic, wrapper.b2bOpticInfo, wrapper.b2bOpticLensDescription,
                    XmlSerializationHelper.ReplaceXmlTokens<b2bOpticWrapper>(template, wrapper));
            }
            else
            {
                dataLogon = new DataLogon(null, null, null, template);
                dataLogon.State = Status.StatusState.Error;
            }
        }
        catch (Exception ex)
        {
            // An exception may strike before any DataLogon was assigned, for example inside
            // ReplaceXmlTokens, so a fallback holding the raw template is created before Error and
            // the message are set.
            if (dataLogon == null)
            {
                dataLogon = new DataLogon(null, null, null, template);
            }
            dataLogon.State = Status.StatusState.Error;
            dataLogon.Error = ex.Message;
        }

        return dataLogon;
    }

    /// <summary>
    /// Turns a mailed OMA string into a b2bOptic through ZenlelioOrderSession, after replacing
    /// mapped product and supplement codes and with an empty web-service user, then routes it like
    /// any other order. Exceptions are discarded and the default Status is returned.
    /// </summary>
    internal Status ProcessMailedOrder(String oma, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonIncompleteGui());

        Status transformStatus = new Status();

        try
        {
            ZenlelioOrderSession session = new ZenlelioOrderSession(this.ConvertOmaCodes(oma, AppConstants.pr(), AppConstants.py()), string.Empty,
                this.config.AppSettings.Settings["Mail"].Value,
                this.config.AppSettings.Settings["Site"].Value, this.mappingData,
                Convert.ToBoolean(config.AppSettings.Settings["Debug"].Value),
                Convert.ToBoolean(config.AppSettings.Settings["DebugInFile"].Value));

            transformStatus = this.ProcessOrderBySoftware(session.GetOpticOrder(), writer);

        }
        catch { }

        return transformStatus;
    }

    /// <summary>
    /// ChooseSoftware may show a picker. For Logon the order is first sent as INCOMPLETE, then
    /// opened in Logon by its confirmed id and optionally deleted afterwards; EasyPlug hands it to
    /// ProcessEasyPlugOrder.
    /// </summary>
    internal Status ProcessOrderBySoftware(b2bOptic order, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonIncompleteGui());

        Status transformStatus = new Status();

        try
        {
            EnuSoft selected = this.ChooseSoftware();
            switch (selected)
            {
                case EnuSoft.Logon:
                    // The INCOMPLETE send and the later delete use this copy, built with false as
                    // its first flag plus the caller's fixed-name setting, file path and output
                    // folder; the caller's writer is kept for the verification result.
                    OrderFileWriter incompleteWriter = new OrderFileWriter(false, writer.GetUseFixedNames(), writer.GetFilePath(), writer.GetOutputFolder());
                    transformStatus = this.SendIncompleteOrder(order, incompleteWriter);

                    // Computed before the state test; a non-Ok or unconfirmed result is written
                    // through the caller's writer in the else branch.
                    int index = OpticHelper.FindElementIndex((b2bOpticInfo)transformStatus.Xml, ItemsChoiceType2.confirmedOrderId);

                    if (transformStatus.State.Equals(Status.StatusState.Ok) && !index.Equals(-1))
                    {
                        // The confirmed id comes from whichever position FindElementIndex
                        // reported, not from a fixed index.
                        string confirmedId = ((b2bOpticInfo)transformStatus.Xml).items[0].Items[index].ToString();

                        // The verification result replaces transformStatus; the delete below runs
                        // only when LogonDeleteOrder is "true", and its own Status is discarded.
                        transformStatus = this.VerifyOrderInLogon(confirmedId, writer);

                        if (Convert.ToBoolean(this.config.AppSettings.Settings["LogonDeleteOrder"].Value))
                        {
                            this.DeleteOrderStatus(confirmedId, incompleteWriter);
                        }
                    }
                    else
                    {
                        writer.WriteOrderInfo((b2bOpticInfo)transformStatus.Xml);
                    }
                    break;
                case EnuSoft.EasyPlug:
                    transformStatus = this.ProcessEasyPlugOrder(order, writer);
                    break;
                // Icom and None fall here and return the untouched new Status.
                default:
                    break;
            }
        }
        catch (Exception ex)
        {
            transformStatus.State = Status.StatusState.Error;
            transformStatus.Error = ex.Message;
            // The error info reuses the first item of the previous Xml as its id when that Xml is
            // a b2bOpticInfo, otherwise an empty id, with code -2.
            transformStatus.Xml = OpticHelper.CreateErrorOpticInfo(transformStatus.Xml is b2bOpticInfo ? ((b2bOpticInfo)transformStatus.Xml).items[0].Items[0].ToString() : string.Empty, -2, ex.Message);

            Log.LogError(ex);
        }

        return transformStatus;
    }

    /// <summary>
    /// Two modes chosen by writer.GetCompact(). Compact mode passes the raw input file text to
    /// EasyPlug and writes its reply as a result file; otherwise the order, given or read from the
    /// input file as XML, is turned into Zenlelio text, sent through EasyPlug, rebuilt from the
    /// reply and written as full order outputs with an OPEN status. Both modes read easyPlugValues
    /// and easyPlugStatus after Start returns, expecting OnEasyPlugFinish to have stored them.
    /// </summary>
    private Status ProcessEasyPlugOrder(b2bOptic order, OrderFileWriter writer)
    {
        Status transformStatus = new Status();

        try
        {
            DRAVOVIA.Logon.Data.b2bOpticWrapper b2bOpticWrapper = new DRAVOVIA.Logon.Data.b2bOpticWrapper();
            string content = string.Empty;
            ZenlelioOrderSession session = null;

            if (writer.GetCompact())
            {
                using (StreamReader streamReader = new StreamReader(writer.GetFilePath()))
                {
                    content = streamReader.ReadToEnd();
                    streamReader.Close();
                }

                // A copy of the input goes to Log\IN.txt, overwriting the previous one; the Log
                // folder must already exist or the copy throws into the catch.
                File.Copy(writer.GetFilePath(), this.dataFolder + "Log\\IN.txt", true);
            }
            else
            {
                b2bOpticWrapper.b2bOpticInfo = new DRAVOVIA.Logon.Data.b2bOpticInfo();
                b2bOpticWrapper.b2bOpticLensDescription = null;

                if (order == null)
                {
                    // An empty or whitespace path, or a missing file, ends here with Error code -2
                    // and ReportError; nothing is sent to EasyPlug.
                    int length = writer.GetFilePath().Trim().Length;
                    if (!length.Equals(0) && File.Exists(writer.GetFilePath()))
                    {
                        string text;

                        using (StreamReader streamReader2 = new StreamReader(writer.GetFilePath()))
                        {
                            text = streamReader2.ReadToEnd();
                            streamReader2.Close();
                        }

                        File.Copy(writer.GetFilePath(), this.dataFolder + "Log\\IN.txt", true);

                        order = XmlSerializationHelper.FromXml<b2bOptic>(text);
                    }
                    else
                    {
                        transformStatus.State = Status.StatusState.Error;
                        transformStatus.Error = "Input file is not valid.";
                        transformStatus.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, transformStatus.Error);
                        this.ReportError(ResourceStrings.BusinessLogonIncompleteWS(), transformStatus.Error);
                        return transformStatus;
                    }
                }

                // The session is built with an empty OMA string and then given the order, so
                // GetZenlelioText serialises that order rather than parsing text.
                session = new ZenlelioOrderSession(string.Empty, this.config.AppSettings.Settings["LogonWebService_User"].Value,
                    this.config.AppSettings.Settings["Mail"].Value,
                    this.config.AppSettings.Settings["Site"].Value, this.mappingData,
                    Convert.ToBoolean(config.AppSettings.Settings["Debug"].Value),
                    Convert.ToBoolean(config.AppSettings.Settings["DebugInFile"].Value));

                session.SetOpticOrder(order);
                content = session.GetZenlelioText();
            }

            // EasyPlug works on string values; Type is set to String right after creation.
            this.easyPlugValues = (object)new DRAVOVIA.EasyTrace.Data.Values(content);
            ((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).Type = DRAVOVIA.EasyTrace.Data.Values.EnuType.String;

            // The progress form is hidden before EasyPlug takes over the screen.
            FrmShowInformation.HideForm();

            EasyPlugEntry easyPlugEntry = new EasyPlugEntry("EASYPLUG_LICENSE_KEY");
            // OnEasyPlugFinish stores the returned values and status in the fields read after
            // Start.
            easyPlugEntry.Finish += new EventHandler<DRAVOVIA.EasyTrace.FinishEventArgs>(this.OnEasyPlugFinish);

            ((DRAVOVIA.EasyTrace.Interfaces.IMain)easyPlugEntry).Start((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues);

            if (writer.GetCompact())
            {
                // In compact mode the reply text is kept only when ErrorNumber is 0, with
                // "_STATUS=OPEN" and CRLF appended; any other number writes an empty result file.
                content = ((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).GetString;

                int errorNumber = ((DRAVOVIA.EasyTrace.Status)this.easyPlugStatus).ErrorNumber;
                if (errorNumber == 0) //OPEN
                {
                    content = content + "_STATUS=OPEN" + "\r\n";
                }
                else
                {
                    content = string.Empty;
                }

                writer.WriteResultFile(content);
            }
            else
            {
                // The session is reloaded from EasyPlug's reply so GetOpticOrder below returns the
                // edited order; the reply text is also returned in Oma.
                session.Reinitialize(((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).GetString);

                transformStatus.Oma = ((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).GetString;

                b2bOpticWrapper.b2bOptic = session.GetOpticOrder();
                // Status info with source "EasyPlug", id "0" and OPEN accompanies the rebuilt
                // order in the outputs, and the order is also saved as XML to Log\OUT.txt.
                b2bOpticWrapper.b2bOpticInfo = OpticHelper.CreateStatusOpticInfo("EasyPlug", "0", b2bOpticInfoItemOrderStatus.OPEN);
                writer.WriteAllOrderOutputs(b2bOpticWrapper);

                XmlSerializationHelper.SaveToFile<b2bOptic>(b2bOpticWrapper.b2bOptic, this.dataFolder + "Log\\OUT.txt");
            }
        }
        catch (Exception ex)
        {
            // Failures become Error with code -2 and an empty id; success leaves State at the
            // Status default.
            transformStatus.State = Status.StatusState.Error;
            transformStatus.Error = ex.Message;
            transformStatus.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, ex.Message);

            Log.LogError(ex);
        }

        return transformStatus;
    }

    /// <summary>
    /// Finish event handler; it replaces both fields, so readers cast them again after Start
    /// returns.
    /// </summary>
    private void OnEasyPlugFinish(object sender, DRAVOVIA.EasyTrace.FinishEventArgs e)
    {
        this.easyPlugValues = e.Values;
        this.easyPlugStatus = e.Status;
    }

    /// <summary>
    /// Takes OMA text, or the input file's text when the string is blank, maps its codes, builds a
    /// b2bOptic and sends it as INCOMPLETE through SendToWebService. A blank string with no file
    /// returns Error code -2 without contacting the service.
    /// </summary>
    internal Status ImportOmaString(String oma, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonIncompleteOma());

        Status apply = new Status();
        try
        {
            // Whitespace-only counts as blank: "  \r\n" has Trim().Length 0.
            if (oma.Trim().Length.Equals(0))
            {
                if (File.Exists(writer.GetFilePath()))
                {
                    using (StreamReader streamReader = new StreamReader(writer.GetFilePath()))
                    {
                        oma = streamReader.ReadToEnd();
                        streamReader.Close();
                    }
                }
                else
                {
                    apply.State = Status.StatusState.Error;
                    apply.Error = "Input file and Oma string are not valid.";
                    apply.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, apply.Error);
                    this.ReportError(ResourceStrings.BusinessLogonIncompleteOma(), apply.Error);
                    return apply;
                }
            }

            ZenlelioOrderSession session = new ZenlelioOrderSession(this.ConvertOmaCodes(oma, AppConstants.pr(), AppConstants.pr()),
                this.config.AppSettings.Settings["LogonWebService_User"].Value,
                this.config.AppSettings.Settings["Mail"].Value,
                this.config.AppSettings.Settings["Site"].Value, this.mappingData,
                Convert.ToBoolean(config.AppSettings.Settings["Debug"].Value),
                Convert.ToBoolean(config.AppSettings.Settings["DebugInFile"].Value));

            // isOrder false selects RequestIncompleteInfo.
            apply = this.SendToWebService(session.GetOpticOrder(), writer, false);
        }
        catch (Exception ex)
        {
            apply.State = Status.StatusState.Error;
            apply.Error = ex.Message;
            apply.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, ex.Message);

            Log.LogError(ex);
        }

        return apply;
    }

    /// <summary>
    /// Shows the progress form, takes the order or deserialises it from the input file, and sends
    /// it as INCOMPLETE. Only an empty path is rejected up front; a path to a missing file throws
    /// in StreamReader and comes back as Error code -2 with the exception message.
    /// </summary>
    internal Status SendIncompleteOrder(b2bOptic order, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonIncompleteWS());

        FrmShowInformation.ShowForm();
        FrmShowInformation.ShowStatus("Envoi d'une commande en INCOMPLETE.");

        Status saveIncomplete = new Status();

        try
        {
            if (order == null)
            {
                if (!writer.GetFilePath().Trim().Length.Equals(0))
                {
                    string text;
                    using (StreamReader streamReader = new StreamReader(writer.GetFilePath()))
                    {
                        text = streamReader.ReadToEnd();
                        streamReader.Close();
                    }

                    order = XmlSerializationHelper.FromXml<b2bOptic>(text);
                }
                else
                {
                    saveIncomplete.State = Status.StatusState.Error;
                    saveIncomplete.Error = "Input file is not valid.";
                    saveIncomplete.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, saveIncomplete.Error);
                    this.ReportError(ResourceStrings.BusinessLogonIncompleteWS(), saveIncomplete.Error);
                    return saveIncomplete;
                }

            }

            // Validation, code mapping, the request and writing the answer all happen in
            // SendToWebService.
            saveIncomplete = this.SendToWebService(order, writer, false);
        }
        catch (Exception e)
        {
            saveIncomplete.State = Status.StatusState.Error;
            saveIncomplete.Error = e.Message;
            saveIncomplete.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, e.Message);

            Log.LogError(e);
        }

        return saveIncomplete;
    }

    /// <summary>
    /// Fetches a confirmed order as a full wrapper, writes every output and renders HTML and PDF
    /// from the AppConstants.pq() template. An unconfirmed id writes the status answer with
    /// referenceNo and returns Error; a null wrapper leaves rs as GetOrderStatus returned it.
    /// </summary>
    internal Status RetrieveOrder(String orderId, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonLoadWS());
        bool mapped = false;
        Status rs = new Status();
        orderId = orderId.Trim();

        FrmShowInformation.ShowForm();

        try
        {
            if (orderId.Contains("M"))
            {
                mapped = true;
                orderId = orderId.Replace("M", string.Empty);
            }

            // The status check uses its own default writer, so only the results of this method
            // reach the caller's writer.
            rs = this.GetOrderStatus(orderId, new OrderFileWriter());


            if (!OpticHelper.FindElementIndex((b2bOpticInfo)rs.Xml, ItemsChoiceType2.confirmedOrderId).Equals(-1))
            {
                FrmShowInformation.ShowStatus("Récupération de la commande.");

                b2bOpticRequest request = OpticHelper.CreateOpticRequest(this.config.AppSettings.Settings["LogonWebService_User"].Value, orderId);
                b2bOpticWrapper wrapper = null;

                OpticClient client = new OpticClient(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
                            this.config.AppSettings.Settings["LogonWebService_User"].Value,
                            this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                            this.config.AppSettings.Settings["Proxy_Address"].Value,
                            this.config.AppSettings.Settings["Proxy_User"].Value,
                            this.config.AppSettings.Settings["Proxy_Password"].Value,
                            Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                            Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));

                wrapper = client.LoadOpticWrapper(request);

                if (wrapper != null)
                {
                    // Diameter choices from the mapping data are applied before any output is
                    // written or rendered.
                    wrapper.b2bOptic = LensCatalog.ApplyDiameterChoices(this.mappingData, wrapper.b2bOptic);

                    writer.SetOutputFolder(writer.GetOutputFolder() + (writer.GetOutputFolder().EndsWith("\\") ? string.Empty : "\\"));

                    // Same "M" restoration as in DeleteOrderStatus, applied to the wrapper's info
                    // before outputs are written.
                    if (mapped && wrapper.b2bOpticInfo.items[0].ItemsElementName[1].Equals(ItemsChoiceType2.salesOrderId))
                    {
                        wrapper.b2bOpticInfo.items[0].Items[0] = "M" + wrapper.b2bOpticInfo.items[0].Items[0];
                    }
                    writer.WriteAllOrderOutputs(wrapper);

                    // Xml holds the whole wrapper here, not a b2bOpticInfo as in the error
                    // branches, so callers must check its type.
                    rs.Xml = wrapper;
                    rs.ZenlelioHtml = OpticHelper.ApplyXPathPlaceholders(wrapper, AppConstants.pq());
                    rs.ZenlelioPdf = OpticHelper.RenderDocumentToPdf(wrapper, AppConstants.pq());
                    rs.State = Status.StatusState.Ok;
                }
            }
            else
            {
                // Unconfirmed: the status answer carries the stripped id in referenceNo and is
                // written through the caller's writer.
                b2bOpticInfo info = (b2bOpticInfo)(rs.Xml);
                info.items[0].referenceNo = orderId;

                writer.WriteOrderInfo(info);
                rs.Xml = info;
                rs.State = Status.StatusState.Error;
            }
        }
        catch (Exception e)
        {
            rs.State = Status.StatusState.Error;
            rs.Error = e.Message;
            rs.Xml = OpticHelper.CreateErrorOpticInfo(orderId, -2, e.Message);

            Log.LogError(e);
        }

        return rs;
    }

    /// <summary>
    /// Opens an existing portal order in the Logon web client and waits for the user to finish. The
    /// calling thread shows the modal FrmWeb; OnPageLoaded starts ThreadProcess, which connects
    /// over IPC and opens the order; ThreadProcessEnd, started here with the caller's writer, waits
    /// for the session end, reloads the order and writes it. Only the Logon choice does this; other
    /// choices return the initial Error.
    /// </summary>
    internal Status VerifyOrderInLogon(String orderId, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonGui());

        FrmShowInformation.ShowForm();

        Status result = new Status();
        result.State = Status.StatusState.Error;

        switch (this.ChooseSoftware())
        {
            case EnuSoft.Logon:
                {
                    // dataFolder is replaced for this call and put back after the try, so the swap
                    // covers the whole Logon session.
                    string previousFolder = this.dataFolder;
                    orderId = orderId.Trim();

                    if (orderId.Contains("M"))
                    {
                        // Sets the shared codesMapped field rather than a local flag, so
                        // ThreadProcessEnd later maps codes back and marks the id with "M".
                        this.codesMapped = true;
                        orderId = orderId.Replace("M", string.Empty);
                    }

                    if (writer.GetEnabled())
                    {
                        if (Directory.Exists(writer.GetOutputFolder()))
                        {
                            // Path.GetDirectoryName drops the last segment: "C:\out\" gives
                            // "C:\out" but "C:\out" gives "C:\"; the next line adds a trailing
                            // backslash when missing. A folder that does not exist leaves the
                            // previous dataFolder.
                            this.dataFolder = Path.GetDirectoryName(writer.GetOutputFolder());
                        }
                        this.dataFolder = this.dataFolder + (this.dataFolder.EndsWith(@"\") ? string.Empty : @"\");
                    }
                    this.orderIdProvided = true;
                    // ThreadProcess builds the order session from this text, and orderIdProvided
                    // makes it open the id without creating or reusing an order.
                    this.omaData = "_ID=" + orderId;

                    try
                    {
                        Log.LogInfo("Logon Id : " + orderId);
                        FrmShowInformation.ShowStatus("Vérification de la commande " + orderId + ".");

                        b2bOpticInfo info = (b2bOpticInfo)this.GetOrderStatus(orderId, new OrderFileWriter()).Xml;

                        // Proceeds only when the status answer contains an orderStatus element;
                        // otherwise the answer is written with referenceNo and Error is returned.
                        if (!OpticHelper.FindElementIndex(info, ItemsChoiceType2.orderStatus).Equals(-1))
                        {
                            // notLoaded starts true so a form closed before any page load reports
                            // Error; processThread is created now but started by OnPageLoaded.
                            this.notLoaded = true;
                            this.processThread = new Thread(new ThreadStart(this.ThreadProcess));
                            this.endThread = new Thread(new ParameterizedThreadStart(this.ThreadProcessEnd));
                            // The end thread runs in a single-threaded apartment and is started
                            // before the form, so it is already waiting on syncRoot when the
                            // session ends.
                            this.endThread.SetApartmentState(ApartmentState.STA);
                            endThread.Start(writer);

                            FrmShowInformation.ShowStatus("Chargement de Logon. " + Environment.NewLine + "Patientez SVP.");

                            this.webForm = new FrmWeb(this.config.AppSettings.Settings["LogonClient_URL"].Value,
                                this.config.AppSettings.Settings["LogonWebService_User"].Value,
                                this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                                this.config.AppSettings.Settings["Proxy_Address"].Value,
                                this.config.AppSettings.Settings["Proxy_User"].Value,
                                this.config.AppSettings.Settings["Proxy_Password"].Value,
                                this.config.AppSettings.Settings["LogonKeyWord"].Value,
                                Convert.ToBoolean(this.config.AppSettings.Settings["ViewWeb"].Value),
                                Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                                Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
                            webForm.AddLoaded(new FrmWeb.LoadedEventHandler(this.OnPageLoaded));
                            webForm.AddClosing(new FrmWeb.ClosingEventHandler(this.OnWebFormClosing));

                            // ShowDialog blocks this thread until the form closes; the Join then
                            // waits until ThreadProcessEnd has filled orderWrapper.
                            this.webForm.ShowDialog();
                            this.endThread.Join();

                            // The three checks run in order, so a later one overrides an earlier
                            // one: cancelled wins over notLoaded, which wins over Ok. Loaded and
                            // not cancelled gives Ok with the wrapper plus HTML and PDF.
                            if (!this.notLoaded && !this.cancelled)
                            {
                                result.State = Status.StatusState.Ok;
                                result.Xml = this.orderWrapper;
                                result.ZenlelioHtml = OpticHelper.ApplyXPathPlaceholders(this.orderWrapper, AppConstants.pq());
                                result.ZenlelioPdf = OpticHelper.RenderDocumentToPdf(this.orderWrapper, AppConstants.pq());
                            }

                            if (this.notLoaded)
                            {
                                result.State = Status.StatusState.Error;
                                result.Xml = this.orderWrapper.b2bOpticInfo;
                            }

                            if (this.cancelled)
                            {
                                result.State = Status.StatusState.Abandon;
                                result.Xml = this.orderWrapper.b2bOpticInfo;
                            }
                        }
                        else
                        {
                            result.State = Status.StatusState.Error;

                            info.items[0].referenceNo = orderId;
                            result.Xml = info;
                            writer.WriteOrderInfo(info);

                            FrmShowInformation.HideForm();
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.LogError(ex);

                        result.State = Status.StatusState.Error;
                        result.Error = ex.Message;
                    }

                    Log.LogInfo("Return = " + result.State.ToString());
                    // Restored in every outcome, including after the catch.
                    this.dataFolder = previousFolder;
                }
                break;
            // EasyPlug and any other choice leave the initial Error state.
            case EnuSoft.EasyPlug:
                break;
            default:
                break;
        }

        return result;
    }

    /// <summary>
    /// Same as SendIncompleteOrder except it sends with isOrder true and only updates the status
    /// text, without showing the progress form first.
    /// </summary>
    internal Status SendOrder(b2bOptic order, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonOrderWS());

        FrmShowInformation.ShowStatus("Envoi d'une commande en ORDER.");

        Status result = new Status();

        try
        {
            if (order == null)
            {
                if (!writer.GetFilePath().Trim().Length.Equals(0))
                {
                    string text;
                    using (StreamReader streamReader = new StreamReader(writer.GetFilePath()))
                    {
                        text = streamReader.ReadToEnd();
                        streamReader.Close();
                    }

                    order = XmlSerializationHelper.FromXml<b2bOptic>(text);
                }
                else
                {
                    result.State = Status.StatusState.Error;
                    result.Error = "Input file is not valid.";
                    result.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, result.Error);
                    this.ReportError(ResourceStrings.BusinessLogonOrderWS(), result.Error);
                    return result;
                }
            }

            result = this.SendToWebService(order, writer, true);
        }
        catch (Exception e)
        {
            result.State = Status.StatusState.Error;
            result.Error = e.Message;
            result.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, e.Message);

            Log.LogError(e);
        }

        return result;
    }

    /// <summary>
    /// Synchronous OMA round trip. For Logon it opens the session, shows the modal web form on this
    /// thread, waits for ThreadProcessEnd and returns omaData as that thread left it; for EasyPlug
    /// it returns RunEasyPlug's text. An exception, or any other choice, returns the input
    /// unchanged.
    /// </summary>
    internal String ExecuteOmaRequest(String oma)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonRunAssistant());

        this.orderIdProvided = false;

        string result = oma;

        try
        {
            switch (this.ChooseSoftware())
            {
                case EnuSoft.Logon:
                    {
                        FrmShowInformation.ShowForm();

                        // Listeners are not notified on this path because the result is returned
                        // directly.
                        this.notifyListeners = false;
                        this.OpenLogonSession(oma);

                        webForm.ShowDialog();
                        // Joining endThread ensures omaData already holds the reloaded order text
                        // and _STATUS.
                        endThread.Join();

                        result = this.omaData;
                    }
                    break;
                case EnuSoft.EasyPlug:
                    result = this.RunEasyPlug(oma);
                    break;
                default:
                    break;
            }
        }
        catch (Exception e)
        {
            Log.LogError(e);
            result = oma;
        }

        Log.LogInfo(result);

        return result;
    }

    /// <summary>
    /// Writes the input to Log\IN.txt, runs EasyPlug on it and returns its reply with _STATUS=OPEN
    /// when the status is OK. Otherwise result is still empty, so the return carries only the
    /// _STATUS key set to INCOMPLETE, not the input OMA.
    /// </summary>
    private String RunEasyPlug(String oma)
    {
        string result = string.Empty;

        using (StreamWriter streamWriter = new StreamWriter(dataFolder + "Log\\IN.txt", false))
        {
            streamWriter.Write(oma);
            streamWriter.Flush();
            streamWriter.Close();
        }

        // The status is pre-set to ErrorNumber 1 before Start; OnEasyPlugFinish replaces it with
        // the status EasyPlug reports.
        this.easyPlugStatus = new DRAVOVIA.EasyTrace.Status();
        this.easyPlugValues = (object)new DRAVOVIA.EasyTrace.Data.Values(oma);
        ((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).Type = DRAVOVIA.EasyTrace.Data.Values.EnuType.String;
        ((DRAVOVIA.EasyTrace.Status)this.easyPlugStatus).ErrorNumber = 1;

        EasyPlugEntry easyPlugEntry = new EasyPlugEntry("EASYPLUG_LICENSE_KEY");
        easyPlugEntry.Finish += new EventHandler<DRAVOVIA.EasyTrace.FinishEventArgs>(this.OnEasyPlugFinish);

        FrmShowInformation.HideForm();
        ((DRAVOVIA.EasyTrace.Interfaces.IMain)easyPlugEntry).Start((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues);

        if (((DRAVOVIA.EasyTrace.Status)this.easyPlugStatus).IsOk)
        {
            result = ((DRAVOVIA.EasyTrace.Data.Values)this.easyPlugValues).GetString;
            ConfigStringHelper.SetValue(ref result, "_STATUS", "OPEN");
        }
        else
        {
            ConfigStringHelper.SetValue(ref result, "_STATUS", "INCOMPLETE");
        }

        return result;
    }

    /// <summary>
    /// Asynchronous variant: opens the Logon session with listeners enabled and returns without
    /// showing the form or joining endThread. The result reaches subscribers through dataAvailable
    /// and logonDataAvailable when ThreadProcessEnd finishes.
    /// </summary>
    internal void StartLogonSession(String oma)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonRunAssistantAsync());

        this.orderIdProvided = false;

        try
        {
            this.notifyListeners = true;
            this.OpenLogonSession(oma);
        }
        catch (Exception e)
        {
            Log.LogError(e);
        }
    }

    /// <summary>
    /// Queries the service for an order's status, restores the "M" marker when the id had one,
    /// writes the answer through the given writer, and returns Ok only if the answer contains
    /// confirmedOrderId. The answer is written before the state is decided, so an unconfirmed
    /// answer is written too.
    /// </summary>
    internal Status GetOrderStatus(String orderId, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonStatusWS());

        FrmShowInformation.ShowStatus("Récupération du statut de la commande.");

        bool mapped = false;
        Status rs = new Status();

        orderId = orderId.Trim();

        try
        {
            // As elsewhere, all "M" characters are removed before the id goes into the request:
            // "M45" is sent as "45".
            if (orderId.Contains("M"))
            {
                mapped = true;
                orderId = orderId.Replace("M", string.Empty);
            }

            b2bOpticRequest request = OpticHelper.CreateOpticRequest(this.config.AppSettings.Settings["LogonWebService_User"].Value, orderId);
            b2bOpticInfo info = null;
            OpticClient client = new OpticClient(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
                        this.config.AppSettings.Settings["LogonWebService_User"].Value,
                        this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                        this.config.AppSettings.Settings["Proxy_Address"].Value,
                        this.config.AppSettings.Settings["Proxy_User"].Value,
                        this.config.AppSettings.Settings["Proxy_Password"].Value,
                        Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                        Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
            info = client.GetOpticStatus(request);

            // With input "M45" and a reply whose second element name is salesOrderId, Items[0]
            // "45" comes back as "M45".
            if (mapped && info.items[0].ItemsElementName[1].Equals(ItemsChoiceType2.salesOrderId))
            {
                info.items[0].Items[0] = "M" + info.items[0].Items[0];
            }

            rs.Xml = info;
            writer.WriteOrderInfo(info);

            if (OpticHelper.FindElementIndex(info, ItemsChoiceType2.confirmedOrderId).Equals(-1))
            {
                rs.State = Status.StatusState.Error;
            }
            else
            {
                rs.State = Status.StatusState.Ok;
            }
        }
        catch (Exception e)
        {
            rs.State = Status.StatusState.Error;
            rs.Error = e.Message;
            rs.Xml = OpticHelper.CreateErrorOpticInfo(orderId, -2, e.Message);

            Log.LogError(e);
        }

        return rs;
    }

    /// <summary>
    /// Copies each public property of the source's runtime type to a same-named writable property
    /// of a new O. O needs a public parameterless constructor; properties missing on O or read-only
    /// there are skipped, and a same-named property of an incompatible type makes SetValue throw.
    /// </summary>
    internal O MapProperties<O, I>(I source)
    {
        Log.TraceEntry(ResourceStrings.BusinessStatusConvert());

        O target = (O)Activator.CreateInstance(typeof(O));

        foreach (PropertyInfo pi in (source.GetType().GetProperties()))
        {
            PropertyInfo piO = target.GetType().GetProperty(pi.Name);

            if (piO != null)
            {
                if (piO.CanWrite)
                {
                    piO.SetValue(target, (pi.GetValue(source, null)), null);
                }
            }
        }
        return target;
    }

    /// <summary>
    /// Reads the whole file and validates its text; exceptions while reading are not caught here.
    /// </summary>
    internal Status ValidateXmlFile(OrderFileWriter writer, EnuXml transformType)
    {
        Log.TraceEntry(ResourceStrings.BusinessValidationXml());

        string content = string.Empty;

        using (StreamReader streamReader = new StreamReader(writer.GetFilePath()))
        {
            content = streamReader.ReadToEnd();
            streamReader.Close();
        }

        return ValidateXmlText(content, transformType, writer);
    }

    /// <summary>
    /// Validates XML text against the schema embedded for transformType. Text not starting with
    /// "&lt;" after trimming is taken as a file path and read first, so "C:\in.xml" is loaded while
    /// "&lt;b2bOptic/&gt;" is validated as is. An empty error string means valid and shows an info
    /// message; otherwise the errors are returned and shown.
    /// </summary>
    internal Status ValidateXmlText(String xml, EnuXml transformType, OrderFileWriter writer)
    {
        Log.TraceEntry(ResourceStrings.BusinessValidationXml());

        Status transformStatus = new Status();
        string errors = string.Empty;

        try
        {
            // Trim only affects the test; the untrimmed text or the file content is what gets
            // validated.
            if (!xml.Trim().StartsWith("<"))
            {
                using (StreamReader streamReader = new StreamReader(xml))
                {
                    xml = streamReader.ReadToEnd();
                    streamReader.Close();
                }
            }

            // Each case reads a schema embedded as a manifest resource; the name must match the
            // resource name exactly, or GetManifestResourceStream returns null.
            switch (transformType)
            {
                case EnuXml.B2bOptic:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOptic.xsd"));
                    break;
                case EnuXml.B2bOpticInfo:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOpticInfo.xsd"));
                    break;
                case EnuXml.B2bOpticRequest:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOpticRequest.xsd"));
                    break;
                case EnuXml.b2bOpticConsultTopoV110:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Icom.b2bOpticConsultTopoV110.xsd"));
                    break;
                case EnuXml.b2bOpticConsultV110:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Icom.b2bOpticConsultV110.xsd"));
                    break;
                case EnuXml.b2bOpticLenientV151:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Icom.b2bOpticLenientV151.xsd"));
                    break;
                case EnuXml.b2bOpticLensDescriptionV130:
                    errors = XmlSerializationHelper.ValidateXmlSchema(xml, Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Icom.b2bOpticLensDescriptionV130.xsd"));
                    break;
            }

            if (errors.Trim().Length.Equals(0))
            {
                transformStatus.Error = string.Empty;
                transformStatus.State = Status.StatusState.Ok;

                FrmShowInformation.ShowInfo("Le fichier est valide.");
            }
            else
            {
                transformStatus.Error = errors;
                transformStatus.State = Status.StatusState.Error;
                FrmShowInformation.ShowError(errors);
            }
        }
        catch (Exception e)
        {
            transformStatus.State = Status.StatusState.Error;
            transformStatus.Error = e.Message;

            Log.LogError(e);
        }

        return transformStatus;
    }

    internal Status StartHttpListener(int port)
    {
        Log.TraceEntry(ResourceStrings.BusinessLogonWebService());

        FrmShowInformation.HideForm();

        Status rs = new Status();

        try
        {
            IPAddress[] pa = Dns.GetHostAddresses(Dns.GetHostName());

            this.listener = new HttpListener();

            this.listener.Prefixes.Add("http://localhost:" + port.ToString() + "/");
            this.listener.Prefixes.Add("http://127.0.0.1:" + port.ToString() + "/");

            this.listener.Start();

            // GetContext blocks until the next request, so the flag set by "exit" is seen only
            // when that request has been handled and the loop checks again.
            while (!this.stopListening)
            {
                this.ProcessRequest(this.listener.GetContext());
            }

            rs.State = Status.StatusState.Ok;
        }
        catch (Exception e)
        {
            rs.State = Status.StatusState.Error;
            rs.Error = e.Message;
            rs.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, e.Message);

            Log.LogError(e);
        }

        return rs;
    }

    /// <summary>
    /// Runs once; with disposing true and a web form present, CloseWebForm waits for its process
    /// and clears it.
    /// </summary>
    protected void DisposeManaged(bool disposing)
    {
        Log.TraceEntry(ResourceStrings.BusinessDispose());

        if (!this.disposed)
        {
            if (disposing && this.webForm != null)
            {
                this.CloseWebForm();
            }
            this.disposed = true;
        }
    }

    /// <summary>
    /// Resets per-session state and builds the web form but does not show it; the caller does that.
    /// ThreadProcess is created here and started from OnPageLoaded, while ThreadProcessEnd starts
    /// at once with a new default writer and waits for the session end.
    /// </summary>
    private void OpenLogonSession(String oma)
    {
        Log.TraceEntry(ResourceStrings.BusinessAssistantCommon());
        // Line breaks are made visible in the log: "A\r\nB" is logged as "A<CR><LF>B".
        Log.LogInfo(oma.Replace("\r", "<CR>").Replace("\n", "<LF>"));

        this.sessionStart = DateTime.Now;
        this.cancelled = false;
        // notLoaded starts false here, unlike VerifyOrderInLogon.
        this.notLoaded = false;
        this.omaData = oma;

        if (orderSession != null)
        {
            // Dropping the previous session makes ThreadProcess rebuild it from the new omaData.
            this.orderSession = null;
        }

        this.webForm = new FrmWeb(this.config.AppSettings.Settings["LogonClient_URL"].Value,
            this.config.AppSettings.Settings["LogonWebService_User"].Value,
            this.config.AppSettings.Settings["LogonWebService_Password"].Value,
            this.config.AppSettings.Settings["Proxy_Address"].Value,
            this.config.AppSettings.Settings["Proxy_User"].Value,
            this.config.AppSettings.Settings["Proxy_Password"].Value,
            this.config.AppSettings.Settings["LogonKeyWord"].Value,
            Convert.ToBoolean(this.config.AppSettings.Settings["ViewWeb"].Value),
            Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
            Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
        webForm.AddLoaded(new FrmWeb.LoadedEventHandler(this.OnPageLoaded));
        webForm.AddClosing(new FrmWeb.ClosingEventHandler(this.OnWebFormClosing));

        processThread = new Thread(new ThreadStart(this.ThreadProcess));
        endThread = new Thread(new ParameterizedThreadStart(this.ThreadProcessEnd));
        endThread.Start(new OrderFileWriter());
    }

    /// <summary>
    /// Sets the calling thread to en-US, ensures dataFolder exists, records the assembly path in
    /// ep.txt and the chosen parameters file path in cf.dat as UTF-8, then loads the configuration.
    /// Any exception is logged and leaves the object partly initialised.
    /// </summary>
    private void Initialize(EnuSoft software, String user, String password, bool customConfig, String configFolder)
    {
        try
        {
            CultureInfo culture = new CultureInfo("en-US");
            // With en-US, Convert and string formatting on this thread use that culture's number
            // and date rules regardless of the machine's setting.
            Thread.CurrentThread.CurrentCulture = culture;
            Thread.CurrentThread.CurrentUICulture = culture;

            if (!Directory.Exists(this.dataFolder))
            {
                Directory.CreateDirectory(this.dataFolder);
            }

            using (FileStream f = new FileStream(this.dataFolder + "ep.txt", FileMode.Create, FileAccess.Write, FileShare.Read))
            {
                byte[] data = Encoding.UTF8.GetBytes(Assembly.GetExecutingAssembly().Location.ToCharArray());
                f.Write(data, 0, data.Length);
                f.Flush();
                f.Close();
            }

            this.software = software;

            // With customConfig and an empty folder the file sits beside the assembly: an assembly
            // named X in C:\App gives C:\App\X.xml; a folder "D:\cfg" gives D:\cfg\X.xml.
            if (customConfig)
            {
                if (configFolder.Length.Equals(0))
                {
                    this.configFile = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                    this.configFile = this.configFile +
                        (this.configFile.EndsWith(@"\") ? string.Empty : @"\") +
                        Assembly.GetExecutingAssembly().GetName().Name + ".xml";
                }
                else
                {
                    this.configFile = configFolder +
                        (configFolder.EndsWith(@"\") ? string.Empty : @"\") +
                        Assembly.GetExecutingAssembly().GetName().Name + ".xml";
                }
            }

            // FileMode.Create truncates any earlier cf.dat, so it names only the latest file
            // chosen.
            using (FileStream f = new FileStream(this.dataFolder + "cf.dat", FileMode.Create, FileAccess.Write, FileShare.Read))
            {
                byte[] data = Encoding.UTF8.GetBytes(this.configFile.ToCharArray());
                f.Write(data, 0, data.Length);
                f.Flush();
                f.Close();
            }

            this.LoadConfig(user.Trim(), password.Trim());

            FrmShowInformation.HideForm();
        }
        catch (Exception ex)
        {
            Log.LogError(ex);
        }
    }

    /// <summary>
    /// Builds AppSettings from the parameters file, or from defaults when it is missing, then
    /// derives the software choice and debug flags and starts the mapping and update threads. Each
    /// stored value passes through PayloadCodec.blz before being added, and SaveConfig writes
    /// values back through blw.
    /// </summary>
    private void LoadConfig(String user, String password)
    {
        Log.TraceEntry(ResourceStrings.BusinessConfigLoad());

        if (!Directory.Exists(Path.GetDirectoryName(this.configFile)))
        {
            Directory.CreateDirectory(Path.GetDirectoryName(this.configFile));
        }

        // The exe configuration serves as a container here; its AppSettings are filled by Add from
        // the parameters file below.
        this.config = System.Configuration.ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location);

        if (File.Exists(this.configFile))
        {
            XmlDocument document = new XmlDocument();
            document.XmlResolver = null;

            SettingsPropertyCollection properties = DRAVOVIA.Assistant.Properties.Settings.Default.Properties;
            Version currentVersion = Assembly.GetExecutingAssembly().GetName().Version;

            document.Load(this.configFile);
            // flag records that the file must be rewritten: an older saved version, an unreadable
            // or missing Version node, or a declared setting absent from the file sets it.
            XmlNode versionNode = document.SelectSingleNode("/Parameters/Version");
            bool flag = false;
            Version savedVersion = null;

            if (versionNode != null)
            {
                try
                {
                    savedVersion = new Version(PayloadCodec.blz(versionNode.InnerText, AppConstants.ps(), AppConstants.pt()));
                    int num = savedVersion.CompareTo(currentVersion);
                    flag = num.Equals(-1);
                }
                catch
                {
                    flag = true;
                    savedVersion = new Version("0.0.0.0");
                }
            }
            else
            {
                flag = true;
                savedVersion = new Version("0.0.0.0");
            }

            // Iterates the application's declared settings, so a node in the file that is not a
            // declared setting is ignored, and a declared setting missing from the file is added
            // later by SaveConfig.
            foreach (SettingsProperty item in properties)
            {
                XmlNode node = document.SelectSingleNode("/Parameters/" + item.Name);
                switch (item.Name)
                {
                    // After an upgrade the Version entry takes the running assembly's version;
                    // otherwise the stored value is kept.
                    case "Version":
                        int versionCompare = savedVersion.CompareTo(currentVersion);
                        if (versionCompare.Equals(-1))
                        {
                            this.config.AppSettings.Settings.Add(item.Name,
                                Assembly.GetExecutingAssembly().GetName().Version.ToString());
                            flag = true;
                        }
                        else
                        {
                            string value = PayloadCodec.blz(node.InnerText, AppConstants.ps(), AppConstants.pt());
                            this.config.AppSettings.Settings.Add(item.Name, value);
                        }
                        break;
                    // After an upgrade LogonClient_Identification is reset to the shipped default
                    // rather than kept from the file.
                    case "LogonClient_Identification":
                        int identificationCompare = savedVersion.CompareTo(currentVersion);
                        if (identificationCompare.Equals(-1))
                        {
                            string value = PayloadCodec.blz(DRAVOVIA.Assistant.Properties.Settings.Default.LogonClient_Identification,
                                AppConstants.ps(), AppConstants.pt());
                            this.config.AppSettings.Settings.Add(item.Name, value);
                            flag = true;
                        }
                        else
                        {
                            string value = PayloadCodec.blz(node.InnerText, AppConstants.ps(), AppConstants.pt());
                            this.config.AppSettings.Settings.Add(item.Name, value);
                        }
                        break;
                    default:
                        if (node != null)
                        {
                            string value = PayloadCodec.blz(node.InnerText, AppConstants.ps(), AppConstants.pt());
                            this.config.AppSettings.Settings.Add(item.Name, value);
                        }
                        else
                        {
                            // A missing node is not added here; SaveConfig, triggered by flag,
                            // adds the default to AppSettings and writes it to the file.
                            flag = true;
                        }
                        break;
                }
            }

            if (flag)
            {
                this.SaveConfig();
            }
            // A non-empty user overrides the stored credentials when either user or password
            // differs. This happens after SaveConfig, so the override stays in memory and is not
            // written to the file by this call.
            int userLength = user.Length;
            if (!userLength.Equals(0) && (!this.config.AppSettings.Settings["LogonWebService_User"].Value.Equals(user) ||
                !this.config.AppSettings.Settings["LogonWebService_Password"].Value.Equals(password)))
            {
                this.config.AppSettings.Settings["LogonWebService_User"].Value = user;
                this.config.AppSettings.Settings["LogonWebService_Password"].Value = password;
            }
        }
        else
        {
            // No parameters file yet: every declared default is added, the settings dialog opens
            // at the web-service page when no user was given, and SaveConfig creates the file.
            foreach (SettingsProperty item2 in DRAVOVIA.Assistant.Properties.Settings.Default.Properties)
            {
                string value = PayloadCodec.blz(item2.DefaultValue.ToString(), AppConstants.ps(), AppConstants.pt());
                this.config.AppSettings.Settings.Add(item2.Name, value);
            }
            if (user.Trim().Equals(string.Empty))
            {
                ConfigForm configForm = new ConfigForm(this.software, this.config, ConfigForm.StartPage.LogonWebService);
                configForm.ShowDialog();
            }
            else
            {
                this.config.AppSettings.Settings["LogonWebService_User"].Value = user;
                this.config.AppSettings.Settings["LogonWebService_Password"].Value = password;
            }
            this.SaveConfig();
        }

        // SoftUse "1" selects Logon, "2" Icom, "4" EasyPlug; any other number gives None. A
        // non-numeric value makes Convert.ToInt16 throw, and the exception reaches Initialize's
        // catch.
        int softUse = Convert.ToInt16(this.config.AppSettings.Settings["SoftUse"].Value);

        switch (softUse)
        {
            case 1:
                this.software = EnuSoft.Logon;
                break;
            case 2:
                this.software = EnuSoft.Icom;
                break;
            case 4:
                this.software = EnuSoft.EasyPlug;
                break;
            default:
                this.software = EnuSoft.None;
                break;
        }

        FrmShowInformation.SetTarget(this.software);

        // Debug decides whether logging is enabled; DebugInFile is kept for ReportError.
        this.debug = Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value);
        this.debugInFile = Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value);
        Log.SetLoggingEnabled(debug);
        // Mapping and update checks run on their own threads and this method returns at once, so
        // mappingData can still be empty while the first orders are processed.
        this.mappingThread = new Thread(new ThreadStart(this.VerifyMapping));
        this.mappingThread.Start();
        // Update check, run only when Update_Assistant is "true": downloads Assistant.zip, reads
        // its DataSet from the stream PayloadCodec.bly returns, and compares the first matching
        // Update row with the running version. A newer version downloads the updater named by
        // UpdateSoftware, checks its MD5 against UpdateMd5, writes it as LocalUpdateAssistant.exe
        // and starts it; the process starts only when that file was written. Failures are logged.
        this.updateThread = new Thread((ThreadStart)delegate
        {
            try
            {
                Log.TraceEntry(ResourceStrings.BusinessThreadVerifyUpdate());
                if (Convert.ToBoolean(this.config.AppSettings.Settings["Update_Assistant"].Value))
                {
                    DataSet dataSet = new DataSet();
                    MemoryStream memoryStream = new MemoryStream();

                    Version version = Assembly.GetExecutingAssembly().GetName().Version;
                    Version framework = new Version("3.5");

                    if (FtpHelper.DownloadToStream(this.config.AppSettings.Settings["Update_Url"].Value + "Assistant.zip",
                        this.config.AppSettings.Settings["Update_User"].Value,
                        this.config.AppSettings.Settings["Update_Password"].Value, ref memoryStream))
                    {
                        dataSet.ReadXml(PayloadCodec.bly(memoryStream, AppConstants.ps(), AppConstants.pt()));
                        memoryStream.Close();
                        memoryStream.Dispose();

                        if (dataSet.Tables.Count > 0 && Convert.ToBoolean(this.config.AppSettings.Settings["Update_Assistant"].Value))
                        {
                            // For framework 3.5 and an assembly file "X.dll" the filter is
                            // "Framework='3.5' AND FileType='dll'"; when Update_Type is not "P", "
                            // AND DevelopmentType='P'" is appended, so only rows of that type are
                            // considered.
                            string filterExpression = "Framework='" + framework.Major + "." + framework.Minor + @"' AND FileType='" +
                                                     Path.GetExtension(Assembly.GetExecutingAssembly().Location).Remove(0, 1) + "'";
                            string filterExpressionUpdateSoftware = "Framework='" + framework.Major + "." + framework.Minor + "'";
                            if (!this.config.AppSettings.Settings["Update_Type"].Value.Equals("P"))
                            {
                                filterExpression = filterExpression + " AND DevelopmentType='P'";
                            }
                            if (dataSet.Tables.Contains("Update") && dataSet.Tables.Contains("UpdateSoftware"))
                            {
                                DataRow[] array = dataSet.Tables["Update"].Select(filterExpression);
                                DataRow[] array2 = dataSet.Tables["UpdateSoftware"].Select(filterExpressionUpdateSoftware);

                                // Only the first selected row is compared, so the row order in the
                                // downloaded table decides which version counts.
                                if (array.Length != 0 && new Version(array[0]["Version"].ToString()).CompareTo(version) > 0)
                                {
                                    bool updaterReady = false;

                                    // Download the local update assistant file
                                    try
                                    {
                                        MemoryStream memoryStreamUpdater = new MemoryStream();
                                        if (array2.Length > 0 && FtpHelper.DownloadToStream(this.config.AppSettings.Settings["Update_Url"].Value + "Update/" +
                                            array2[0]["UpdateFile"].ToString(), this.config.AppSettings.Settings["Update_User"].Value,
                                            this.config.AppSettings.Settings["Update_Password"].Value, ref memoryStreamUpdater))
                                        {
                                            memoryStreamUpdater = PayloadCodec.bly(memoryStreamUpdater, AppConstants.ps(), AppConstants.pt());

                                            // The file is written only when the stream returned by
                                            // PayloadCodec.bly matches the MD5 listed in
                                            // UpdateMd5.
                                            if (PayloadCodec.HasMd5(memoryStreamUpdater, array2[0]["UpdateMd5"].ToString()))
                                            {
                                                try
                                                {
                                                    if (!Directory.Exists(this.updateFolder))
                                                    {
                                                        Directory.CreateDirectory(this.updateFolder);
                                                    }

                                                    using (FileStream fileStream = File.Create(this.updateFolder + "LocalUpdateAssistant.exe"))
                                                    {
                                                        int num = 0;
                                                        byte[] array3 = new byte[4096];
                                                        // Copies in 4096-byte blocks from the stream's
                                                        // current position until Read returns 0.
                                                        while ((num = memoryStreamUpdater.Read(array3, 0, 4096)) != 0)
                                                        {
                                                            fileStream.Write(array3, 0, num);
                                                        }
                                                        fileStream.Close();
                                                        memoryStreamUpdater.Close();
                                                        memoryStreamUpdater.Dispose();
                                                    }
                                                    updaterReady = true;
                                                }
                                                catch
                                                {

                                                }
                                            }
                                        }
                                    }
                                    catch
                                    { }

                                    // Execute local update assistant file
                                    try
                                    {
                                        string Executable = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                                        // Strips one trailing backslash, so a root "C:\" becomes
                                        // "C:"; under the usual Windows command-line parsing a
                                        // backslash right before the closing quote would escape
                                        // that quote.
                                        Executable = (Executable.EndsWith(@"\") ? Executable.Remove(Executable.Length - 1) : Executable);

                                        Log.LogInfo("\"" + Executable + "\" \"" + array[0]["Version"].ToString() + "\" \"" +
                                                   Path.GetExtension(Assembly.GetExecutingAssembly().Location).Remove(0, 1) + "\" \"" +
                                                   this.config.AppSettings.Settings["Update_Url"].Value + "\" \"User\" \"Password\" \"" +
                                                   this.config.AppSettings.Settings["Update_Type"].Value + "\" \"" +
                                                   this.config.AppSettings.Settings["Update_Type"].Value + "\" \"" +
                                                   this.config.AppSettings.Settings["Update_Automatic"].Value + "\"");

                                        ProcessStartInfo processStartInfo = new ProcessStartInfo(this.updateFolder + "LocalUpdateAssistant.exe");
                                        // Arguments in order: program folder, new version, file
                                        // extension, update URL, update user, update password,
                                        // update type and automatic flag, each in double quotes.
                                        processStartInfo.Arguments = "\"" + Executable + "\" \"" + array[0]["Version"].ToString() + "\" \"" +
                                            Path.GetExtension(Assembly.GetExecutingAssembly().Location).Remove(0, 1) + "\" \"" +
                                            this.config.AppSettings.Settings["Update_Url"].Value + "\" \"" +
                                            this.config.AppSettings.Settings["Update_User"].Value + "\" \"" +
                                            this.config.AppSettings.Settings["Update_Password"].Value + "\" \"" +
                                            this.config.AppSettings.Settings["Update_Type"].Value + "\" \"" +
                                            this.config.AppSettings.Settings["Update_Automatic"].Value + "\"";
                                        processStartInfo.WorkingDirectory = this.updateFolder;
                                        // Shell execution starts the updater in its own normal
                                        // window with updateFolder as working directory.
                                        processStartInfo.UseShellExecute = true;
                                        processStartInfo.CreateNoWindow = false;
                                        processStartInfo.ErrorDialog = true;
                                        processStartInfo.WindowStyle = ProcessWindowStyle.Normal;

                                        if (updaterReady)
                                        {
                                            Process.Start(processStartInfo);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        Log.LogError(ex);
                                    }
                                }
                            }
                            else
                            {
                                // This else pairs with the test for both tables, so the message is
                                // logged only when either table is missing, not when no newer
                                // version exists.
                                Log.LogInfo("## No update.");
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.LogError(ex);
            }
        });

        this.updateThread.Start();

    }

    /// <summary>
    /// Rewrites the parameters file from scratch: the old file is deleted, then one element per
    /// declared setting is written under Parameters. If an exception strikes after the delete, no
    /// file remains and the next LoadConfig takes the no-file path.
    /// </summary>
    private void SaveConfig()
    {
        Log.TraceEntry(ResourceStrings.BusinessConfigSave());

        try
        {
            if (File.Exists(this.configFile))
            {
                File.Delete(this.configFile);
            }

            XmlDocument doc = new XmlDocument();
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", null, null));
            XmlElement root = doc.CreateElement("Parameters");
            doc.AppendChild(root);

            foreach (SettingsProperty setting in DRAVOVIA.Assistant.Properties.Settings.Default.Properties)
            {
                XmlElement custSettingNode = doc.CreateElement(setting.Name);

                if (this.config.AppSettings.Settings[setting.Name] != null)
                {
                    // Present values are written through PayloadCodec.blw; LoadConfig passes node
                    // text through blz when reading it back.
                    custSettingNode.InnerText = PayloadCodec.blw(this.config.AppSettings.Settings[setting.Name].Value, AppConstants.ps(), AppConstants.pt());
                }
                else
                {
                    // A setting absent from AppSettings is written as its raw default text, while
                    // AppSettings gets blz of that default; the next LoadConfig passes that node
                    // through blz, giving the same value as now.
                    string value = PayloadCodec.blz(setting.DefaultValue.ToString(), AppConstants.ps(), AppConstants.pt());

                    custSettingNode.InnerText = setting.DefaultValue.ToString();
                    this.config.AppSettings.Settings.Add(setting.Name, value);
                }
                root.AppendChild(custSettingNode);
            }

            // root is already the document element; appending it again keeps a single root.
            doc.AppendChild(root);
            doc.Save(this.configFile);
        }
        catch (Exception e)
        {
            Log.LogError(e);
        }
    }

    /// <summary>
    /// Rewrites commercial codes in the first order item's lens pair: each lens code found in the
    /// sourceColumn of "Product" becomes the targetColumn value of the first matching row, and its
    /// coatings are mapped through "Supplement" the same way. Item1 must be a Pair or the cast
    /// throws. Any match sets codesMapped.
    /// </summary>
    private b2bOptic ConvertOpticCodes(b2bOptic order, String sourceColumn, String targetColumn)
    {
        Log.TraceEntry(ResourceStrings.BusinessConvertEdi());

        if (order != null)
        {
            if ((order.items != null) && (order.items.Length != 0))
            {

                DataRow[] array = null;
                int j = 0;
                int k = 0;
                Pair pair = (Pair)order.items[0].Item1;

                for (k = 0; k < pair.lens.Length; k++)
                {
                    // Lenses with an empty commercial code are skipped entirely, including their
                    // coatings.
                    if (!pair.lens[k].commercialCode.Length.Equals(0))
                    {

                        if (this.mappingData.Tables.Contains("Product"))
                        {
                            // Single quotes are doubled for the DataTable filter: code O'B gives
                            // "col ='O''B'".
                            array = this.mappingData.Tables["Product"].Select(sourceColumn + " ='" + pair.lens[k].commercialCode.Replace("'", "''") + "'");

                            if (array.Length != 0)
                            {
                                this.codesMapped = true;
                                pair.lens[k].commercialCode = array[0][targetColumn].ToString();
                            }
                        }

                        if (this.mappingData.Tables.Contains("Supplement") && pair.lens[k].coating != null)
                        {

                            if (!pair.lens[k].coating.Length.Equals(0))
                            {
                                for (j = 0; j < pair.lens[k].coating.Length; j++)
                                {
                                    array = this.mappingData.Tables["Supplement"].Select(sourceColumn + " ='" + pair.lens[k].coating[j].commercialCode.Replace("'", "''") + "'");

                                    if (array.Length != 0)
                                    {
                                        this.codesMapped = true;

                                        pair.lens[k].coating[j].commercialCode = array[0][targetColumn].ToString();
                                    }
                                }
                            }
                        }

                    }

                }

                order.items[0].Item1 = pair;

            }
        }

        return order;
    }

    /// <summary>
    /// Rewrites codes in OMA text: the OPC record's one or two values are mapped through "Product",
    /// and each listed supplement record through "Supplement". Values are read from the original
    /// oma and written into a copy, which is returned; any match sets codesMapped.
    /// </summary>
    private String ConvertOmaCodes(String oma, String sourceColumn, String targetColumn)
    {
        Log.TraceEntry(ResourceStrings.BusinessConvertEdi());

        string text = oma;
        string[] trama =
        {
            "_CZOPTCO",
            "_CZOPTUV",
            "_CZOPTAR",
            "_CZOPTHD",
            "_CZOPTCL",
            "_CZOPTOT",
            "_CZOPTVSM"
        };

        string[] array = ConfigStringHelper.GetValue<string[]>("OPC", oma);
        int num = array.Length;
        // OPC is mapped only for one non-empty value or two non-empty values: a list [A] or [A, B]
        // passes, while [A, ""] does not.
        bool validLens = (num.Equals(1) && !array[0].Equals(string.Empty)) ||
            (num.Equals(2) && !array[0].Equals(string.Empty) && !array[1].Equals(string.Empty));

        if (validLens && this.mappingData.Tables.Contains("Product") && array.Length != 0)
        {
            DataRow[] array2 = null;
            int k = 0;
            for (k = 0; k < array.Length; k++)
            {
                array2 = this.mappingData.Tables["Product"].Select(sourceColumn + " ='" + array[k].Replace("'", "''") + "'");
                if (array2.Length != 0)
                {
                    this.codesMapped = true;
                    array[k] = array2[0][targetColumn].ToString();
                }
            }
            num = array.Length;
            // Writes back "X;" for a single value and "X;Y" for two, where unmatched values stay
            // as read.
            ConfigStringHelper.SetValue(ref text, "OPC", array[0] + ";" + (num.Equals(1) ? string.Empty : array[1]));
        }

        if (this.mappingData.Tables.Contains("Supplement"))
        {
            string[] array3 = trama;
            num = 0;
            while (num < array3.Length)
            {
                string key = array3[num];
                string[] array4 = ConfigStringHelper.GetValue<string[]>(key, oma);
                if (array4.Length != 0)
                {
                    DataRow[] array5 = null;
                    int k = 0;
                    for (k = 0; k < array4.Length; k++)
                    {
                        array5 = this.mappingData.Tables["Supplement"].Select(sourceColumn + " ='" + array4[k].Replace("'", "''") + "'");
                        if (array5.Length != 0)
                        {
                            this.codesMapped = true;
                            array4[k] = array5[0][targetColumn].ToString();
                            // Written after each match, so with values [A, B] that both map, the
                            // first write holds new A with old B and the second holds both new
                            // values; only the first two values are written back.
                            ConfigStringHelper.ReplaceValue(ref text, key, array4[0] + ";" + (array4.Length.Equals(1) ? string.Empty : array4[1]));
                        }
                    }
                }
                num++;
            }
        }
        return text;
    }

    /// <summary>
    /// Closes the web form on its UI thread: a call from another thread re-enters this method
    /// through Invoke, and the UI-thread pass waits for the form's process and clears webForm.
    /// ShowForm runs at the end of each pass, so the marshalled path reaches it twice.
    /// </summary>
    private void CloseWebForm()
    {
        Log.TraceEntry(ResourceStrings.BusinessFormWebExit());

        if (this.webForm.InvokeRequired)
        {
            MainThreadAction action = new MainThreadAction(this.CloseWebForm);
            this.webForm.Invoke(action, new object[0]);
        }
        else
        {
            this.webForm.WaitForProcessExit();
            this.webForm = null;
        }

        FrmShowInformation.ShowForm();
    }

    /// <summary>
    /// Sends an order to the web service as ORDER or INCOMPLETE. The order is first validated
    /// against the embedded b2bOptic.xsd; only a valid one has its codes mapped, diameter choices
    /// applied and is sent. The answer gets an "M" mark when codes were mapped, is written through
    /// writer, and yields Ok only when it contains confirmedOrderId; otherwise the error code and
    /// text are copied into Status.
    /// </summary>
    private Status SendToWebService(b2bOptic order, OrderFileWriter writer, bool isOrder)
    {
        Log.TraceEntry(ResourceStrings.BusinessIncompleteOrder());

        Status result = new Status();

        try
        {
            if (this.opticClient == null)
            {
                this.opticClient = new OpticClient(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
                                        this.config.AppSettings.Settings["LogonWebService_User"].Value,
                                        this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                                        this.config.AppSettings.Settings["Proxy_Address"].Value,
                                        this.config.AppSettings.Settings["Proxy_User"].Value,
                                        this.config.AppSettings.Settings["Proxy_Password"].Value,
                                        Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                                        Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
            }

            if (this.opticClient != null)
            {
                // Validation runs on the order as given, before code mapping, so the schema sees
                // the caller's codes.
                result.Error = XmlSerializationHelper.ValidateXmlSchema(XmlSerializationHelper.ToXml<DRAVOVIA.Logon.Data.b2bOptic>(order),
                    Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Data.Logon.b2bOptic.xsd"));

                if (result.Error.Length.Equals(0))
                {
                    order = this.ConvertOpticCodes(order, AppConstants.pr(), AppConstants.py());
                    order = LensCatalog.ApplyDiameterChoices(this.mappingData, order);

                    if (isOrder)
                    {
                        result.Xml = this.opticClient.RequestOrderInfo(order);
                    }
                    else
                    {
                        result.Xml = this.opticClient.RequestIncompleteInfo(order);
                    }

                    if (this.codesMapped)
                    {
                        // With codes mapped and an orderStatus element present, Items[0] "987"
                        // becomes "M987".
                        if (!OpticHelper.FindElementIndex((b2bOpticInfo)result.Xml, ItemsChoiceType2.orderStatus).Equals(-1))
                        {
                            ((b2bOpticInfo)result.Xml).items[0].Items[0] = "M" + ((b2bOpticInfo)result.Xml).items[0].Items[0];
                        }
                    }

                    writer.WriteOrderInfo((b2bOpticInfo)result.Xml);

                    if (OpticHelper.FindElementIndex((b2bOpticInfo)result.Xml, ItemsChoiceType2.confirmedOrderId).Equals(-1))
                    {
                        int codeIndex = OpticHelper.FindElementIndex((b2bOpticInfo)result.Xml, ItemsChoiceType2.errorCode);
                        int textIndex = OpticHelper.FindElementIndex((b2bOpticInfo)result.Xml, ItemsChoiceType2.errorText);
                        int num = 0;

                        // errorCode "12" with errorText "Unknown lens" sets ErrorNumber 12 and
                        // that text; a non-numeric code gives 0 and an empty text. If errorCode is
                        // absent its index is -1 and the lookup throws into the catch.
                        if (int.TryParse(((b2bOpticInfo)result.Xml).items[0].Items[codeIndex].ToString(), out num))
                        {
                            result.ErrorNumber = num;
                            result.Error = ((b2bOpticInfo)result.Xml).items[0].Items[textIndex].ToString();
                        }
                        else
                        {
                            result.ErrorNumber = 0;
                            result.Error = string.Empty;
                        }

                        result.State = Status.StatusState.Error;
                    }
                    else
                    {
                        result.State = Status.StatusState.Ok;
                    }
                }
                else
                {
                    result.Xml = OpticHelper.CreateErrorOpticInfo(string.Empty, -2, result.Error);
                    result.State = Status.StatusState.Error;
                }
            }
            else
            {
                result.State = Status.StatusState.Error;
                result.Error = "Error to create the object Logon WebService.";
            }
        }
        catch (Exception e)
        {
            result.State = Status.StatusState.Error;
            result.Error = e.Message;

            Log.LogError(e);
        }

        return result;
    }

    /// <summary>
    /// Downloads PS.zip's index into a Config table, loads the local PS.zip into mappingData and
    /// checks it against the MD5 listed for Mapping_Type's file; a mismatch or a missing file
    /// downloads PS/&lt;type&gt;.zip, saves it as PS.zip and loads that. Runs on mappingThread, and
    /// exceptions are logged as information.
    /// </summary>
    private void VerifyMapping()
    {
        Log.TraceEntry(ResourceStrings.BusinessVerifyPS());
        try
        {
            bool flag = false;
            DataSet dataSet = new DataSet();
            MemoryStream memoryStream = new MemoryStream();
            string text = string.Empty;

            if (FtpHelper.DownloadToStream(this.config.AppSettings.Settings["Update_Url"].Value + "PS.zip", this.config.AppSettings.Settings["Update_User"].Value,
                this.config.AppSettings.Settings["Update_Password"].Value, ref memoryStream))
            {
                dataSet.ReadXml(PayloadCodec.bly(memoryStream, AppConstants.ps(), AppConstants.pt()));
                memoryStream.Close();
                memoryStream.Dispose();
            }

            // check the mapping file
            if (File.Exists(this.updateFolder + "PS.zip"))
            {
                try
                {
                    using (FileStream fileStream = new FileStream(this.updateFolder + "PS.zip", FileMode.Open, FileAccess.Read))
                    {
                        using (MemoryStream memoryStream2 = new MemoryStream())
                        {
                            byte[] array = new byte[fileStream.Length];
                            fileStream.Read(array, 0, (int)fileStream.Length);

                            memoryStream2.Write(array, 0, (int)fileStream.Length);
                            memoryStream2.Flush();
                            // The MD5 is taken of the stream as written; the position is then
                            // reset to 0 so PayloadCodec.bly reads from the start.
                            text = PayloadCodec.ComputeMd5(memoryStream2);

                            memoryStream2.Position = 0L;
                            this.mappingData.ReadXml(PayloadCodec.bly(memoryStream2, AppConstants.ps(), AppConstants.pt()));

                            memoryStream2.Close();
                        }

                        fileStream.Close();
                    }

                    // Mapping_Type is padded to two digits: "3" looks up FILE '03.zip', "12" stays
                    // '12.zip'. A mismatch with the listed MD5 deletes the local copy, clears
                    // mappingData and sets flag for the download below; no matching row leaves
                    // flag false and keeps the loaded data.
                    DataRow[] array2 = dataSet.Tables["Config"].Select("FILE='" + this.config.AppSettings.Settings["Mapping_Type"].Value.PadLeft(2, '0') + ".zip'");
                    if (array2.Length != 0)
                    {
                        flag = !array2[0]["MD5"].Equals(text);
                    }

                    if (flag)
                    {
                        File.Delete(this.updateFolder + "PS.zip");
                        this.mappingData.Clear();
                    }
                }
                catch
                {
                    // Any exception in this block, including a missing Config table when the index
                    // download failed, deletes the local file; flag is not set in this catch, so
                    // the download below may be skipped in this run.
                    File.Delete(this.updateFolder + "PS.zip");
                }
            }
            else
            {
                flag = true;
            }

            if (flag)
            {
                MemoryStream memoryStream3 = new MemoryStream();

                // get the mapping files
                if (FtpHelper.DownloadToStream(this.config.AppSettings.Settings["Update_Url"].Value + "PS/" +
                    this.config.AppSettings.Settings["Mapping_Type"].Value.PadLeft(2, '0') + ".zip", this.config.AppSettings.Settings["Update_User"].Value,
                    this.config.AppSettings.Settings["Update_Password"].Value, ref memoryStream3))
                {
                    // The raw downloaded bytes are saved, so the next run's check hashes exactly
                    // what was downloaded.
                    using (FileStream fileStream = new FileStream(this.updateFolder + "PS.zip", FileMode.Create, FileAccess.Write))
                    {
                        memoryStream3.WriteTo(fileStream);
                        fileStream.Close();

                        text = PayloadCodec.ComputeMd5(memoryStream3);

                        memoryStream3.Position = 0L;
                        this.mappingData.ReadXml(PayloadCodec.bly(memoryStream3, AppConstants.ps(), AppConstants.pt()));

                        memoryStream3.Close();
                        memoryStream3.Dispose();
                    }
                }
            }
        }
        catch (Exception ex) { Log.LogInfo(ex.Message); }
    }

    /// <summary>
    /// With an IPC session present, asks Logon to save the session or an INCOMPLETE and does not
    /// set sessionEnded itself; in the shown handlers that is done by Bye or Cancelled. A failed
    /// save request is reported and returns. Without a session, it waits for the web form's process
    /// to exit and signals the end directly.
    /// </summary>
    private void OnWebFormClosing(object sender, EventArgs e)
    {
        Log.TraceEntry(ResourceStrings.BusinessObjWebFormOnLogonClosing());

        if (this.serviceSession != null)
        {
            if (!this.serviceSession.SaveSessionOrIncomplete(true))
            {
                this.ReportError(ResourceStrings.BusinessObjWebFormOnLogonClosing(), "Error Logon Save Incomplete");
                return;
            }
        }
        else
        {
            this.webForm.WaitForProcessExit();
            lock (this.syncRoot)
            {
                this.sessionEnded = true;
                Monitor.Pulse(this.syncRoot);
            }
        }
    }

    /// <summary>
    /// Marks the page as loaded and starts ThreadProcess; a Thread starts only once, so a second
    /// Loaded event in the same session makes Start throw.
    /// </summary>
    private void OnPageLoaded(object sender, EventArgs e)
    {
        Log.TraceEntry(ResourceStrings.BusinessObjWebFormOnPageLoaded());
        this.notLoaded = false;
        this.processThread.Start();
    }

    /// <summary>
    /// Handles one HTTP request. Query values data, file and url are split on ';' and read only
    /// when the query has more than one key: "?cmd=gui&amp;data=123;true;C:\out" verifies order 123
    /// with output enabled into C:\out, while "?data=123" alone yields nothing. Every exception,
    /// including one from a missing cmd, is discarded.
    /// </summary>
    private void ProcessRequest(object state)
    {
        try
        {
            Log.TraceEntry(ResourceStrings.BusinessProcessHttpListenerRequest());
            HttpListenerContext context = (HttpListenerContext)state;

            string command = context.Request.QueryString.Get("cmd");
            string[] data = (context.Request.QueryString.Count > 1 && context.Request.QueryString.Get("data") != null) ? context.Request.QueryString.Get("data").Split(new char[]
            {
                ';'
            }) : null;
            string[] files = (context.Request.QueryString.Count > 1 && context.Request.QueryString.Get("file") != null) ? context.Request.QueryString.Get("file").Split(new char[]
            {
                ';'
            }) : null;

            string[] urls = (context.Request.QueryString.Count > 1 && context.Request.QueryString.Get("url") != null) ? context.Request.QueryString.Get("url").Split(new char[]
            {
                ';'
            }) : null;

            switch (command.ToLower())
            {
                case "gui":
                    if (data != null && data.Length != 0)
                    {
                        bool enabled = false;
                        byte[] response = null;
                        OrderFileWriter writer = new OrderFileWriter();
                        int stateCode = 0;
                        string orderId = data[0];
                        // data[1] is used only when it parses as a bool; data[2] sets the output
                        // folder.
                        if (data.Length > 1 && bool.TryParse(data[1], out enabled))
                        {
                            writer.SetEnabled(enabled);
                        }
                        if (data.Length > 2)
                        {
                            writer.SetOutputFolder(data[2]);
                        }
                        // The Status state is sent as its numeric value inside a minimal HTML
                        // body.
                        stateCode = Convert.ToInt16(this.VerifyOrderInLogon(orderId, writer).State);
                        response = Encoding.UTF8.GetBytes("<HTML><BODY> " + stateCode.ToString() + "</BODY></HTML>");
                        context.Response.ContentLength64 = (long)response.Length;
                        context.Response.OutputStream.Write(response, 0, response.Length);
                        context.Response.OutputStream.Close();
                    }
                    break;
                case "incompletegui":
                    // Requires exactly file=oma0101 and one url; the request body is Base64 text
                    // whose bytes are read as UTF-8 into OMA and processed as a mailed order with
                    // a writer built from false, false and an empty path. No response body is
                    // written for this command or for exit.
                    if (files != null && urls != null && files.Length == 1 && urls.Length == 1 && files[0].Equals("oma0101"))
                    {
                        string oma = string.Empty;

                        using (StreamReader streamReader = new StreamReader(context.Request.InputStream))
                        {
                            oma = Encoding.UTF8.GetString(Convert.FromBase64String(streamReader.ReadToEnd()));
                            streamReader.Close();
                        }

                        this.ProcessMailedOrder(oma, new OrderFileWriter(false, false, string.Empty));
                    }
                    break;
                case "exit":
                    this.stopListening = true;
                    break;
            }
        }
        catch { }
    }

    /// <summary>
    /// Adds or replaces _STATUS in omaData with the name of orderStatus, such as ORDERED.
    /// </summary>
    private void PutStatus()
    {
        Log.TraceEntry(ResourceStrings.BusinessPutStatus());
        ConfigStringHelper.SetValue(ref this.omaData, "_STATUS", Enum.GetName(typeof(DRAVOVIA.Logon.Data.b2bOpticInfoItemOrderStatus), this.orderStatus));
    }

    /// <summary>
    /// Sends the order as INCOMPLETE and reads the reply's second item: a string is a coded error,
    /// shown and followed by a Bye; an INCOMPLETE status stores the returned id as portalOrderId so
    /// ThreadProcess can open it; another status is shown as a message. Needs opticClient,
    /// serviceSession and orderSession, which ThreadProcess creates before calling.
    /// </summary>
    private void SendOrderProcess(b2bOptic order)
    {
        Log.TraceEntry(ResourceStrings.BusinessSendOrderProcess());

        b2bOpticInfo info = null;
        try
        {
            FrmShowInformation.ShowStatus("Envoi de la commande.");
            info = this.opticClient.RequestIncompleteInfo(order);

            if (info != null && info.items != null && info.items[0].Items != null && info.items[0].Items[1] != null)
            {
                switch (info.items[0].Items[1].GetType().FullName)
                {
                    case "System.String":
                        FrmShowInformation.ShowCodedMessage((int)info.items[0].Items[0], info.items[0].Items[1].ToString());

                        if (!this.serviceSession.SendBye())
                        {
                            this.ReportError(ResourceStrings.BusinessSendOrderProcess(), "Error Logon Bye");
                        }
                        break;
                    case "DRAVOVIA.Logon.Data.b2bOpticInfoItemOrderStatus":
                        if (((DRAVOVIA.Logon.Data.b2bOpticInfoItemOrderStatus)info.items[0].Items[1]).Equals(DRAVOVIA.Logon.Data.b2bOpticInfoItemOrderStatus.INCOMPLETE))
                        {
                            // Storing the id in the order is what makes GetPortalOrderId non-empty
                            // for the open step that follows in ThreadProcess.
                            order.header.portalOrderId = info.items[0].Items[0].ToString();
                            this.orderSession.SetOpticOrder(order);
                        }
                        else
                        {
                            FrmShowInformation.ShowCodedMessage((int)info.items[0].Items[0], info.items[0].Items[1].ToString());
                        }
                        break;
                    default:
                        FrmShowInformation.ShowCodedMessage(0, "Erreur inconnue.");
                        break;
                }
            }
        }
        catch (Exception e)
        {
            Log.LogError(e);
            FrmShowInformation.ShowException(e);
        }
    }

    /// <summary>
    /// Runs on processThread once the page has loaded. It builds the order session from omaData and
    /// the IPC session with its handlers, connects to the Logon client, creates, reuses or
    /// re-creates the portal order unless an id was provided, and asks Logon to open it. It ends by
    /// joining endThread, so it finishes only after the session end has been processed.
    /// </summary>
    private void ThreadProcess()
    {
        Log.TraceEntry(ResourceStrings.BusinessThreadProcess());

        b2bOpticRequest request = null;
        b2bOpticWrapper wrapper = null;
        IPAddress address = null;
        CultureInfo culture = new CultureInfo("en-US");
        Thread.CurrentThread.CurrentCulture = culture;
        Thread.CurrentThread.CurrentUICulture = culture;

        // An unparsable LogonClient_IP falls back to 127.0.0.1.
        if (!IPAddress.TryParse(this.config.AppSettings.Settings["LogonClient_IP"].Value, out address))
        {
            address = IPAddress.Parse("127.0.0.1");
        }

        if (this.orderSession == null)
        {
            this.orderSession = new ZenlelioOrderSession(this.ConvertOmaCodes(this.omaData, AppConstants.pr(), AppConstants.py()), this.config.AppSettings.Settings["LogonWebService_User"].Value,
                this.config.AppSettings.Settings["Mail"].Value, this.config.AppSettings.Settings["Site"].Value, this.mappingData,
                Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
        }

        if (this.serviceSession == null)
        {
            // Handlers are attached only when the session is first created, so later sessions
            // reuse both the object and its handlers.
            this.serviceSession = new ServiceSession(address, Convert.ToInt32(this.config.AppSettings.Settings["LogonClient_Port"].Value),
                this.config.AppSettings.Settings["LogonClient_Identification"].Value,
                Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
            // Bye ends the session: the web form is closed on its UI thread, IPC is disconnected,
            // and sessionEnded is set and pulsed under syncRoot.
            this.serviceSession.AddByeHandler(new ServiceSession.ByeEventHandler((object sender, EventArgs e) =>
            {
                Log.TraceEntry(ResourceStrings.BusinessObjLogonClientOnReceivedBye());

                this.CloseWebForm();

                this.serviceSession.Disconnect();

                lock (this.syncRoot)
                {
                    this.sessionEnded = true;
                    Monitor.Pulse(this.syncRoot);
                }
            }));
            // Cancel sets both flags under the lock before pulsing, so ThreadProcessEnd sees
            // cancelled as soon as it wakes.
            this.serviceSession.AddCancelledHandler(new ServiceSession.CancelledEventHandler((object sender, EventArgs e) =>
            {
                Log.TraceEntry(ResourceStrings.BusinessObjLogonClientOnReceivedCancelled());

                lock (this.syncRoot)
                {
                    this.sessionEnded = true;
                    this.cancelled = true;
                    Monitor.Pulse(this.syncRoot);
                }

                this.orderStatus = b2bOpticInfoItemOrderStatus.INCOMPLETE;
            }));
            // Ordered, Saved and SavedIncomplete record the status and ask for a Bye; the Bye
            // handler then ends the session.
            this.serviceSession.AddOrderedHandler(new ServiceSession.OrderedEventHandler((object sender, EventArgs e) =>
            {
                Log.TraceEntry(ResourceStrings.BusinessObjLogonClientOnReceivedOrdered());
                this.orderStatus = b2bOpticInfoItemOrderStatus.ORDERED;

                this.serviceSession.SendBye();
            }));
            this.serviceSession.AddSavedHandler(new ServiceSession.SavedEventHandler((object sender, EventArgs e) =>
            {
                Log.TraceEntry(ResourceStrings.BusinessObjLogonClientOnReceivedSaved());
                this.orderStatus = b2bOpticInfoItemOrderStatus.OPEN;

                this.serviceSession.SendBye();
            }));
            this.serviceSession.AddSavedIncompleteHandler(new ServiceSession.SavedIncompleteEventHandler((object sender, EventArgs e) =>
            {
                Log.TraceEntry(ResourceStrings.BusinessObjLogonClientOnReceivedSavedIcomplete());

                this.orderStatus = b2bOpticInfoItemOrderStatus.INCOMPLETE;

                this.serviceSession.SendBye();
            }));
        }

        // A failed connect clears the portal id so ThreadProcessEnd skips reloading, waits for the
        // web form's process, then signals the end.
        if (!this.serviceSession.Connect())
        {
            this.ReportError(ResourceStrings.BusinessThreadProcess(), "Error Logon IPC Connect");

            if (this.serviceSession.HasError())
            {
                FrmShowInformation.ShowException(this.serviceSession.TakeException());
            }

            this.orderSession.SetPortalOrderId(string.Empty);

            this.webForm.WaitForProcessExit();
            lock (this.syncRoot)
            {
                this.sessionEnded = true;
                Monitor.Pulse(this.syncRoot);
            }
        }
        else
        {
            if (opticClient == null)
            {
                opticClient = new OpticClient(this.config.AppSettings.Settings["LogonWebService_URL"].Value,
                                        this.config.AppSettings.Settings["LogonWebService_User"].Value,
                                        this.config.AppSettings.Settings["LogonWebService_Password"].Value,
                                        this.config.AppSettings.Settings["Proxy_Address"].Value,
                                        this.config.AppSettings.Settings["Proxy_User"].Value,
                                        this.config.AppSettings.Settings["Proxy_Password"].Value,
                                        Convert.ToBoolean(this.config.AppSettings.Settings["Debug"].Value),
                                        Convert.ToBoolean(this.config.AppSettings.Settings["DebugInFile"].Value));
            }
            this.orderSession.GetOpticOrder();
            request = this.orderSession.GetOpticRequest();

            // For OMA sessions only: an order already on the portal is reused when its info lists
            // an INCOMPLETE or OPEN status and the session accepts it, otherwise it is deleted and
            // sent again as new; no portal id means a new INCOMPLETE order is sent.
            if (!this.orderIdProvided)
            {
                if (!this.orderSession.GetPortalOrderId().Length.Equals(0))
                {
                    Log.LogInfo("Zenlelio Id found :" + this.orderSession.GetPortalOrderId());
                    try
                    {
                        wrapper = this.opticClient.LoadOpticWrapper(request);

                        if (wrapper.b2bOpticInfo != null && wrapper.b2bOptic != null)
                        {
                            bool reusable = false;
                            for (int i = 0; i < wrapper.b2bOpticInfo.items[0].Items.Length; i++)
                            {
                                // Items ["123", OPEN] sets reusable at index 1; ["123", ORDERED]
                                // leaves it false and the existing order is opened unchanged.
                                reusable = reusable ||
                                    (wrapper.b2bOpticInfo.items[0].Items[i].GetType().Equals(typeof(b2bOpticInfoItemOrderStatus)) &&
                                        ((b2bOpticInfoItemOrderStatus)wrapper.b2bOpticInfo.items[0].Items[i]).Equals(b2bOpticInfoItemOrderStatus.INCOMPLETE)) ||
                                    (wrapper.b2bOpticInfo.items[0].Items[i].GetType().Equals(typeof(b2bOpticInfoItemOrderStatus)) &&
                                        ((b2bOpticInfoItemOrderStatus)wrapper.b2bOpticInfo.items[0].Items[i]).Equals(b2bOpticInfoItemOrderStatus.OPEN));
                            }

                            if (reusable)
                            {
                                b2bOptic existing = wrapper.b2bOptic;

                                // If TryApplyOptic refuses the existing order, the remote copy is
                                // deleted, the session is reset to NEW with an empty portal id,
                                // and a fresh INCOMPLETE is sent.
                                if (!this.orderSession.TryApplyOptic(existing))
                                {
                                    Log.LogInfo("Effacement de la commande");
                                    opticClient.DeleteOptic(this.orderSession.GetOpticRequest());

                                    this.orderSession.SetMsgState(MsgStates.NEW);
                                    this.orderSession.GetOpticOrder().header.portalOrderId = string.Empty;

                                    this.SendOrderProcess(this.orderSession.GetOpticOrder());
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.LogError(ex);
                        FrmShowInformation.ShowException(ex);
                    }
                }
                else
                {
                    Log.LogInfo("Zenlelio Id not found.");

                    this.orderSession.SetMsgState(MsgStates.NEW);
                    this.SendOrderProcess(this.orderSession.GetOpticOrder());
                }
            }

            // Opening needs a portal id; with none, nothing is opened here.
            if (!this.orderSession.GetPortalOrderId().Length.Equals(0))
            {
                FrmShowInformation.ShowStatus("Chargement de la commande.");

                if (!this.serviceSession.DisableFeature("menu"))
                {
                    this.ReportError(ResourceStrings.BusinessThreadProcess(), "Error Logon IPC Menu");
                }
                // A failed open sends Bye, which ends the session through the Bye handler.
                if (!this.serviceSession.OpenScreenWithTarget(IpcPageKind.ORDER, this.orderSession.GetPortalOrderId()))
                {
                    this.ReportError(ResourceStrings.BusinessThreadProcess(), "Error Logon IPC Open:" + this.orderSession.GetPortalOrderId());

                    this.serviceSession.SendBye();
                }
                if (this.webForm != null)
                {
                    // Shows the form only once the page has reported loading.
                    this.webForm.SetVisibility(!this.notLoaded);
                }
            }
        }

        this.endThread.Join();
    }

    /// <summary>
    /// Waits for the session end, then reloads the order, writes outputs through the writer passed
    /// in, sets _STATUS and notifies listeners. The wait loops under syncRoot on sessionEnded, so a
    /// pulse sent before this thread starts waiting is not lost: the flag is already true and Wait
    /// is skipped.
    /// </summary>
    [STAThread]
    private void ThreadProcessEnd(object state)
    {
        Log.TraceEntry(ResourceStrings.BusinessThreadProcessEnd());

        CultureInfo culture = new CultureInfo("en-US");
        OrderFileWriter writer = (OrderFileWriter)state;

        Thread.CurrentThread.CurrentCulture = culture;
        Thread.CurrentThread.CurrentUICulture = culture;

        lock (this.syncRoot)
        {
            while (!this.sessionEnded)
            {
                Monitor.Wait(this.syncRoot);
            }
        }

        if (this.orderSession != null && !this.orderSession.GetPortalOrderId().Trim().Length.Equals(0))
        {
            FrmShowInformation.ShowStatus("Récupération de la commande.");

            this.orderWrapper = this.opticClient.LoadOpticWrapper(this.orderSession.GetOpticRequest());

            if (this.orderWrapper != null)
            {
                if (this.orderWrapper.b2bOptic != null)
                {
                    this.orderWrapper.b2bOptic = LensCatalog.ApplyDiameterChoices(this.mappingData, this.orderWrapper.b2bOptic);
                    // Codes mapped on the way in are mapped back with the columns swapped, py to
                    // pr.
                    if (this.codesMapped)
                    {
                        this.orderWrapper.b2bOptic = this.ConvertOpticCodes(this.orderWrapper.b2bOptic, AppConstants.py(), AppConstants.pr());
                    }

                    this.orderSession.SetOpticOrder(this.orderWrapper.b2bOptic);
                }

                if (this.orderWrapper.b2bOpticLensDescription != null)
                {
                    this.orderSession.SetLensNames(this.orderWrapper.b2bOpticLensDescription);
                }

                if (this.orderWrapper.b2bOpticInfo != null)
                {
                    // The "M" mark is added when codes were mapped and the info either starts with
                    // a status element or has three items with a status as the third.
                    if ((this.codesMapped) && (this.orderWrapper.b2bOpticInfo.items[0].Items[0].GetType().Equals(typeof(b2bOpticInfoItemOrderStatus)) ||
                        this.orderWrapper.b2bOpticInfo.items[0].Items.Length.Equals(3) &&
                        this.orderWrapper.b2bOpticInfo.items[0].Items[2].GetType().Equals(typeof(b2bOpticInfoItemOrderStatus))))
                    {
                        this.orderWrapper.b2bOpticInfo.items[0].Items[0] = "M" + this.orderWrapper.b2bOpticInfo.items[0].Items[0];

                    }
                }
                // omaData becomes the reloaded order's text, which PutStatus then extends with
                // _STATUS.
                this.omaData = this.orderSession.GetZenlelioText();

                writer.WriteAllOrderOutputs(this.orderWrapper);
            }
        }

        this.PutStatus();

        // Both delegates receive the same text, and only when notifyListeners was set by the
        // asynchronous path.
        if (this.dataAvailable != null && this.notifyListeners)
        {
            this.dataAvailable(this.omaData);
        }
        if (this.logonDataAvailable != null && this.notifyListeners)
        {
            this.logonDataAvailable(this.omaData);
        }
        if (this.cancelled)
        {
            this.webForm.WaitForProcessExit();
        }

        // Reset outside the lock so the next session waits again; this runs after listeners have
        // been called.
        this.sessionEnded = false;

        FrmShowInformation.HideForm();
    }

    /// <summary>
    /// Reports only when debug is true. The source is split on '.': "Business.Send" gives
    /// "Business" and "Send"; any count other than two parts gives an empty second value, so
    /// "A.B.C" gives "A" and "".
    /// </summary>
    private void ReportError(String source, String message)
    {
        if (this.debug)
        {
            string[] array = source.Split(new char[] { '.' });
            ErrorReporter.LogFatalWithSourceFlag(array[0], array.Length.Equals(2) ? array[1].ToString() : string.Empty, message, this.debugInFile);
        }
    }

    /// <summary>
    /// Asks FrmChoice to pick the software from SoftUse; when ShowSoftWare returns false the user
    /// chooses in a dialog, with the progress form hidden meanwhile. The selection is read before
    /// the form is closed and disposed.
    /// </summary>
    private EnuSoft ChooseSoftware()
    {
        EnuSoft enuSoft = EnuSoft.None;

        using (FrmChoice frmChoice = new FrmChoice())
        {
            if (!frmChoice.ShowSoftWare(this.config.AppSettings.Settings["SoftUse"].Value))
            {
                FrmShowInformation.HideForm();

                frmChoice.ShowDialog();

                FrmShowInformation.ShowForm();
            }

            enuSoft = frmChoice.SelectedSoftWare;

            frmChoice.Close();
        }

        return enuSoft;
    }

    /// <summary>
    /// Delegate used by CloseWebForm to call itself on the form's UI thread through Invoke.
    /// </summary>
    private delegate void MainThreadAction();
}

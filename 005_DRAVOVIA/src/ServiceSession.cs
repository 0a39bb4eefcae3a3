/*
 * Runs a text-command session with a service through a ProtocolClient. Connect creates the client
 * once, opens it, waits for a "knock!knock!" greeting and then sends the identification string.
 * The receive handler that Connect registers records each incoming message name and its arrival
 * time in allMessages under busyLock, pulses one waiting thread and then raises the matching
 * event. Each command method sends one line and blocks in WaitMessage or WaitFirstMessage until
 * the expected reply names appear in that table, removing them as it returns. Until Connect
 * succeeds, commands send nothing and return a value taken from busy.
 */
using System;
using System.Net;
using System.Threading;

/// <summary>
/// allMessages works as a mailbox keyed by message name, shared between the receiving thread and
/// the blocked caller; every read and write of it happens under busyLock.
/// </summary>
internal sealed class ServiceSession
{
    #region Event_Handlers

    //============================================================
    //	ServiceSession.ByeEventHandler (Delegate) 
    //============================================================
    public delegate void ByeEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.CancelledEventHandler (Delegate) 
    //============================================================
    public delegate void CancelledEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.ConsultEventHandler (Delegate) 
    //============================================================
    public delegate void ConsultEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.LoadedEventHandler (Delegate) 
    //============================================================
    public delegate void LoadedEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.OrderedEventHandler (Delegate) 
    //============================================================
    public delegate void OrderedEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.SavedEventHandler (Delegate) 
    //============================================================
    public delegate void SavedEventHandler(object sender, EventArgs e);

    //============================================================
    //	ServiceSession.SavedIncompleteEventHandler (Delegate) 
    //============================================================
    public delegate void SavedIncompleteEventHandler(object sender, EventArgs e);

    #endregion

    #region Variables

    //============================================================
    //	ServiceSession.Busy (Field) 
    //============================================================
    private bool busy;

    //============================================================
    //	ServiceSession.Connected (Field) 
    //============================================================
    private bool connected;

    //============================================================
    //	ServiceSession.Debug (Field) 
    //============================================================
    private bool debug;

    //============================================================
    //	ServiceSession.Error (Field) 
    //============================================================
    private bool error;

    //============================================================
    //	ServiceSession.IDELogging (Field) 
    //============================================================
    private bool ideLogging;

    //============================================================
    //	ServiceSession.LastError (Field) 
    //============================================================
    private Exception lastError;

    //============================================================
    //	ServiceSession.BusyLock (Field) 
    //============================================================
    private readonly object busyLock = new Object();

    //============================================================
    //	ServiceSession.AllMessages (Field) 
    //============================================================
    private System.Collections.Hashtable allMessages = new System.Collections.Hashtable();

    //============================================================
    //	ServiceSession.IPAddress (Field) 
    //============================================================
    private IPAddress ipAddress;

    //============================================================
    //	ServiceSession.Port (Field) 
    //============================================================
    private int port = 9999;

    //============================================================
    //	ServiceSession.Client (Field) 
    //============================================================
    private ProtocolClient client;

    //============================================================
    //	ServiceSession.Identification (Field) 
    //============================================================
    private String identification = String.Empty;

    //============================================================
    //	ServiceSession.CancelledEvent (Field) 
    //============================================================
    private CancelledEventHandler cancelledEvent;

    //============================================================
    //	ServiceSession.ConsultEvent (Field) 
    //============================================================
    private ConsultEventHandler consultEvent;

    //============================================================
    //	ServiceSession.LoadedEvent (Field) 
    //============================================================
    private LoadedEventHandler loadedEvent;

    //============================================================
    //	ServiceSession.ByeEvent (Field) 
    //============================================================
    private ByeEventHandler byeEvent;

    //============================================================
    //	ServiceSession.OrderedEvent (Field) 
    //============================================================
    private OrderedEventHandler orderedEvent;

    //============================================================
    //	ServiceSession.SavedEvent (Field) 
    //============================================================
    private SavedEventHandler savedEvent;

    //============================================================
    //	ServiceSession.SavedIncompleteEvent (Field) 
    //============================================================
    private SavedIncompleteEventHandler savedIncompleteEvent;

    #endregion

    #region Constructors

    //============================================================
    //	ServiceSession.Constructor (Constructor) 
    //============================================================
    public ServiceSession(IPAddress address, int servicePort, string identificationString, bool debugMode, bool ideLoggingMode)
    {
        // The debug and IDE-logging flags are only passed on to the ProtocolClient that Connect
        // creates; nothing connects here.
        debug = debugMode;
        ideLogging = ideLoggingMode;
        Log.TraceEntry(ResourceStrings.LogonClientCtor());

        // Address, port and identification are kept for Connect; the port given here replaces the
        // field's default of 9999.
        ipAddress = address;
        port = servicePort;
        identification = identificationString;
    }


    #endregion

    #region Class_Events
    // Public Events
 

    //============================================================
    //	ServiceSession.ByeEvent (Event) 
    //============================================================
    public void AddByeHandler(ByeEventHandler handler)
    {
        // Adds a handler without a lock. It combines the new handler with a snapshot of the list
        // and stores the result with CompareExchange only if the field still holds that snapshot;
        // otherwise it retries from the value another thread stored.
        ByeEventHandler e;
        ByeEventHandler x;
        e = byeEvent;
        do
        {
            x = e;
            ByeEventHandler y;
            y = (ByeEventHandler) System.Delegate.Combine(x, handler);
            // CompareExchange returns the field's value before the swap; if that differs from the
            // snapshot x, the swap didn't happen and the loop retries.
            e = System.Threading.Interlocked.CompareExchange<ByeEventHandler>(ref byeEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Same compare-and-swap retry as adding, but with Delegate.Remove. Removing a handler that
    /// isn't in the list leaves the list unchanged, and removing the last one sets the field to
    /// null.
    /// </summary>
    public void RemoveByeHandler(ByeEventHandler handler)
    {
        ByeEventHandler e;
        ByeEventHandler x;
        e = byeEvent;
        do
        {
            x = e;
            ByeEventHandler y;
            y = (ByeEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<ByeEventHandler>(ref byeEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.SavedEvent (Event) 
    //============================================================
    public void AddSavedHandler(SavedEventHandler handler)
    {
        // Same lock-free pattern as the bye handlers; the handlers added here run when a "saved"
        // message arrives.
        SavedEventHandler e;
        SavedEventHandler x;
        e = savedEvent;
        do
        {
            x = e;
            SavedEventHandler y;
            y = (SavedEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<SavedEventHandler>(ref savedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes a saved handler using the same retry loop.
    /// </summary>
    public void RemoveSavedHandler(SavedEventHandler handler)
    {
        SavedEventHandler e;
        SavedEventHandler x;
        e = savedEvent;
        do
        {
            x = e;
            SavedEventHandler y;
            y = (SavedEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<SavedEventHandler>(ref savedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.SavedIncompleteEvent (Event) 
    //============================================================
    public void AddSavedIncompleteHandler(SavedIncompleteEventHandler handler)
    {
        // Handlers added here run when a "savedincomplete" message arrives;
        // SaveSessionOrIncomplete doesn't wait for that message.
        SavedIncompleteEventHandler e;
        SavedIncompleteEventHandler x;
        e = savedIncompleteEvent;
        do
        {
            x = e;
            SavedIncompleteEventHandler y;
            y = (SavedIncompleteEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<SavedIncompleteEventHandler>(ref savedIncompleteEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes a saved-incomplete handler using the same retry loop.
    /// </summary>
    public void RemoveSavedIncompleteHandler(SavedIncompleteEventHandler handler)
    {
        SavedIncompleteEventHandler e;
        SavedIncompleteEventHandler x;
        e = savedIncompleteEvent;
        do
        {
            x = e;
            SavedIncompleteEventHandler y;
            y = (SavedIncompleteEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<SavedIncompleteEventHandler>(ref savedIncompleteEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.OrderedEvent (Event) 
    //============================================================
    public void AddOrderedHandler(OrderedEventHandler handler)
    {
        // Handlers added here run when an "ordered" message arrives; no command in this class
        // waits for it.
        OrderedEventHandler e;
        OrderedEventHandler x;
        e = orderedEvent;
        do
        {
            x = e;
            OrderedEventHandler y;
            y = (OrderedEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<OrderedEventHandler>(ref orderedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes an ordered handler using the same retry loop.
    /// </summary>
    public void RemoveOrderedHandler(OrderedEventHandler handler)
    {
        OrderedEventHandler e;
        OrderedEventHandler x;
        e = orderedEvent;
        do
        {
            x = e;
            OrderedEventHandler y;
            y = (OrderedEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<OrderedEventHandler>(ref orderedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.ConsultEvent (Event) 
    //============================================================
    public void AddConsultHandler(ConsultEventHandler handler)
    {
        // Handlers added here run when a "consult" message arrives.
        ConsultEventHandler e;
        ConsultEventHandler x;
        e = consultEvent;
        do
        {
            x = e;
            ConsultEventHandler y;
            y = (ConsultEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<ConsultEventHandler>(ref consultEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes a consult handler using the same retry loop.
    /// </summary>
    public void RemoveConsultHandler(ConsultEventHandler handler)
    {
        ConsultEventHandler e;
        ConsultEventHandler x;
        e = consultEvent;
        do
        {
            x = e;
            ConsultEventHandler y;
            y = (ConsultEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<ConsultEventHandler>(ref consultEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.CancelledEvent (Event) 
    //============================================================
    public void AddCancelledHandler(CancelledEventHandler handler)
    {
        // Handlers added here run on the message spelled "canceled", not "cancelled".
        CancelledEventHandler e;
        CancelledEventHandler x;
        e = cancelledEvent;
        do
        {
            x = e;
            CancelledEventHandler y;
            y = (CancelledEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<CancelledEventHandler>(ref cancelledEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes a cancelled handler using the same retry loop.
    /// </summary>
    public void RemoveCancelledHandler(CancelledEventHandler handler)
    {
        CancelledEventHandler e;
        CancelledEventHandler x;
        e = cancelledEvent;
        do
        {
            x = e;

            CancelledEventHandler y;
            y = (CancelledEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<CancelledEventHandler>(ref cancelledEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    //============================================================
    //	ServiceSession.LoadedEvent (Event) 
    //============================================================
    public void AddLoadedHandler(LoadedEventHandler handler)
    {
        // Handlers added here run when "loaded" arrives, which happens alongside the wait in
        // OpenScreenWithTarget when an order id is given.
        LoadedEventHandler e;
        LoadedEventHandler x;
        e = loadedEvent;
        do
        {
            x = e;

            LoadedEventHandler y;
            y = (LoadedEventHandler) System.Delegate.Combine(x, handler);
            e = System.Threading.Interlocked.CompareExchange<LoadedEventHandler>(ref loadedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    /// <summary>
    /// Removes a loaded handler using the same retry loop.
    /// </summary>
    public void RemoveLoadedHandler(LoadedEventHandler handler)
    {
        LoadedEventHandler e;
        LoadedEventHandler x;
        e = loadedEvent;
        do
        {
            x = e;
            LoadedEventHandler y;
            y = (LoadedEventHandler) System.Delegate.Remove(x, handler);
            e = System.Threading.Interlocked.CompareExchange<LoadedEventHandler>(ref loadedEvent, y, x);
        }
        while (!object.ReferenceEquals(e, x));
    }
    #endregion

    #region Property_Procedures

    #endregion

    #region Operations

    //============================================================
    //	ServiceSession.InErr (Operation) 
    //============================================================
    // Get status
    public bool HasError()
    {
        // Set only by Connect when Open fails, and stays set until TakeException clears it.
        return error;
    }

    //============================================================
    //	ServiceSession.LastError (Operation) 
    //============================================================
    // Get last error
    public Exception TakeException()
    {
        Exception oErr;
        
        // Hands over the exception and resets both error fields, so a second call returns null and
        // HasError then returns false.
        oErr = lastError;
        lastError = null;
        error = false;
        return oErr;
    }

    //============================================================
    //	ServiceSession.Bye (Operation) 
    //============================================================
    public bool SendBye()
    {
        Log.TraceEntry(ResourceStrings.LogonClientBye());

        bool b;

        // When not connected, nothing is sent and the current busy value is returned.
        b = busy;
        if (connected)
        {
            if (client.Send("bye."))
            {
                b = true;
            }
            // The result is whether a "bye." reply was recorded within one minute; that same reply
            // also raises the bye event through the receive handler. The connection stays open
            // until Disconnect.
            b = WaitMessage("bye.", new TimeSpan(0, 1, 0));
        }

        return b;
    }
    //============================================================
    //	ServiceSession.CloseConnection (Operation) 
    //============================================================
    public void Disconnect()
    {
        Log.TraceEntry(ResourceStrings.LogonClientClose());

        // Connect must have created the client, since client is used here without a null check. A
        // later Connect reuses this client and reopens it.
        client.Close();
        connected = false;
    }
    //============================================================
    //	ServiceSession.Connect (Operation) 
    //============================================================
    // Connect to service Function :- True if connected to the Service 
    public bool Connect()
    {
        Log.TraceEntry(ResourceStrings.LogonClientConnect());
        bool b = true;
        // The client and its receive handler are created only once; later calls reuse them, so the
        // handler is never registered twice.
        if (client == null)
        {
            client = new ProtocolClient(ipAddress, port, debug, ideLogging); // Created client from ipAddress and port
            // Runs for every received message, on whatever thread the client uses to deliver it.
            client.AddReceivedDataHandler(new ProtocolClient.ReceivedDataEventHandler(delegate(object sender, ReceivedMessage message)
            {
                Log.TraceEntry(ResourceStrings.LogonClientObjLogonIpcOnDataReceived());

                try
                {
                    // The message is recorded and a waiter pulsed before any event is raised, so a
                    // blocked wait can still finish even if a subscriber throws.
                    System.Threading.Monitor.Enter(busyLock);
                    try
                    {
                        // The table is keyed by name, so a repeat of the same message before it is
                        // taken only updates the time and counts once.
                        allMessages[message.GetMessageName().ToString()] = DateTime.Now;
                        // Pulse wakes at most one thread waiting on busyLock; a woken waiter that
                        // wants a different name checks again and goes back to waiting.
                        System.Threading.Monitor.Pulse(busyLock);
                    }
                    finally
                    {
                        System.Threading.Monitor.Exit(busyLock);
                    }

                    // Names not listed here are still recorded for waiters but raise no event.
                    switch (message.GetMessageName())
                    {
                        case "bye.":
                            if (byeEvent != null)
                            {
                                // Inside the anonymous method, this is the session, so subscribers
                                // receive the ServiceSession as sender.
                                byeEvent(this, new EventArgs());
                            }
                            break;
                        case "saved":
                            if (savedEvent != null)
                            {
                                savedEvent(this, new EventArgs());
                            }
                            break;
                        case "savedincomplete":
                            if (savedIncompleteEvent != null)
                            {
                                savedIncompleteEvent(this, new EventArgs());
                            }
                            break;
                        case "ordered":
                            if (orderedEvent != null)
                            {
                                orderedEvent(this, new EventArgs());
                            }
                            break;
                        case "consult":
                            if (consultEvent != null)
                            {
                                consultEvent(this, new EventArgs());
                            }
                            break;
                        case "canceled":
                            if (cancelledEvent != null)
                            {
                                cancelledEvent(this, new EventArgs());
                            }
                            break;
                        case "loaded":
                            if (loadedEvent != null)
                            {
                                loadedEvent(this, new EventArgs());
                            }
                            break;
                    }
                }
                catch (Exception err)
                {
                    // Any failure, including one thrown by an event subscriber, is rethrown as a
                    // LogonException to the client's delivery code, with the original kept as the
                    // inner exception.
                    throw new LogonException(ResourceStrings.LogonClientObjLogonIpcOnDataReceived(), err.Message, err);
                }
            }));
        }


        // b starts true, so a client that is already open skips Open and goes straight to waiting
        // for the greeting.
        if (!client.IsConnected())
            b = client.Open();
        if (b)
        {
            // The service must greet with "knock!knock!" within one minute; only then is the
            // identification sent, and its "operate" reply sets connected. Without the greeting,
            // connected keeps its previous value, and that value is returned.
            if (WaitMessage("knock!knock!", new TimeSpan(0, 1, 0)))
                connected = SendIdentification(identification);
        }
        else
        {
            // A failed Open copies the client's error state so that HasError and TakeException
            // report it here.
            error = client.HasError();
            lastError = client.TakeException();
        }

        return connected;
    }
    //============================================================
    //	ServiceSession.Disable (Operation) 
    //============================================================
    public bool DisableFeature(string oInput)
    {
        // Same as DisableFeatureWithArgument with an empty reason, so only "disable <action>" is
        // sent.
        return DisableFeatureWithArgument(oInput, String.Empty);
    }

    public bool DisableFeatureWithArgument(string oAction, string oReason)
    {
        Log.TraceEntry(ResourceStrings.LogonClientDisable());
        Log.LogInfo("Start => " + oAction + ":" + oReason);
        bool b;

        // When not connected, nothing is sent and the negation of busy is returned.
        b = !busy;
        if (connected)
        {
            String oSignal;

            // Action and reason are trimmed and lower-cased, and a blank reason is left out with
            // its space; e.g. (" Print ", " Low Ink ") gives "disable print low ink".
            oSignal = "disable " + oAction.Trim().ToLower() + (oReason.Trim().Length.Equals(0) ? String.Empty : " " + oReason.Trim().ToLower());
            if (client.Send(oSignal))
            {
                b = true;
            }
            // The result is whether an "operate" reply arrives within one minute.
            b = WaitMessage("operate", new TimeSpan(0, 1, 0));
        }

        return b;
    }
    //============================================================
    //	ServiceSession.Enable (Operation) 
    //============================================================
    public bool EnableFeature(string oInput)
    {
        // Same as EnableFeatureWithArgument with an empty reason.
        return EnableFeatureWithArgument(oInput, String.Empty);
    }
    //============================================================
    //	ServiceSession.Enable (Operation) 
    //============================================================
    public bool EnableFeatureWithArgument(string oAction, string oReason)
    {
        Log.TraceEntry(ResourceStrings.LogonClientEnable());
        Log.LogInfo("Start =>" + oAction + ":" + oReason);
        bool b;

        b = !busy;
        if (connected)
        {
            string oSignal;

            // Same form as disable; e.g. ("Print", "") gives "enable print", and the call then
            // waits one minute for "operate".
            oSignal = "enable " + oAction.Trim().ToLower() + ((oReason.Trim().Length).Equals(0) ? String.Empty : " " + oReason.Trim().ToLower());
            if (client.Send(oSignal))
            {
                b = true;
            }
            b = WaitMessage("operate", new TimeSpan(0, 1, 0));
        }

        return b;
    }
    //============================================================
    //	ServiceSession.Open (Operation) 
    //============================================================
    // Open function :- True if display successful
    public bool OpenScreen(IpcPageKind iWhat)
    {
        // Same as OpenScreenWithTarget with an empty order id, which for ORDER sends plain "open
        // order".
        return OpenScreenWithTarget(iWhat, String.Empty);
    }

    // Open function :- True if display successful
    public bool OpenScreenWithTarget(IpcPageKind iWhat, string oOrder)
    {
        Log.TraceEntry(ResourceStrings.LogonClientOpen());
        Log.LogInfo("Start=>" + iWhat.ToString() + ":" + oOrder);
        bool b;
        string oSignal;

        // If not connected, if the IpcPageKind has no case below, or if Send fails, nothing is
        // awaited and the negation of busy is returned.
        b = !busy;
        oSignal = "open ";
        if (connected)
        {
            // CART sends "open shoppingcart", STATUS "open orderstatus", SEARCH "open
            // ordersearch", CONFIG "open config" and CALLBACK "open callback", each then waiting
            // one minute for "operate".
            switch (iWhat)
            {
                case IpcPageKind.CART:
                    oSignal = oSignal + "shoppingcart";
                    if (client.Send(oSignal))
                    {
                        b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                    }
                    break;
                case IpcPageKind.ORDER:
                    // With an empty order id, "open order" is sent and waits for "operate", as the
                    // other screens do.
                    if (oOrder.Trim().Length.Equals(0))
                    {
                        oSignal = oSignal + "order";
                        if (client.Send(oSignal))
                        {
                            b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                        }
                        break;
                    }
                    // The order id is trimmed but keeps its case, unlike the other commands; e.g.
                    // " A42 " gives "open order orderid A42". Both "operate" and "loaded" must
                    // then arrive, and "loaded" also raises the loaded event.
                    oSignal = oSignal + "order orderid " + oOrder.Trim();
                    if (client.Send(oSignal))
                    {
                        b = WaitFirstMessage("operate", "loaded", new TimeSpan(0, 1, 0));
                    }
                    break;
                case IpcPageKind.STATUS:
                    oSignal = oSignal + "orderstatus";
                    if (client.Send(oSignal))
                    {
                        b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                    }
                    break;
                case IpcPageKind.SEARCH:
                    oSignal = oSignal + "ordersearch";
                    if (client.Send(oSignal))
                    {
                        b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                    }
                    break;
                case IpcPageKind.CONFIG:
                    oSignal = oSignal + "config";
                    if (client.Send(oSignal))
                    {
                        b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                    }
                    break;
                case IpcPageKind.CALLBACK:
                    oSignal = oSignal + "callback";
                    if (client.Send(oSignal))
                    {
                        b = WaitMessage("operate", new TimeSpan(0, 1, 0));
                    }
                    break;

            }
        }

        return b;
    }
    //============================================================
    //	ServiceSession.Save (Operation) 
    //============================================================
    // Save order function :- True if order saved
    public bool SaveSession()
    {
        // A full save, which needs both "operate" and "saved" to succeed.
        return SaveSessionOrIncomplete(false);
    }

    // Save order function - Parameter :- Whether a call is ok to save incomplete orders :- True if order saved
    public bool SaveSessionOrIncomplete(bool oIns)
    {
        Log.TraceEntry(ResourceStrings.LogonClientSave());
        Log.LogInfo("Start=>Incomplete:" + oIns.ToString());

        bool b;

        // When not connected, nothing is sent and busy is returned.
        b = busy;
        if (connected)
        {
            string oSignal;

            // Sends "save", or "save incomplete" when oIns is true.
            oSignal = "save" + (oIns ? " incomplete" : String.Empty);
            if (client.Send(oSignal))
            {
                b = true;
            }
            // An incomplete save is confirmed by "operate" alone; a full save waits for both
            // "operate" and "saved".
            if (oIns)
            {
                b = WaitMessage("operate", new TimeSpan(0, 1, 0));
            }
            else
            {
                b = WaitFirstMessage("operate", "saved", new TimeSpan(0, 1, 0));
            }
        }

        return b;
    }
    //============================================================
    //	ServiceSession.Unlock (Operation) 
    //============================================================
    // Unlock function :- True if input unlocked
    public bool Unlock(string oInput)
    {
        Log.TraceEntry(ResourceStrings.LogonClientUnLock());
        Log.LogInfo("Start=>" + oInput);
        bool b;

        b = !busy;
        if (connected)
        {
            string oSignal;

            // The input is trimmed and lower-cased; e.g. " Keyboard " gives "unlock keyboard", and
            // the call then waits one minute for "operate".
            oSignal = "unlock " + oInput.Trim().ToLower();
            if (client.Send(oSignal))
            {
                b = true;
            }

            b = WaitMessage("operate", new TimeSpan(0, 1, 0));
        }

        return b;
    }
    
    //============================================================
    //	ServiceSession.Lock (Operation) 
    //============================================================
    // Lock function :- True if input locked
    private bool Lock(string oInput)
    {
        // Same pattern as Unlock, sending "lock <input>"; it is private, so only code in this
        // class can call it.
        Log.TraceEntry(ResourceStrings.LogonClientLock());
        Log.LogInfo("Start=>" + oInput);
        bool b;

        b = !busy;
        if (connected)
        {
            string oSignal;

            oSignal = "lock " + oInput.Trim().ToLower();
            if (client.Send(oSignal))
            {
                b = true;
            }

            b = WaitMessage("operate", new TimeSpan(0, 1, 0));
        }

        return b;
    }
    #endregion

    #region Private_Methods
    //============================================================
    //	ServiceSession.SendIdentification (Operation) 
    //============================================================
    private bool SendIdentification(string oIdentification)
    {
        Log.TraceEntry(ResourceStrings.LogonClientIdentificationString());
        // Only the part after the first four characters is logged, and nothing at all when the
        // trimmed string has four or fewer characters.
        Log.LogInfo("Start=>" + (oIdentification.Trim().Length > 4 ? oIdentification.Substring(4) : String.Empty));

        // The identification is sent as given, without trimming, and the send result is not
        // checked; the "operate" reply alone decides success.
        client.Send(oIdentification);
        return WaitMessage("operate", new TimeSpan(0, 1, 0));
    }
    #endregion

    #region Helpers
    //============================================================
    //	ServiceSession.WaitMessage (Procedure) 
    //============================================================
    private bool WaitMessage(string oMessageName, TimeSpan oTimeOut)
    {
        Log.TraceEntry(ResourceStrings.LogonClientWaitInfo());
        bool b;

        b = false;
        bool x;
        x = false;
        // Checking allMessages under busyLock pairs with the receive handler, which records and
        // pulses under the same lock, so an arrival can't slip in between the check and the wait.
        System.Threading.Monitor.Enter(busyLock);
        try
        {
            //   Is the awaited message in the hashtable otherwise wait until it arrives or Time Out
            DateTime deadline = DateTime.UtcNow + oTimeOut;
            // A name recorded earlier and not yet taken ends the wait at once. Otherwise
            // Monitor.Wait releases the lock, and each wake-up checks again and waits only for the
            // time left; x becomes true when the deadline passes or Wait times out. E.g. with one
            // minute, a pulse for another name at 10 s leads to a new wait of about 50 s.
            while (!allMessages.ContainsKey(oMessageName) && x != true)
            {
                TimeSpan left = deadline - DateTime.UtcNow;
                x = left <= TimeSpan.Zero || !System.Threading.Monitor.Wait(busyLock, left);
            }

            // The table is checked once more after the loop, so a message recorded just as the
            // wait timed out still counts. The entry is removed, so the next wait for the same
            // name needs a new arrival.
            b = allMessages.ContainsKey(oMessageName);
            allMessages.Remove(oMessageName);
        }

        finally
        {
            System.Threading.Monitor.Exit(busyLock);
        }

        Log.LogInfo(oMessageName + "=>" + b.ToString());

        return b;
    }
    //============================================================
    //	ServiceSession.WaitFirstMessage (Procedure) 
    //============================================================
    private bool WaitFirstMessage(string oMessage1, string oMessage2, TimeSpan oTimeOut)
    {
        Log.TraceEntry(ResourceStrings.LogonClientWaitInfos());
        bool b;

        b = false;

        bool x;
        x = false;
        System.Threading.Monitor.Enter(busyLock);
        try
        {
            // The condition is true whenever the two names are not both recorded. Each loop body
            // runs at most once because x is set after a single Wait, so this loop and the next
            // allow at most two wake-ups, each up to the full timeout.
            while (x != true && ((!allMessages.ContainsKey(oMessage1) && !allMessages.ContainsKey(oMessage2)) || (!allMessages.ContainsKey(oMessage1) && allMessages.ContainsKey(oMessage2)) || (allMessages.ContainsKey(oMessage1) && !allMessages.ContainsKey(oMessage2))))
            {
                System.Threading.Monitor.Wait(busyLock, oTimeOut);
                x = true;
            }

            // Resetting x arms the second single wait, e.g. for "loaded" after "operate" woke the
            // first one. If two pulses use up both waits before both names are recorded, the
            // result is false even with time left; the total wait can reach twice oTimeOut.
            x = false;
            while (x != true && ((!allMessages.ContainsKey(oMessage1) && !allMessages.ContainsKey(oMessage2)) || (!allMessages.ContainsKey(oMessage1) && allMessages.ContainsKey(oMessage2)) || (allMessages.ContainsKey(oMessage1) && !allMessages.ContainsKey(oMessage2))))
            {
                System.Threading.Monitor.Wait(busyLock, oTimeOut);
                x = true;
            }

            // True only if both names are present. Both are removed either way, so a lone reply is
            // thrown away instead of being left for a later wait.
            b = allMessages.ContainsKey(oMessage1) && allMessages.ContainsKey(oMessage2);
            allMessages.Remove(oMessage1);
            allMessages.Remove(oMessage2);
        }

        finally
        {
            System.Threading.Monitor.Exit(busyLock);
        }
   

        Log.LogInfo(oMessage1 + "-" + oMessage2 + "=>" + b.ToString());
        return b;
    }
    #endregion

    

}

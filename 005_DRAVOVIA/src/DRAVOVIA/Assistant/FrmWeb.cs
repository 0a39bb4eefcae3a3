/*
 * Hosts an embedded browser in a maximized form that stays transparent while the
 * FrmShowInformation window shows progress. The constructor reads the site XML, stores the site
 * and proxy credentials, applies proxy settings, records the current jp2launcher process count,
 * and navigates first to about:blank and then to the site with this form set as the browser's OLE
 * client site. Through that site the browser can ask IServiceProvider for IAuthenticate, which
 * answers with the stored user and password. The Loaded handlers fire once, on the first completed
 * page whose path contains the configured fragment; from then on a close is cancelled until
 * WaitForProcessExit has disposed the browser, waited for the extra jp2launcher processes to exit
 * and set _bClosing.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Net;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Timers;
using System.Windows.Forms;

namespace DRAVOVIA.Assistant
{
    /// <summary>
    /// Logon浏览器容器。
    /// </summary>
    sealed internal class FrmWeb : Form, IAuthenticate, IOleClientSite, IServiceProvider
    {
        /// <summary>
        /// Static, so it is shared by every FrmWeb; as an AutoResetEvent it releases one waiter per
        /// Set and then resets itself.
        /// </summary>
        private static AutoResetEvent _asyncEvent = new AutoResetEvent(false);
        /// <summary>
        /// Set once, by the first completed page that matches _strRunEnd; it also makes FormClosing
        /// cancel closes.
        /// </summary>
        private bool _bLoaded = false;                                                      //默认情况下页面未完全加载
        /// <summary>
        /// Set only by WaitForProcessExit just before its own Close, so that close is neither
        /// cancelled nor reported to Closing handlers.
        /// </summary>
        private bool _bClosing = false;                                                     //是否已确认关闭
        private bool _bDebug = false;
        private bool _bVideoControl = false;
        private DataSet ds = new DataSet();
        /// <summary>
        /// Matched as a substring of the completed page's path and query.
        /// </summary>
        private string _strRunEnd = string.Empty;                                           //加载完成页面地址片段
        private string _strPassword = string.Empty;
        private string _strUser = string.Empty;
        private string _strProxy = string.Empty;                                            //代理地址
        private string _strProxyPassword = string.Empty;
        private string _strProxyUser = string.Empty;
        private string _strSiteDescription = string.Empty;                                  //站点说明

        private System.Timers.Timer _twDelayCheck = new System.Timers.Timer();             //定时器检测第三方是否关闭
        private System.Timers.Timer _twYield = new System.Timers.Timer();                  //定时器内部协同进程关闭
        /// <summary>
        /// jp2launcher count taken before the site is loaded; polling waits until the count is back to
        /// this baseline.
        /// </summary>
        private int _iMySelferProcessCount = 0;                                                  //容器容器第三方协同进程个数
        /// <summary>
        /// Counts _twYield polls; reset to zero by each WaitForProcessExit.
        /// </summary>
        private int _iCheckCount = 0;
        private Image _imgBackground;

        private SynchronizationContext _sync;

        #region 事件
        /// <summary>
        /// 提供关闭窗体前的处理，弹出关闭对话框或者防止空事件的发生。
        /// </summary>
        public delegate void ClosingEventHandler(object sender, EventArgs e);
        /// <summary>
        /// 当窗体加载完成后，处理
        /// 1.窗体转为可见；
        /// </summary>
        public delegate void LoadedEventHandler(object sender, EventArgs e);
        /// <summary>
        /// 配置窗体请求时弹出配置。
        /// </summary>
        public delegate void ConfigCallingEventHandler(object sender, EventArgs e);
        /// <summary>
        /// 重绘窗体处理
        /// </summary>
        public delegate void PaintEventHandler(object sender, PaintEventArgs e);

        /// <summary>
        /// 添加关闭窗体前处理
        /// </summary>
        public void AddClosing(ClosingEventHandler value)
        {
            // Lock-free add: combines the handler into the last value read and stores it only if
            // the field still holds that value, retrying when another thread changed it in
            // between.
            ClosingEventHandler handler2;
            ClosingEventHandler closingEvent = _closingEventHandler;
            do
            {
                handler2 = closingEvent;
                ClosingEventHandler handler3 = (ClosingEventHandler)Delegate.Combine(handler2, value);
                closingEvent = Interlocked.CompareExchange<ClosingEventHandler>(ref _closingEventHandler, handler3, handler2);
            }
            while (((object)closingEvent) != ((object)handler2));
        }

        /// <summary>
        /// 移除关闭窗体前处理
        /// </summary>
        public void RemoveClosing(ClosingEventHandler value)
        {
            // Same compare-exchange loop as AddClosing, removing instead of combining.
            ClosingEventHandler handler2;
            ClosingEventHandler closingEvent = _closingEventHandler;
            do
            {
                handler2 = closingEvent;
                ClosingEventHandler handler3 = (ClosingEventHandler)Delegate.Remove(handler2, value);
                closingEvent = Interlocked.CompareExchange<ClosingEventHandler>(ref _closingEventHandler, handler3, handler2);
            }
            while (((object)closingEvent) != ((object)handler2));
        }
        private ClosingEventHandler _closingEventHandler;

        /// <summary>
        /// 添加窗体加载完成后的处理
        /// </summary>
        public void AddLoaded(LoadedEventHandler value)
        {
            // Same retry pattern for the Loaded handlers.
            LoadedEventHandler handler2;
            LoadedEventHandler loadedEvent = _loadedEventHandler;
            do
            {
                handler2 = loadedEvent;
                LoadedEventHandler handler3 = (LoadedEventHandler)Delegate.Combine(handler2, value);
                loadedEvent = Interlocked.CompareExchange<LoadedEventHandler>(ref _loadedEventHandler, handler3, handler2);
            }
            while (((object)loadedEvent) != ((object)handler2));
        }

        /// <summary>
        /// 移除窗体加载完成后的处理
        /// </summary>
        public void RemoveLoaded(LoadedEventHandler value)
        {
            // Same retry pattern, removing a Loaded handler.
            LoadedEventHandler handler2;
            LoadedEventHandler loadedEvent = _loadedEventHandler;
            do
            {
                handler2 = loadedEvent;
                LoadedEventHandler handler3 = (LoadedEventHandler)Delegate.Remove(handler2, value);
                loadedEvent = Interlocked.CompareExchange<LoadedEventHandler>(ref _loadedEventHandler, handler3, handler2);
            }
            while (((object)loadedEvent) != ((object)handler2));
        }
        private LoadedEventHandler _loadedEventHandler;        //加载完成

        #endregion
        #region 方法

        #region 封装函数
        /// <summary>
        /// 构造函数。
        /// </summary>
        /// <param name="strCurrentURL">站点访问地址。</param>
        /// <param name="strUser">站点用户名。</param>
        /// <param name="strPassWord">站点密码。</param>
        /// <param name="strProxy">代理地址。</param>
        /// <param name="strProxyUser">代理用户名。</param>
        /// <param name="strProxyPassword">代理密码。</param>
        /// <param name="strLoadedPage">加载完成页面地址片段。</param>
        internal FrmWeb(string strCurrentURL, string strUser, string strPassWord, string strProxy, string strProxyUser, string strProxyPassword, string strLoadedPage, bool bSend, bool bDebug, bool bVideoControl)
        {
            // Any failure here, including proxy URI parsing, is rethrown as a LogonException that
            // wraps the original exception.
            try
            {
                _bDebug = bDebug;
                _bVideoControl = bVideoControl;

                Log.TraceEntry(ResourceStrings.FrmWebCtor());

                #region 根据合作伙伴设置外观
                InitializeComponent();
                // The waiting window appears while this form stays hidden, with Opacity 0, until
                // SetVisibility runs.
                DRAVOVIA.Assistant.FrmShowInformation.ShowForm();
                this.Visible = false;
                #endregion

                // Captured here so that WaitForProcessExit and SetVisibility can post UI work from
                // other threads; the form must be created on the UI thread.
                _sync = SynchronizationContext.Current;

                #region DoubleBuffer
                DoubleBuffered = true;
                SetStyle(ControlStyles.UserPaint, true);
                SetStyle(ControlStyles.AllPaintingInWmPaint, true);
                SetStyle(ControlStyles.DoubleBuffer, true);
                SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
                UpdateStyles();
                #endregion

                #region 初始化组件值

                // Title becomes the designer text "Logon", then " - V" with the product version,
                // then the build date in the fr-FR short pattern, and finally " - F3.5".
                Text = Text + " - V" + ProductVersion + " - " + BuildInfo.GetBuildDateAndTime(Assembly.GetExecutingAssembly().Location).ToString("d", new System.Globalization.CultureInfo("fr-FR"));
                Text = Text + " - F3.5";
                // The site XML string is turned into UTF-8 bytes and loaded into the DataSet.
                ds.ReadXml(new MemoryStream(Encoding.UTF8.GetBytes(AppConstants.GetSiteXml())));

                _strSiteDescription = strCurrentURL;
                _strRunEnd = strLoadedPage;
                _strUser = strUser;
                _strPassword = strPassWord;
                _strProxy = strProxy;
                _strProxyUser = strProxyUser;
                _strProxyPassword = strProxyPassword;

                #endregion

                #region 定时器设置

                _twDelayCheck.Elapsed += new ElapsedEventHandler(_twDelayCheck_Elapsed);
                _twDelayCheck.Interval = 10000d;                      //延后10S启动检测，防止webBrowser组件加载自己的jp2launcher进程
                _twDelayCheck.Start();

                _twYield.Elapsed += new ElapsedEventHandler(_twYield_Elapsed);
                _twYield.Interval = 200d;                                       //每200ms查询一次
                _twYield.Stop();
                #endregion

                #region Navigate方法实现
                // The default system proxy returns the URL itself when no proxy applies, so the
                // browser proxy is set only when a different address comes back.
                string proxyUri = WebRequest.DefaultWebProxy.GetProxy(new Uri(strCurrentURL)).AbsoluteUri;
                if (proxyUri != new Uri(strCurrentURL).AbsoluteUri)
                {
                    webBrowserComponent.GetProxySettings().SetProxy(proxyUri);
                }

                #region 设置代理
                // An explicit proxy given to the constructor is applied after the system one and
                // overrides it; whitespace-only values are ignored.
                if (!_strProxy.Trim().Length.Equals(0))                                         //去除多余空格
                {
                    webBrowserComponent.GetProxySettings().SetProxy(_strProxy);
                }

                if (!_strProxyUser.Trim().Length.Equals(0))
                {
                    webBrowserComponent.GetProxySettings().SetProxyUser(_strProxyUser);
                }

                if (!_strProxyPassword.Trim().Length.Equals(0))
                {
                    webBrowserComponent.GetProxySettings().SetProxyPassword(_strProxyPassword);
                }
                #endregion

                // Counted before the site is loaded, so helpers started by this browser are above
                // the baseline and must exit.
                _iMySelferProcessCount = Process.GetProcessesByName("jp2launcher").Length;

                webBrowserComponent.NavigateTo("about:blank");                                //处理多次打开站点站点不能重置问题。

                (webBrowserComponent.ActiveXInstance as IOleObject).SetClientSite(this);
                // This form was set as client site just before, so during this navigation the
                // browser can reach QueryService and Authenticate below.
                webBrowserComponent.NavigateTo(strCurrentURL);
                #endregion

                _imgBackground = AppConstants.GetBackgroundImage();

                // The status text shown in the waiting window while the site loads.
                DRAVOVIA.Assistant.FrmShowInformation.ShowStatus("Chargement de Logon. " + Environment.NewLine + "Patientez SVP");
            }
            catch (Exception ex)
            {
                throw new LogonException(ResourceStrings.FrmWebCtor(), ex.Message, ex);
            }
        }

        /// <summary>
        /// 释放浏览器组件，等待第三方协同进程退出后关闭窗体。
        /// </summary>
        public void WaitForProcessExit()
        {
            Log.TraceEntry(ResourceStrings.FrmWebExit());

            DRAVOVIA.Assistant.FrmShowInformation.ShowStatus("Patientez SVP.");

            // Each wait gets a fresh budget of 40 polls; at 200 ms each, it ends after about 8
            // seconds at most.
            _iCheckCount = 0;
            _twYield.Start();

            DRAVOVIA.Assistant.FrmShowInformation.ShowForm();

            // Disposal runs on the UI thread through the posted callback; the argument 0 sets
            // Opacity to fully transparent first.
            _sync.Post(new SendOrPostCallback(delegate(object pT)
            {
                if (webBrowserComponent != null)
                {
                    Opacity = (int)pT;
                    webBrowserComponent.Navigate("about:blank");
                    webBrowserComponent.Dispose();
                    webBrowserComponent = null;
                }
            }), 0);

            // Blocks the calling thread until _twYield_Elapsed sets the event. That timer raises
            // Elapsed on a pool thread, so the wait ends even while this thread is blocked.
            _asyncEvent.WaitOne();                  //等待直至协同进程退出

            // Set before Close is posted so FormClosing lets the close go through without calling
            // the Closing handlers.
            _bClosing = true;

            _sync.Post(new SendOrPostCallback(delegate(object pT) { Close(); }), 0);
        }

        /// <summary>
        /// 设置窗体可见状态，并相应切换提示窗口。
        /// </summary>
        /// <param name="bVisible">True 显示 False 隐藏。</param>
        public void SetVisibility(bool bVisible)
        {
            Log.TraceEntry(ResourceStrings.FrmWebLogonView());

            // Showing the browser hides the waiting window, and hiding it brings the waiting
            // window back.
            if (bVisible)
            {
                _sync.Post(new SendOrPostCallback(delegate(object pT) { DRAVOVIA.Assistant.FrmShowInformation.HideForm(); }), null);
            }
            else
            {
                _sync.Post(new SendOrPostCallback(delegate(object pT) { DRAVOVIA.Assistant.FrmShowInformation.ShowForm(); }), null);
            }

            _sync.Post(new SendOrPostCallback(delegate(object pT)
            {
                if (webBrowserComponent != null)
                {
                    // The form itself is made visible in both cases; "hidden" only means Opacity
                    // 0. Form.Opacity caps values above 1.0, so 100 gives full opacity.
                    Opacity = (bool)pT ? 100 : 0;
                    Visible = true;
                }
            }), bVisible);
        }

        #endregion

        #region 释放资源

        /// <summary>
        /// 释放资源。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (_components != null))
            {
                _components.Dispose();
            }

            base.Dispose(disposing);
        }
        #endregion

        #region 构造
        private System.ComponentModel.IContainer _components;    //This is required for Windows Form Designer support.
        /// <summary>
        /// Created in InitializeComponent, whose DocumentCompleted handler raises Loaded once and
        /// whose FormClosing handler cancels closes while _bLoaded is true and _bClosing is false.
        /// WaitForProcessExit sets it to null after disposing it, so later code checks for null
        /// first.
        /// </summary>
        private EmbeddedBrowser webBrowserComponent;

        /// <summary>
        /// 构造组件布局
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FrmWeb));
            this.webBrowserComponent = new EmbeddedBrowser();
            this.SuspendLayout();

            // 
            // webBrowserComponent
            // 
            this.webBrowserComponent.Dock = DockStyle.Fill;
            this.webBrowserComponent.Location = new System.Drawing.Point(0, 0);
            this.webBrowserComponent.Name = "webBrowserComponent";
            this.webBrowserComponent.Size = new System.Drawing.Size(484, 462);
            this.webBrowserComponent.TabIndex = 2;
            this.webBrowserComponent.WebBrowserShortcutsEnabled = false;
            this.webBrowserComponent.DocumentCompleted += new WebBrowserDocumentCompletedEventHandler(
                delegate(object oT, WebBrowserDocumentCompletedEventArgs eT)
                {
                    Log.TraceEntry(ResourceStrings.FrmWebWebBrowserComponentDocumentCompleted());

                    if (!_bLoaded && eT.Url.PathAndQuery.Contains(_strRunEnd) && _loadedEventHandler != null)     //进入指定页面时只触发一次加载完成事件
                    {
                        _bLoaded = true;
                        _loadedEventHandler(this, new EventArgs());
                    }
                }
            );

            // 
            // FrmWeb
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(484, 462);
            this.Controls.Add(this.webBrowserComponent);
            this.DoubleBuffered = true;
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");

            this.Name = "FrmWeb";
            this.Opacity = 0.00;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Logon";
            this.WindowState = FormWindowState.Maximized;
            this.FormClosing += new FormClosingEventHandler(
                delegate(object oT, FormClosingEventArgs eT)
                {
                    Log.TraceEntry(ResourceStrings.FrmWebWebFormFormClosing());

                    if (!_bClosing && _closingEventHandler != null)
                    {
                        _closingEventHandler(this, new EventArgs());
                    }
                    eT.Cancel = _bLoaded && !_bClosing;             //页面加载完成后，未确认关闭前拒绝关闭
                }
            );
            this.FormClosed += this.FrmWeb_FormClosed;
            this.ResumeLayout(false);
        }
        #endregion

        #region 用户权限依赖
        #region 方法翻写

        /// <summary>
        /// These client-site members have empty bodies; only the client-site link itself matters
        /// here.
        /// </summary>
        void IOleClientSite.SaveObject()
        {
        }

        void IOleClientSite.GetMoniker(uint dwAssign, uint dwWhichMoniker, object ppmk)
        {
        }

        void IOleClientSite.GetContainer(object ppContainer)
        {
            ppContainer = this;
        }

        void IOleClientSite.ShowObject()
        {
        }

        void IOleClientSite.OnShowWindow(bool fShow)
        {
        }

        void IOleClientSite.RequestNewObjectLayout()
        {
        }

        int IServiceProvider.QueryService(ref Guid guidService, ref Guid riid, out IntPtr ppvObject)
        {
            // Only when the requested service and the requested interface both equal this one GUID
            // does the form return a COM pointer to its IAuthenticate implementation with S_OK.
            if (guidService.CompareTo(new Guid("79eac9d0-baf9-11ce-8c82-00aa004ba90b")) == 0 && riid.CompareTo(new Guid("79eac9d0-baf9-11ce-8c82-00aa004ba90b")) == 0)
            {
                ppvObject = Marshal.GetComInterfaceForObject(this, typeof(IAuthenticate));
                return 0;//S_OK
            }
            // Any other request gets a null pointer and this non-zero error code.
            ppvObject = IntPtr.Zero;
            return unchecked((int)0x800C0011);
        }

        /// <summary>
        /// Copies the stored site user and password into COM task-memory strings and hands them to
        /// the browser. The window handle is left unchanged, and the call returns S_OK even when
        /// both strings are empty.
        /// </summary>
        int IAuthenticate.Authenticate(ref IntPtr phwnd, ref IntPtr pszUsername, ref IntPtr pszPassword)
        {
            IntPtr userPtr = Marshal.StringToCoTaskMemAuto(_strUser);
            IntPtr pwdPtr = Marshal.StringToCoTaskMemAuto(_strPassword);

            pszUsername = userPtr;
            pszPassword = pwdPtr;

            return 0;       //S_OK
        }
        #endregion

        #endregion

        #endregion

        #region 用户辅助事件
        /// <summary>
        /// 启动检测
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _twDelayCheck_Elapsed(object sender, ElapsedEventArgs e)
        {
            #region Method Description Reserved
            Log.TraceEntry(ResourceStrings.FrmWebTmrConfigElapsed());
            // One-shot: it stops itself on the first tick, 10 seconds after construction, and only
            // writes a trace entry.
            _twDelayCheck.Stop();
            #endregion
        }

        /// <summary>
        /// 定时器轮询，等待JAVA协同进程关闭
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _twYield_Elapsed(object sender, ElapsedEventArgs e)
        {
            #region Method Description Reserved

            Log.TraceEntry(ResourceStrings.FrmWebTmrStopElapsed());

            // Stopped while it checks so ticks cannot overlap; it is restarted below when the wait
            // must go on.
            _twYield.Stop();

            _iCheckCount++;

            // Releases the waiter once the jp2launcher count is back to the baseline or after the
            // 41st poll. For example, with a baseline of 1 and 3 running, it keeps polling until
            // at most 1 remains or about 8.2 seconds pass.
            if ((_iCheckCount > 40) || ((Process.GetProcessesByName("jp2launcher")).Length <= _iMySelferProcessCount))      //第三方协同进程数量
            {
                _asyncEvent.Set();
                return;
            }
            else
            {
                _twYield.Start();
            }
            #endregion
        }

        #region FormClosed
        /// <summary>
        /// 窗体关闭后释放浏览器组件。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FrmWeb_FormClosed(object sender, FormClosedEventArgs e)
        {
            Log.TraceEntry(ResourceStrings.FrmWebWebFormFormClosed());

            // The browser is still non-null only when the form closed without WaitForProcessExit,
            // for example before the loaded page was reached; it is cleaned up the same way here.
            if (webBrowserComponent != null)           //释放资源
            {
                DRAVOVIA.Assistant.FrmShowInformation.ShowForm();

                Opacity = 0;
                webBrowserComponent.Navigate("about:blank");
                webBrowserComponent.Dispose();
            }
            // Stops any polling left from WaitForProcessExit.
            _twYield.Stop();
            Thread.Sleep(300);
        }
        #endregion
        #endregion
    }
}

/*
 * Shows a single borderless, top-most 200×200 waiting window whose ActiveCaption background is
 * also its transparency key, so only the animated picture and the status label stay visible. Every
 * static entry point goes through GetInstance, which creates and shows the form on first use, and
 * then runs its work on the form's thread with Invoke (caller waits) or BeginInvoke (queued).
 * Loading the form starts a BackgroundWorker that, until _bFinished is set, recentres the window,
 * steps a frame index and swaps the background for an embedded GIF picked by the static _enmSoft.
 * CloseForm ends that loop and drops the instance, so the next call builds a fresh form.
 */
using DRAVOVIA.Logon.Data;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace DRAVOVIA.Assistant
{
    /// <summary>
    /// 自动化操作提示窗口。
    /// </summary>
    sealed internal class FrmShowInformation : Form
    {
        /// <summary>
        /// Chooses the resource name prefix for the animation frames; it is static, so a value set
        /// by SetTarget outlives CloseForm and applies to later instances too.
        /// </summary>
        private static EnuSoft _enmSoft = EnuSoft.None;
        /// <summary>
        /// Volatile so the unlocked first check in GetInstance sees a fully published form.
        /// </summary>
        private static volatile FrmShowInformation _Instance = null;       //单件对象，确保只有一个对象。
        private static LogonReporter _reporter = new LogonReporter();
        private static object _syncRoot = new object();
        private IContainer _components;
        private Label lblInformation;
        private BackgroundWorker _worker = new BackgroundWorker();
        /// <summary>
        /// Stop flag for the animation loop; it is tested only after a whole frame, so the loop
        /// ends at most one frame later.
        /// </summary>
        private bool _bFinished = false;
        /// <summary>
        /// Current frame number, kept between 1 and 7 by the bounce in the worker loop.
        /// </summary>
        private int _iIndex = 4;
        /// <summary>
        /// Step added to _iIndex each frame, +1 or -1.
        /// </summary>
        private int _iAdd = 1;
        private Form _frmParent;
        private SynchronizationContext _sync;

        #region 私有方法
        private FrmShowInformation()
        {
            InitializeComponent();

            // Captured at construction because the worker thread posts all UI changes through it,
            // so the form has to be created on the UI thread.
            _sync = SynchronizationContext.Current;
            _worker.WorkerReportsProgress = true;
            _worker.DoWork += delegate(object sender, DoWorkEventArgs e)
            {
                do
                {
                    #region 调节自动化小人的位置
                    if (_frmParent != null)
                    {
                        // Centres this window over _frmParent's bounds; for example, a parent at
                        // Left 100 with Width 800 gives x = 100 + (800 - 200) / 2 = 400.
                        Point p = new Point(_frmParent.Left + (_frmParent.Width - this.ClientSize.Width) / 2, _frmParent.Top + (_frmParent.Height - this.ClientSize.Height) / 2);
                        // Post is queued without waiting, so the move happens on the UI thread
                        // while the worker goes on.
                        _sync.Post(new SendOrPostCallback(delegate(object pT) { this.Location = (Point)pT; }), p);
                    }
                    else
                    {
                        // Without a parent, centres on the primary screen, e.g. a 1920-wide screen
                        // gives x = (1920 - 200) / 2 = 860.
                        Point p = new Point((Screen.PrimaryScreen.Bounds.Width - this.ClientSize.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - this.ClientSize.Height) / 2);
                        _sync.Post(new SendOrPostCallback(delegate(object pT) { this.Location = (Point)pT; }), p);
                    }
                    #endregion
                    _iIndex = _iIndex + _iAdd;
                    // Flips direction on reaching an end. Starting at 4 with +1 the frames run 5,
                    // 6, 7, 6, …, 1, 2, …, so the ends are shown once per pass.
                    if ((_iIndex.Equals(7)) || (_iIndex.Equals(1))) _iAdd *= -1;                                                                                  //找小人的动作边缘
                    Thread.Sleep(250);
                    // Send blocks the worker until the new frame is drawn, which keeps one image
                    // swap per 250 ms tick and no backlog of queued swaps.
                    _sync.Send(new SendOrPostCallback(delegate(object pT)
                    {
                    switch (DRAVOVIA.Assistant.FrmShowInformation._enmSoft)
                    {
                        case EnuSoft.None:
                            // The resource name is the prefix plus the frame number plus ".gif",
                            // e.g. "DRAVOVIA.Assistant.Resources.Assistant5.gif" for frame 5.
                            BackgroundImage = Image.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Resources.Assistant" + _iIndex.ToString() + ".gif"));
                            break;
                        case EnuSoft.Logon:
                            BackgroundImage = Image.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Resources.Logon" + _iIndex.ToString() + ".gif"));
                            break;
                        case DRAVOVIA.Assistant.EnuSoft.EasyPlug:
                            BackgroundImage = Image.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Resources.EasyPlug" + _iIndex.ToString() + ".gif"));
                            break;
                        default:
                            BackgroundImage = Image.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("DRAVOVIA.Assistant.Resources.Assistant" + _iIndex.ToString() + ".gif"));
                            break;
                    }
                    Invalidate();
                    }), null);
                } while (!_bFinished);
            };
            _worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                // Raised once the loop has ended after CloseForm set _bFinished.
                Visible = false;
            };
        }

        private void InitializeComponent()
        {
            this.lblInformation = new Label();
            this.SuspendLayout();
            // 
            // lblInformation
            // 
            this.lblInformation.BackColor = Color.Transparent;
            this.lblInformation.ForeColor = Color.Black;
            this.lblInformation.Location = new Point(10, 152);
            this.lblInformation.Margin = new Padding(0, 0, 0, 0);
            this.lblInformation.Name = "lblInformation";
            this.lblInformation.Size = new Size(180, 40);
            this.lblInformation.TabIndex = 0;
            this.lblInformation.Text = "Patientez SVP";
            this.lblInformation.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // FrmShowInformation
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.BackColor = SystemColors.ActiveCaption;
            this.BackgroundImage = (Image)AppConstants.GetAssistantImage();
            this.BackgroundImageLayout = ImageLayout.Center;
            this.ClientSize = new Size(200, 200);
            this.ControlBox = false;
            this.Controls.Add(this.lblInformation);
            this.DoubleBuffered = true;
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmShowInformation";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.TopMost = true;
            this.TransparencyKey = SystemColors.ActiveCaption;
            this.Load += new EventHandler(FrmShowInformation_Load);
            this.ResumeLayout(false);
        }

        private void FrmShowInformation_Load(object sender, EventArgs e)
        {
            // Tooltip text is "V", the product version, " - " and the assembly build date in the
            // fr-FR short pattern (dd/MM/yyyy).
            string strtemptitle = "V" + ProductVersion + " - " + BuildInfo.GetBuildDateAndTime(Assembly.GetExecutingAssembly().Location).ToString("d", new CultureInfo("fr-FR"));
            Text = Text + " - F3.5";

            ToolTip toolTip = new ToolTip();
            toolTip.SetToolTip(this, strtemptitle);

            // The animation starts only when Load fires, which GetInstance triggers through Show.
            _worker.RunWorkerAsync();
        }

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

        #region 公共方法
        /// <summary>
        /// 强制关闭自动化提示窗口并释放单件对象。
        /// </summary>
        internal static void CloseForm()
        {
            // Does nothing when no form exists, so it can be called repeatedly.
            if (_Instance != null)
            {
                // Invoke waits until the stop flag is set, the form closed and the field cleared;
                // the next GetInstance then creates a new form.
                GetInstance().Invoke(new MethodInvoker(delegate()
                {
                    DRAVOVIA.Assistant.FrmShowInformation._Instance._bFinished = true;
                    DRAVOVIA.Assistant.FrmShowInformation._Instance.Close();
                    DRAVOVIA.Assistant.FrmShowInformation._Instance = null;
                }));
            }
        }

        /// <summary>
        /// 隐藏窗体，非释放模式。
        /// </summary>
        internal static void HideForm()
        {
            // Goes through GetInstance, so hiding when no form exists first creates one;
            // BeginInvoke returns without waiting.
            GetInstance().BeginInvoke(new MethodInvoker(delegate()
            {
                DRAVOVIA.Assistant.FrmShowInformation._Instance.Visible = false;
            }));
        }

        /// <summary>
        /// 显示自动化提示窗口。
        /// </summary>
        internal static void ShowForm()
        {
            GetInstance().BeginInvoke(new MethodInvoker(delegate()
            {
                DRAVOVIA.Assistant.FrmShowInformation._Instance.Visible = true;
                DRAVOVIA.Assistant.FrmShowInformation._Instance.TopMost = true;
            }));
        }
        #endregion

        #region 静态方法
        internal static void SetTarget(EnuSoft enmsoft)
        {
            // Read by the worker on its next frame, so the new image set appears within one tick.
            DRAVOVIA.Assistant.FrmShowInformation._enmSoft = enmsoft;
        }

        internal static void ShowStatus(string strMessage)
        {
            // Invoke blocks the caller until the label text is set on the form's thread.
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                _Instance.lblInformation.Text = strMessage;
            }));
        }

        internal static void ShowOpticInfo(b2bOpticInfo opticInfo, bool isSilent, string loginName)
        {
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                // All reporter calls go through the one static LogonReporter and run on the form's
                // thread, so they are serialised with each other.
                _reporter.InformationUpdate(opticInfo, isSilent, loginName);
            }));
        }

        internal static void ShowException(Exception ex)
        {
            Exception e = ex;
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                _reporter.ReportException(e);
            }));
        }

        internal static void ShowError(string strMessage)
        {
            string e = strMessage;
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                _reporter.ReportError(e);
            }));
        }

        internal static void ShowCodedMessage(int iAssisteMode, string event1)
        {
            int i = iAssisteMode;
            string e = event1;
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                _reporter.ReportCode(i, e);
            }));
        }

        internal static void ShowInfo(string strMessage)
        {
            string e = strMessage;
            GetInstance().Invoke(new MethodInvoker(delegate()
            {
                _reporter.ReportInfo(e);
            }));
        }

        /// <summary>
        /// 单件模式判断是否已经实例化.
        /// </summary>
        internal static FrmShowInformation GetInstance()
        {
            // Double-checked locking: the unlocked test skips the lock once a form exists, and the
            // second test stops two threads that both saw null from each building a form.
            if (_Instance == null)
            {
                lock (_syncRoot)
                {
                    if (_Instance == null)
                    {
                        _Instance = new FrmShowInformation();
                        // Show creates the window handle that Invoke and BeginInvoke need and
                        // raises Load, which starts the animation; the form is then hidden until
                        // ShowForm.
                        _Instance.Show();
                        _Instance.Visible = false;
                    }
                }
            }
            return _Instance;
        }
        #endregion
    }
}

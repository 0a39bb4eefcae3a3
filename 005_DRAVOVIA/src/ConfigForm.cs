/*
 * Edits the application's appSettings through a tabbed form. Fill methods copy settings into the
 * controls, the controls' TextChanged and CheckedChanged handlers mark each control's Tag "1"
 * (invalid, red) or "0", and the per-tab Validate methods fold those control Tags into the tab
 * page Tag that TcConfigDrawItem paints. Each save button is enabled from its tab's Validate
 * result, and its click handler writes the control values back into the shared Configuration
 * object and marks the tab "0". A thread started by the constructor fills webConfigData from the
 * update server, and TxtUserAccountTextChanged reads it under the same lock to look up a mapping
 * type. Typing a key sequence and Enter on the Special or Trace tab toggles their hidden controls.
 */
#pragma warning disable
using DRAVOVIA.Assistant;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Security.Cryptography;
using System.Threading;
using System.Windows.Forms;

sealed partial class ConfigForm : Form
{
    /// <summary>
    /// Starts true but is overwritten from the "Debug" setting in the constructor before
    /// InitializeComponent runs.
    /// </summary>
    bool debugEnabled = true;
    bool debugInFile;
    /// <summary>
    /// Shared by every Fill, save and validation path; save handlers change Settings values in this
    /// object in place.
    /// </summary>
    Configuration configuration;
    /// <summary>
    /// Written by ThreadGetWebConfig on a worker thread and read by TxtUserAccountTextChanged on
    /// the UI thread, so both access it only inside lock on this same instance.
    /// </summary>
    readonly DataSet webConfigData = new DataSet();
    /// <summary>
    /// Per-machine data folder named after the executing assembly, with a trailing backslash so
    /// file names can be appended directly, as GetPSFile does with "PS.dat".
    /// </summary>
    readonly string dataFolder = string.Concat(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), '\\', Assembly.GetExecutingAssembly().GetName().Name, '\\');
    /// <summary>
    /// The last* fields hold the most recent text each field accepted as valid; they are updated
    /// only in the valid branch of the matching change handler.
    /// </summary>
    string lastIcomAddress = string.Empty;
    string lastLogonGuiIp = string.Empty;
    string lastLogonGuiPort = string.Empty;
    string lastLogonGuiUrl = string.Empty;
    string lastLogonWebserviceUrl = string.Empty;
    string lastProxyAddress = string.Empty;
    string lastProxyPassword = string.Empty;
    string lastProxyUser = string.Empty;
    string lastSpecialIdLogon = string.Empty;
    string lastSpecialSite = string.Empty;
    string lastSpecialMail = string.Empty;
    string lastSpecialKeyWord = string.Empty;
    string lastUpdateHttpUrl = string.Empty;
    string lastUpdateLoginPassword = string.Empty;
    string lastUpdateLoginUser = string.Empty;
    string lastUserAccount = string.Empty;
    string lastUserPassword = string.Empty;
    string lastUserType = string.Empty;
    /// <summary>
    /// Chooses which optional tab pages the Load handler adds back and which one is selected.
    /// </summary>
    readonly StartPage startPage;
    /// <summary>
    /// Characters typed while the Special or Trace tab is selected; TcConfigKeyPress compares it
    /// with the unlock sequences on Enter, and TcConfigKeyDown clears it.
    /// </summary>
    string keyBuffer = string.Empty;
    /// <summary>
    /// Runs ThreadGetWebConfig so the download does not block form construction.
    /// </summary>
    Thread webConfigThread;

    /// <summary>
    /// The debug settings are read before InitializeComponent, so the "Debug" and "DebugInFile"
    /// keys must exist; Convert.ToBoolean accepts only "True"/"False" text, in any case, and throws
    /// FormatException on anything else.
    /// </summary>
    internal ConfigForm(EnuSoft software, Configuration config, StartPage page)
    {
        configuration = config;
        startPage = page;

        debugEnabled = Convert.ToBoolean(this.configuration.AppSettings.Settings["Debug"].Value);
        debugInFile = Convert.ToBoolean(this.configuration.AppSettings.Settings["DebugInFile"].Value);

        Log.TraceEntry(ResourceStrings.FrmConfigCtor());
        InitializeComponent();
        // Appends the product version and the build date of the executing assembly, formatted as a
        // French short date, to the title set by InitializeComponent.
        this.Text = this.Text + " - V" + this.ProductVersion + " - " + BuildInfo.GetBuildDate(Assembly.GetExecutingAssembly().Location).ToString("d", new CultureInfo("fr-FR"));

        this.Text = this.Text + " - F3.5";

        // Every Special control starts hidden; TcConfigKeyPress toggles them when the date
        // sequence is entered.
        foreach (Control control in this.tpSpecial.Controls) { control.Visible = false; }
        // On the Trace tab only the debug group and the save button stay visible; the other groups
        // appear after typing LOG and Enter.
        foreach (Control control in this.tpTrace.Controls) { if (!control.Name.Equals("gbTraceDebug") && !control.Name.Equals("btnTrace")) { control.Visible = false; } }
        // chargement donnée externe
        this.webConfigThread = new Thread(ThreadGetWebConfig);
        // The thread is started last, after all controls exist; its body touches only
        // configuration and webConfigData, never a control.
        this.webConfigThread.Start();
    }

    #region evenement

    // e : selection on combobox
    void CmbLogonGuiPortSelectedValueChanged(object sender, EventArgs e)
    {
        // Setting SelectedIndex in FillLogon also raises this event, so it runs during loading as
        // well as on user choice.
        Log.TraceEntry(ResourceStrings.FrmConfigCmbLogonGuiPortSelectedValueChanged());
        if (this.cmbLogonGuiPort.SelectedItem != null)
        {
            // Revalidates only when the selected port differs from the remembered one; for
            // example, FillLogon stores the configured port in lastLogonGuiPort before selecting
            // it, so that selection does not revalidate.
            if (!this.lastLogonGuiPort.Equals(this.cmbLogonGuiPort.SelectedItem))
            {
                this.btnLogon.Enabled = ValidateLogon();
                this.lastLogonGuiPort = this.cmbLogonGuiPort.SelectedItem.ToString();
            }
        }
    }
    // e : Click on Save ~ Input text in error = red background textbox
    void BtnIcomClick(object sender, EventArgs e)
    {
        // Saves the Icom address only if the Icom tab validates, then disables the button and
        // clears the tab's red marker.
        Log.TraceEntry(ResourceStrings.FrmConfigBtnIcomClick());
        if (ValidateIcom())
        {
            // Stored trimmed, while the validation in TxtIcomAddressTextChanged parses the
            // untrimmed text.
            configuration.AppSettings.Settings["Icom_Address"].Value = this.txtIcomAddress.Text.Trim();
            btnIcom.Enabled = false;
            tpIcom.Tag = "0";
            tcConfig.Refresh();
        }
    }
    // e : Click on Save ~ Input text in error = red background textbox
    void BtnLogonClick(object sender, EventArgs e)
    {
        // Writes all five Logon settings together; nothing is written if any field on the tab is
        // marked invalid.
        Log.TraceEntry(ResourceStrings.FrmConfigBtnLogonClick());
        if (ValidateLogon())
        {
            // nouvelle valeur
            configuration.AppSettings.Settings["LogonWebService_URL"].Value = this.txtLogonWebserviceUrl.Text.Trim();
            configuration.AppSettings.Settings["LogonClient_URL"].Value = this.txtLogonGuiUrl.Text.Trim();
            configuration.AppSettings.Settings["LogonClient_IP"].Value = this.txtLogonGuiIp.Text.Trim();
            // SelectedItem is never null here because FillLogon always selects an item and the
            // DropDownList style stops the user from clearing it.
            configuration.AppSettings.Settings["LogonClient_Port"].Value = this.cmbLogonGuiPort.SelectedItem.ToString();
            // Stored as bool.ToString(), "True" or "False", which FillLogon reads back with
            // Convert.ToBoolean.
            configuration.AppSettings.Settings["LogonDeleteOrder"].Value = this.cbLogonDeleteOrder.Checked.ToString();

            // disabled btn logon
            this.btnLogon.Enabled = false;
            // Setting the page Tag to "0" and refreshing repaints the tab header without red.
            tpLogon.Tag = "0";
            tcConfig.Refresh();
        }
    }
    // e : Click on Save (debug) ~ Input text in error = red background textbox
    void BtnTraceClick(object sender, EventArgs e)
    {
        // The four trace flags are stored as "True"/"False" text and reread by FillTrace and by
        // the constructor.
        Log.TraceEntry(ResourceStrings.FrmConfigBtnTraceClick());
        if (ValidateTrace())
        {
            // nouvelle valeur
            configuration.AppSettings.Settings["Debug"].Value = this.cbTraceDebugEnable.Checked.ToString();
            configuration.AppSettings.Settings["DebugInFile"].Value = this.cbTraceDebugInFile.Checked.ToString();
            configuration.AppSettings.Settings["ErrorInFile"].Value = this.cbTraceErrorInFile.Checked.ToString();
            configuration.AppSettings.Settings["ViewWeb"].Value = this.cbTraceViewEnable.Checked.ToString();

            // disabled btn trace
            this.btnTrace.Enabled = false;
            tpTrace.Tag = "0";
            tcConfig.Refresh();
        }
    }
    // e : Click on Save ~ Input text in error = red background textbox
    void BtnUpdateClick(object sender, EventArgs e)
    {
        Log.TraceEntry(ResourceStrings.FrmConfigBtnUpdateClick());
        if (ValidateUpdate())
        {
            // nouvelle valeur
            string url = WithHttpScheme(this.txtUpdateHttpUrl.Text.Trim());
            // GetPSFile and ThreadGetWebConfig append file names straight after this value, which
            // is why it must end with a slash.
            configuration.AppSettings.Settings["Update_Url"].Value = url + (url.EndsWith("/") ? string.Empty : "/");
            configuration.AppSettings.Settings["Update_User"].Value = this.txtUpdateLoginUser.Text.Trim();
            configuration.AppSettings.Settings["Update_Password"].Value = this.txtUpdateLoginPassword.Text.Trim();
            configuration.AppSettings.Settings["Update_Assistant"].Value = this.cbUpdateProgram.Checked.ToString();
            configuration.AppSettings.Settings["Update_Automatic"].Value = this.cbUpdateAutomatic.Checked.ToString();
            configuration.AppSettings.Settings["Update_Modules_Supplement"].Value = this.cbUpdateModulesSupplement.Checked.ToString();
            // Stores only the first letter in upper case, so "Production" becomes "P" and
            // "Developpement" becomes "D"; FillUpdate maps "P" back to index 0 and any other
            // letter to index 1.
            configuration.AppSettings.Settings["Update_Type"].Value = this.cbUpdateType.SelectedItem.ToString().ToUpper().Substring(0, 1);

            // disabled btn update
            this.btnUpdate.Enabled = false;
            tpUpdate.Tag = "0";
            tcConfig.Refresh();
        }
    }
    // Control checked
    void CbTraceErrorInFileCheckedChanged(object sender, EventArgs e)
    {
        // The trace checkboxes' Tags are set only in the designer, so this mainly enables the save
        // button after any change.
        Log.TraceEntry(ResourceStrings.FrmConfigCbTraceErrorInFileCheckedChanged());
        // enable btn
        btnTrace.Enabled = ValidateTrace();
    }
    // Control checked
    void CbUpdateAutomaticCheckedChanged(object sender, EventArgs e)
    {
        // Re-enables the update save button from ValidateUpdate whenever the automatic flag
        // changes.
        Log.TraceEntry(ResourceStrings.FrmConfigCbUpdateAutomaticCheckedChanged());
        // enable btn
        btnUpdate.Enabled = ValidateUpdate();
    }
    // Lecture config pour Icom
    void FillIcom()
    {
        // Assigning Text fires TxtIcomAddressTextChanged, which sets the box's Tag before
        // ValidateIcom reads it.
        Log.TraceEntry(ResourceStrings.FrmConfigFillIcom());
        this.txtIcomAddress.Text = configuration.AppSettings.Settings["Icom_Address"].Value;
        // When cbIcom is unchecked ValidateIcom returns true, so the tab is marked valid whatever
        // the address holds.
        tpIcom.Tag = ValidateIcom() == true ? "0" : "1";
    }
    // Lecture config pour Url & Gui
    void FillLogon()
    {
        // Each Text assignment below fires its TextChanged handler, which sets that control's Tag;
        // ValidateLogon at the end depends on those Tags already being set.
        Log.TraceEntry(ResourceStrings.FrmConfigFillLogon());
        // informations d'url & gui
        this.txtLogonWebserviceUrl.Text = configuration.AppSettings.Settings["LogonWebService_URL"].Value;
        this.txtLogonGuiUrl.Text = configuration.AppSettings.Settings["LogonClient_URL"].Value;
        this.txtLogonGuiIp.Text = configuration.AppSettings.Settings["LogonClient_IP"].Value;
        // Kept as a string because the combo items are strings and the search loop below compares
        // with Equals.
        string port = configuration.AppSettings.Settings["LogonClient_Port"].Value.ToString();
        this.cbLogonDeleteOrder.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["LogonDeleteOrder"].Value);
        // position par défaut
        this.cmbLogonGuiPort.SelectedIndex = 0;
        // localisation port dans liste
        for (int i = 0; i < this.cmbLogonGuiPort.Items.Count; i++) { if (this.cmbLogonGuiPort.Items[i].Equals(port)) { lastLogonGuiPort = this.cmbLogonGuiPort.Items[i].ToString(); this.cmbLogonGuiPort.SelectedIndex = i; break; } }
        // Check & tag tab
        tpLogon.Tag = ValidateLogon() == true ? "0" : "1";
    }
    // Lecture config pour Proxy
    void FillProxy()
    {
        // Proxy fields accept any text, including empty, so this tab normally ends up marked "0".
        Log.TraceEntry(ResourceStrings.FrmConfigFillProxy());
        // informations de proxy
        this.txtProxyAddress.Text = configuration.AppSettings.Settings["Proxy_Address"].Value;
        this.txtProxyUser.Text = configuration.AppSettings.Settings["Proxy_User"].Value;
        this.txtProxyPassword.Text = configuration.AppSettings.Settings["Proxy_Password"].Value;
        // Check & tag tab
        tpProxy.Tag = ValidateProxy() == true ? "0" : "1";
    }
    // Lecture config pour Software
    void FillSoftware()
    {
        // SoftUse is a bit mask: bit value 1 selects Logon, 2 Icom and 4 EasyPlug, the same values
        // the tpSoftware save handler builds.
        Log.TraceEntry(ResourceStrings.FrmConfigFillSoftware());
        // Must parse as a 16-bit integer; only the low three bits are examined, so "5" checks
        // Logon and EasyPlug and leaves Icom unchecked.
        int softUse = System.Convert.ToInt16(configuration.AppSettings.Settings["SoftUse"].Value);
        if (!softUse.Equals(0))
        {
            // coche cbLogon coché
            if (!(softUse & (int)System.Math.Pow(2, 1) >> 1).Equals(0))
            {
                // Logon brings two pages: the user logon page and the Logon connection page.
                cbLogon.Checked = true;
                tcConfig.TabPages.Add(tpUserLogon);
                tcConfig.TabPages.Add(tpLogon);
            }
            // coche cbIcom
            if (!(softUse & (int)System.Math.Pow(2, 2) >> 1).Equals(0))
            {
                // Adds the Icom page only when its bit is set; bit value 4 (EasyPlug) has no page
                // of its own.
                cbIcom.Checked = true;
                tcConfig.TabPages.Add(tpIcom);
            }
            // coche cbEasyPlug
            if (!(softUse & (int)System.Math.Pow(2, 3) >> 1).Equals(0)) { cbEasyPlug.Checked = true; }
        }
        // Check & tag tab
        tpSoftware.Tag = ValidateSoftware() == true ? "0" : "1";
    }
    // Lecture config pour special
    void FillSpecial()
    {
        // The Special fields are filled even while hidden, so their Tags and the tab's marker are
        // computed at load time.
        Log.TraceEntry(ResourceStrings.FrmConfigFillSpecial());
        this.txtSpecialKeyWord.Text = configuration.AppSettings.Settings["LogonKeyWord"].Value;
        this.txtSpecialMail.Text = configuration.AppSettings.Settings["Mail"].Value;
        this.txtSpecialSite.Text = configuration.AppSettings.Settings["Site"].Value;
        this.txtSpecialIdLogon.Text = configuration.AppSettings.Settings["LogonClient_Identification"].Value;
        // Fails when the key word is empty, the mail field length is out of its accepted ranges,
        // or the site text is not 16 to 19 characters long.
        tpSpecial.Tag = ValidateSpecial() == true ? "0" : "1";
    }
    // Lecture config pour Log & Mise au point
    void FillTrace()
    {
        // The stored Debug flag drives cbTraceDebugEnable, the only trace control visible before
        // the LOG sequence.
        Log.TraceEntry(ResourceStrings.FrmConfigFillTrace());
        // informations de log
        this.cbTraceDebugEnable.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["Debug"].Value);
        this.cbTraceDebugInFile.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["DebugInFile"].Value);
        this.cbTraceErrorInFile.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["ErrorInFile"].Value);
        this.cbTraceViewEnable.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["ViewWeb"].Value);
        // Check & tag tab
        tpTrace.Tag = ValidateTrace() == true ? "0" : "1";
    }
    // Lecture config pour Update
    void FillUpdate()
    {
        // A trailing slash is added when missing, so the box always shows a URL ending in "/".
        Log.TraceEntry(ResourceStrings.FrmConfigFillUpdate());
        this.txtUpdateHttpUrl.Text = configuration.AppSettings.Settings["Update_Url"].Value + (configuration.AppSettings.Settings["Update_Url"].Value.EndsWith("/") ? string.Empty : "/");
        this.txtUpdateLoginUser.Text = configuration.AppSettings.Settings["Update_User"].Value;
        this.txtUpdateLoginPassword.Text = configuration.AppSettings.Settings["Update_Password"].Value;
        this.cbUpdateProgram.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["Update_Assistant"].Value);
        this.cbUpdateAutomatic.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["Update_Automatic"].Value);
        this.cbUpdateModulesSupplement.Checked = Convert.ToBoolean(configuration.AppSettings.Settings["Update_Modules_Supplement"].Value);
        // Only "P" selects index 0; any other stored value selects the second item.
        this.cbUpdateType.SelectedIndex = configuration.AppSettings.Settings["Update_Type"].Value.ToString().Equals("P") ? 0 : 1;
        // Check & tag tab
        tpUpdate.Tag = ValidateUpdate() == true ? "0" : "1";
    }
    // Lecture config pour user logon
    void FillUserLogon()
    {
        // The account is filled before Mapping_Type: setting the account runs the customer lookup,
        // which writes a type, and the stored type assigned next replaces it.
        Log.TraceEntry(ResourceStrings.FrmConfigFillUserLogon());
        this.txtUserAccount.Text = configuration.AppSettings.Settings["LogonWebService_User"].Value;
        this.txtUserPassword.Text = configuration.AppSettings.Settings["LogonWebService_Password"].Value;
        this.txtUserType.Text = configuration.AppSettings.Settings["Mapping_Type"].Value;
        // txtUserType is disabled, so its Tag is changed only by code setting its Text here or in
        // TxtUserAccountTextChanged.
        tpUserLogon.Tag = ValidateUserLogon() == true ? "0" : "1";
    }
    // Lecture données info supplement
    void GetPSFile(string userType)
    {
        // Downloads the per-type supplement only for a nonzero integer type; "0" or non-numeric
        // text does nothing.
        Log.TraceEntry(ResourceStrings.FrmConfigGetPSFile());
        int type = 0;
        // type utilisateur
        if (int.TryParse(userType, out type) && !type.Equals(0))
        {
            MemoryStream stream = new MemoryStream();
            // The file name pads the type to at least two digits, so type 7 requests "PS/07-P.zip"
            // and type 123 requests "PS/123-P.zip" under the update URL.
            if (FtpHelper.DownloadToStream(configuration.AppSettings.Settings["Update_Url"].Value + "PS/" + type.ToString("00") + "-P.zip", configuration.AppSettings.Settings["Update_User"].Value, configuration.AppSettings.Settings["Update_Password"].Value, ref stream))
            {
                // Creates the per-machine data folder on first use before writing into it.
                if (!Directory.Exists(this.dataFolder)) { Directory.CreateDirectory(this.dataFolder); }
                // FileMode.Create overwrites any earlier PS.dat, so only the last downloaded type
                // is kept.
                using (FileStream file = new FileStream(this.dataFolder + "PS.dat", FileMode.Create, FileAccess.Write))
                {
                    // Writes the downloaded bytes unchanged; decoding is left to whatever reads
                    // PS.dat.
                    file.Write(stream.ToArray(), 0, (int)stream.Length);
                    file.Flush();
                    file.Close();
                }
                stream.Close();
                stream.Dispose();
            }
        }
    }
    // Control checked
    void RbIcomCheckedChanged(object sender, EventArgs e)
    {
        // Adds or removes the Icom page to match cbIcom, then recomputes three save buttons.
        Log.TraceEntry(ResourceStrings.FrmConfigRbIcomCheckedChanged());
        // icom ?
        if (this.cbIcom.Checked)
        {
            tcConfig.TabPages.Add(this.tpIcom);
        }
        else
        {
            tcConfig.TabPages.Remove(this.tpIcom);
        }
        // enabled button save
        btnUserLogon.Enabled = ValidateUserLogon();
        btnIcom.Enabled = ValidateIcom();
        btnLogon.Enabled = ValidateLogon();
    }
    // Control checked
    void RbLogonCheckedChanged(object sender, EventArgs e)
    {
        // Adds or removes only the Logon connection page to match cbLogon; the user logon page is
        // not touched here.
        Log.TraceEntry(ResourceStrings.FrmConfigRbLogonCheckedChanged());
        // logon ?
        if (this.cbLogon.Checked)
        {
            tcConfig.TabPages.Add(this.tpLogon);
        }
        else
        {
            tcConfig.TabPages.Remove(this.tpLogon);
        }
        // Revalidates the user logon, Icom and Logon tabs because the Logon and Icom checks depend
        // on these checkboxes.
        btnUserLogon.Enabled = ValidateUserLogon();
        btnIcom.Enabled = ValidateIcom();
        btnLogon.Enabled = ValidateLogon();
    }
    // Control checked
    void RbSoftWareClick(object sender, EventArgs e)
    {
        // Shared Click handler for all three software checkboxes; the sender's Name selects which
        // pages to show or hide.
        Log.TraceEntry(ResourceStrings.FrmConfigRbSoftWareClick());
        // The cast is valid because only CheckBox controls subscribe to this handler.
        CheckBox checkBox = (CheckBox)sender;
        // icom ?
        if (checkBox.Name.Equals("cbIcom"))
        {
            // Contains checks keep a page from being added twice or removed when absent.
            if (this.cbIcom.Checked) { if (!tcConfig.TabPages.Contains(this.tpIcom)) { tcConfig.TabPages.Add(this.tpIcom); } }
            else { if (tcConfig.TabPages.Contains(this.tpIcom)) { tcConfig.TabPages.Remove(this.tpIcom); } }
        }
        // logon
        if (checkBox.Name.Equals("cbLogon"))
        {
            // Logon shows or hides both the user logon page and the Logon connection page
            // together.
            if (this.cbLogon.Checked)
            {
                // visible tab-page ?
                if (!tcConfig.TabPages.Contains(tpUserLogon)) { tcConfig.TabPages.Add(this.tpUserLogon); }
                // visible tab-page ?
                if (!tcConfig.TabPages.Contains(tpLogon)) { tcConfig.TabPages.Add(this.tpLogon); }
            }
            else
            {
                // visible tab-page ?
                if (tcConfig.TabPages.Contains(tpUserLogon)) { tcConfig.TabPages.Remove(this.tpUserLogon); }
                // visible tab-page ?
                if (tcConfig.TabPages.Contains(tpLogon)) { tcConfig.TabPages.Remove(this.tpLogon); }
            }
        }
        // enabled btn
        this.btnSoftware.Enabled = ValidateSoftware();
        // Icom and Logon validation depend on the checkboxes, so their save buttons are refreshed
        // too; the EasyPlug box only affects ValidateSoftware.
        btnIcom.Enabled = ValidateIcom();
        btnLogon.Enabled = ValidateLogon();
    }
    // Draw tab control
    void TcConfigDrawItem(object sender, DrawItemEventArgs e)
    {
        // en-tête
        StringFormat format = new StringFormat();
        // Centres the tab caption both ways within the tab header rectangle.
        format.Alignment = StringAlignment.Center;
        format.LineAlignment = StringAlignment.Center;

        // Si erreur
        if (tcConfig.TabPages[e.Index].Tag.Equals("1")) { e.Graphics.FillRectangle(new SolidBrush(Color.Red), e.Bounds); }
        // onglet sélectionné ?
        else { if (tcConfig.SelectedIndex.Equals(e.Index)) { e.Graphics.FillRectangle(new SolidBrush(SystemColors.ControlDark), e.Bounds); } else { e.Graphics.FillRectangle(new SolidBrush(SystemColors.Control), e.Bounds); } }
        // zone de texte
        Rectangle textBounds = e.Bounds;
        // Every tab page's Tag must be non-null before painting; tpSoftware gets its Tag only from
        // FillSoftware or its save handler.
        textBounds.Inflate(-4, -4);
        e.Graphics.DrawString(tcConfig.TabPages[e.Index].Text, this.Font, SystemBrushes.ControlText, e.Bounds, format);
    }
    // Condition speciale sur champ texte (KeyDown)
    void TcConfigKeyDown(object sender, KeyEventArgs e)
    {
        // Key values 46 and 8 are the Delete and Backspace key codes; either one empties the
        // unlock buffer on the Special and Trace tabs.
        Log.TraceEntry(ResourceStrings.FrmConfigTcConfigKeyDown());
        // echange de fonction
        if (tcConfig.SelectedTab.Name.Equals("tpSpecial") || tcConfig.SelectedTab.Name.Equals("tpTrace"))
        {
            // code retour a zero
            if (e.KeyValue.Equals(46) || e.KeyValue.Equals(8)) { keyBuffer = string.Empty; }
        }
    }
    // Condition speciale sur champ texte (KeyPress)
    void TcConfigKeyPress(object sender, KeyPressEventArgs e)
    {
        // Buffers letters and digits typed on the Special or Trace tab and checks the buffer when
        // Enter (char 13) is pressed.
        Log.TraceEntry(ResourceStrings.FrmConfigTcConfigKeyPress());
        // echange de fonction
        if (tcConfig.SelectedTab.Name.Equals("tpSpecial") || tcConfig.SelectedTab.Name.Equals("tpTrace"))
        {
            // A non-matching Enter leaves the buffer as is, so a mistyped sequence must be cleared
            // with Delete or Backspace before retrying.
            if (e.KeyChar.Equals((char)13))
            {
                // acces à la gestion special
                if ((tcConfig.SelectedTab.Name.Equals("tpSpecial")) && (keyBuffer.Equals(string.Format("{0:ddMMyyyy}", DateTime.Now))))
                {
                    // On the Special tab the buffer must equal today's date as ddMMyyyy digits; a
                    // match toggles the visibility of every Special control.
                    foreach (Control control in tpSpecial.Controls) { control.Visible = !control.Visible; }
                    Log.LogInfo("tpSpecial => OK"); // trace specifique
                    keyBuffer = string.Empty;
                }
                // acces à la gestion mise au point
                if ((tcConfig.SelectedTab.Name.Equals("tpTrace")) && (keyBuffer.ToUpper().Equals("LOG")))
                {
                    // On the Trace tab the buffer must equal "LOG" in any case; a match toggles
                    // every control except the debug group and its enable box.
                    foreach (Control control in tpTrace.Controls)
                    {
                        // test
                        if (!control.Name.Equals("gbTraceDebug") && !control.Name.Equals("cbTraceDebugEnable")) { control.Visible = !control.Visible; }
                    }
                    Log.LogInfo("tpTrace => OK"); // trace specifique
                    keyBuffer = string.Empty;
                    // Returning here keeps this Enter from reaching the character branch below.
                    return;
                }
            }
            // touches speciales
            else if ((e.KeyChar > 47 && e.KeyChar < 58) || (e.KeyChar > 64 && e.KeyChar < 91) || (e.KeyChar > 95 && e.KeyChar < 123))
            {
                // Accepted codes are digits 48–57, upper-case A–Z 65–90 and 96–122, which covers
                // lower-case a–z plus the backquote.
                keyBuffer += e.KeyChar.ToString();
            }
        }
    }
    #endregion

    #region fonction
    // Thread parallel (recup info depuis serveur de MAJ)
    void ThreadGetWebConfig()
    {
        // Runs on the worker thread started by the constructor; it reads only configuration values
        // and writes only webConfigData.
        Log.TraceEntry(ResourceStrings.FrmConfigThreadGetWebConfig());
        try
        {
            // Downloads PS.zip from the update URL with the update credentials into memory.
            MemoryStream stream = new MemoryStream();
            if (FtpHelper.DownloadToStream(this.configuration.AppSettings.Settings["Update_Url"].Value + "PS.zip", this.configuration.AppSettings.Settings["Update_User"].Value, this.configuration.AppSettings.Settings["Update_Password"].Value, ref stream))
            {
                // The payload is decoded with PayloadCodec.bly and two AppConstants values, then
                // read as XML under the lock; TxtUserAccountTextChanged uses it only when it holds
                // exactly two tables, including "Customer".
                lock (this.webConfigData) { this.webConfigData.ReadXml(PayloadCodec.bly(stream, AppConstants.ps(), AppConstants.pt())); }
                stream.Close();
                stream.Dispose();
            }
        }
        catch (Exception ex) { Log.LogInfo(ex.Message); }
    }
    // An update address without a scheme is taken as http.
    static string WithHttpScheme(string url)
    {
        return url.ToLower().StartsWith("http://") || url.ToLower().StartsWith("https://") ? url : "http://" + url;
    }
    // Control format du dossier ICOM
    void TxtIcomAddressTextChanged(object sender, EventArgs e)
    {
        // Valid only when the untrimmed text parses as an absolute URI; an empty or blank box is
        // marked red with Tag "1".
        Log.TraceEntry(ResourceStrings.FrmConfigTxtIcomAddressTextChanged());
        // estceunuri ??
        Uri uri = null;
        if (this.txtIcomAddress.Text.Trim().Length.Equals(0) || !Uri.TryCreate(this.txtIcomAddress.Text, UriKind.Absolute, out uri))
        {
            this.txtIcomAddress.BackColor = Color.Red;
            this.txtIcomAddress.Tag = "1";
        }
        else
        {
            this.txtIcomAddress.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtIcomAddress.Tag = "0";
            if (!lastIcomAddress.Equals(this.txtIcomAddress.Text)) lastIcomAddress = this.txtIcomAddress.Text;
            // The save button is refreshed only on a valid address; an invalid one leaves it as it
            // was.
            btnIcom.Enabled = ValidateIcom();
        }
    }
    // Control format user proxy
    void TxtProxyUserTextChanged(object sender, EventArgs e)
    {
        // Proxy user text of any length, including empty, takes the valid branch.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtProxyUserTextChanged());
        // format généric
        if (this.txtProxyUser.Text.Trim().Length.Equals(-1))
        {
            this.txtProxyUser.BackColor = Color.Red;
            this.txtProxyUser.Tag = "1";
        }
        else
        {
            this.txtProxyUser.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtProxyUser.Tag = "0";
            if (!lastProxyUser.Equals(this.txtProxyUser.Text)) lastProxyUser = this.txtProxyUser.Text;
            this.btnProxy.Enabled = ValidateProxy();
        }
    }
    // Control format du mots cles
    void TxtSpecialKeyWordTextChanged(object sender, EventArgs e)
    {
        // The key word only has to be non-blank after trimming.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtSpecialKeyWordTextChanged());
        // format pas null
        if (this.txtSpecialKeyWord.Text.Trim().Length.Equals(0))
        {
            this.txtSpecialKeyWord.BackColor = Color.Red;
            txtSpecialKeyWord.Tag = "1";
        }
        else
        {
            this.txtSpecialKeyWord.BackColor = Color.FromKnownColor(KnownColor.Window);
            txtSpecialKeyWord.Tag = "0";
            if (!lastSpecialKeyWord.Equals(this.txtSpecialKeyWord.Text)) lastSpecialKeyWord = this.txtSpecialKeyWord.Text;
            // ValidateSpecial also focuses the key word box when its Tag is "1".
            this.btnSpecial.Enabled = ValidateSpecial();
        }
    }
    // Control format du site
    void TxtSpecialSiteTextChanged(object sender, EventArgs e)
    {
        // Valid only for 16 to 19 characters after trimming, e.g. 16 is accepted and 20 is
        // rejected.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtSpecialSiteTextChanged());
        if (this.txtSpecialSite.Text.Trim().Length < 16 || this.txtSpecialSite.Text.Trim().Length > 19)
        {
            this.txtSpecialSite.BackColor = Color.Red;
            this.txtSpecialSite.Tag = "1";
        }
        else
        {
            this.txtSpecialSite.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtSpecialSite.Tag = "0";
            if (!lastSpecialSite.Equals(this.txtSpecialSite.Text)) lastSpecialSite = this.txtSpecialSite.Text;
            this.btnSpecial.Enabled = ValidateSpecial();
        }
    }
    // Control format du login utilisateur pour MAJ
    void TxtUpdateLoginUserTextChanged(object sender, EventArgs e)
    {
        // The update login only has to be non-blank after trimming.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtUpdateLoginUserTextChanged());
        // format pas null
        if (this.txtUpdateLoginUser.Text.Trim().Length.Equals(0))
        {
            this.txtUpdateLoginUser.BackColor = Color.Red;
            this.txtUpdateLoginUser.Tag = "1";
        }
        else
        {
            this.txtUpdateLoginUser.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtUpdateLoginUser.Tag = "0";
            if (!lastUpdateLoginUser.Equals(this.txtUpdateLoginUser.Text)) lastUpdateLoginUser = this.txtUpdateLoginUser.Text;
            this.btnUpdate.Enabled = ValidateUpdate();
        }
    }
    // Control format du site pour MAJ
    void TxtUpdateHttpUrlTextChanged(object sender, EventArgs e)
    {
        // The URI check runs on the scheme-completed text, so a bare host such as "srv/upd" passes
        // as an absolute URI.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtUpdateHttpUrlTextChanged());
        // estceunuri ??
        Uri uri = null;
        // check protocole
        string url = WithHttpScheme(this.txtUpdateHttpUrl.Text);
        // format pas null
        if (this.txtUpdateHttpUrl.Text.Trim().Length.Equals(0) || !Uri.TryCreate(url, UriKind.Absolute, out uri))
        {
            this.txtUpdateHttpUrl.BackColor = Color.Red;
            this.txtUpdateHttpUrl.Tag = "1";
        }
        else
        {
            this.txtUpdateHttpUrl.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtUpdateHttpUrl.Tag = "0";
            if (!lastUpdateHttpUrl.Equals(this.txtUpdateHttpUrl.Text)) lastUpdateHttpUrl = this.txtUpdateHttpUrl.Text;
            // ValidateUpdate focuses this box whenever its Tag is "1", so calling it can move the
            // caret.
            this.btnUpdate.Enabled = ValidateUpdate();
        }
    }
    // Control format user
    void TxtUserAccountTextChanged(object sender, EventArgs e)
    {
        // A valid account also triggers a lookup of its mapping type in the downloaded customer
        // data.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtUserAccountTextChanged());
        // format pas null
        if (this.txtUserAccount.Text.Trim().Length.Equals(0))
        {
            this.txtUserAccount.BackColor = Color.Red;
            this.txtUserAccount.Tag = "1";
        }
        else
        {
            this.txtUserAccount.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtUserAccount.Tag = "0";
            if (!lastUserAccount.Equals(this.txtUserAccount.Text)) lastUserAccount = this.txtUserAccount.Text;
            // recheck information bddd?
            lock (this.webConfigData)
            if (this.webConfigData.Tables.Count.Equals(2))
            {
                // Single quotes are doubled for the DataTable.Select filter, so an account a'b
                // becomes the filter ID='a''b'.
                DataRow[] rows = this.webConfigData.Tables["Customer"].Select("ID='" + this.txtUserAccount.Text.Replace("'", "''") + "'");
                if (rows.Length > 0)
                {
                    // Setting txtUserType.Text runs its TextChanged handler, which checks it is an
                    // integer and updates the user logon save button.
                    this.txtUserType.Text = rows[0]["TYPE"].ToString();
                }
                else
                {
                    // An unknown account, or customer data not yet loaded, sets the type to "0".
                    this.txtUserType.Text = "0";
                }
            }
            else { this.txtUserType.Text = "0"; }
            // Re-evaluated after the type has been rewritten, so a bad type blocks saving.
            this.btnUserLogon.Enabled = ValidateUserLogon();
        }
    }
    // Control format mot pass logon
    void TxtUserPasswordTextChanged(object sender, EventArgs e)
    {
        // The password only has to be non-blank after trimming.
        Log.TraceEntry(ResourceStrings.FrmConfigTxtUserPasswordTextChanged());
        // format pas null
        if (this.txtUserPassword.Text.Trim().Length.Equals(0))
        {
            this.txtUserPassword.BackColor = Color.Red;
            this.txtUserPassword.Tag = "1";
        }
        else
        {
            this.txtUserPassword.BackColor = Color.FromKnownColor(KnownColor.Window);
            this.txtUserPassword.Tag = "0";
            if (!lastUserPassword.Equals(this.txtUserPassword.Text)) lastUserPassword = this.txtUserPassword.Text;
            this.btnUserLogon.Enabled = ValidateUserLogon();
        }
    }
    #endregion

    #region test
    // Controle du format de chaque controle (ICOM)
    bool ValidateIcom()
    {
        // An unchecked cbIcom makes the Icom tab always valid.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateIcom());
        // reset
        bool valid = true;
        // actif ?
        if (this.cbIcom.Checked)
        {
            // dossier icom
            if (this.txtIcomAddress.Tag.Equals("1")) { valid = false; }
            // The Validate methods only set a page Tag to "1"; the matching Fill method or save
            // handler is what sets it back to "0".
            if (!valid) { tpIcom.Tag = "1"; }
        }
        return valid;
    }
    // Controle du format de chaque controle (LOGON)
    bool ValidateLogon()
    {
        // The four Logon fields are checked only while cbLogon is checked; otherwise the result is
        // true.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateLogon());
        // reset
        bool valid = true;
        // actif ?
        if (this.cbLogon.Checked)
        {
            // url webservice
            if (this.txtLogonWebserviceUrl.Tag.Equals("1")) { valid = false; }
            // url client
            if (this.txtLogonGuiUrl.Tag.Equals("1")) { valid = false; }
            // ip client
            if (this.txtLogonGuiIp.Tag.Equals("1")) { valid = false; }
            // port client
            if (this.cmbLogonGuiPort.Tag.Equals("1")) { valid = false; }
            // cmbLogonGuiPort's Tag is "0" in the designer and is never set to "1" in this form,
            // so the port never fails here.
            if (!valid) { tpLogon.Tag = "1"; }
        }
        return valid;
    }
    // Controle du format de chaque controle (PROXY)
    bool ValidateProxy()
    {
        // Checks the three proxy field Tags regardless of which software is selected.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateProxy());
        // reset
        bool valid = true;
        // url 
        if (this.txtProxyAddress.Tag.Equals("1")) { valid = false; }
        // user
        if (this.txtProxyUser.Tag.Equals("1")) { valid = false; }
        // password
        if (this.txtProxyPassword.Tag.Equals("1")) { valid = false; }
        // Marks the proxy tab red on failure; the FormClosing check in the designer requires this
        // Tag to be "0".
        if (!valid) { tpProxy.Tag = "1"; }
        return valid;
    }
    // Controle du format de chaque controle (SOFTWARE)
    bool ValidateSoftware()
    {
        // At least one of Logon, Icom or EasyPlug must be checked.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateSoftware());
        // reset
        bool valid = true;
        // chauqe checkbox non coche
        if (!this.cbLogon.Checked && !this.cbIcom.Checked && !this.cbEasyPlug.Checked) { valid = false; }
        if (!valid) { tpSoftware.Tag = "1"; }
        return valid;

    }
    // Controle du format de chaque controle (Special)
    bool ValidateSpecial()
    {
        // Also checks cbLogonDeleteOrder, a Logon tab control, even though it sits on another
        // page.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateSpecial());
        // reset
        bool valid = true;
        // mots cles
        if (this.txtSpecialKeyWord.Tag.Equals("1")) { txtSpecialKeyWord.Focus(); valid = false; }
        // mail
        if (this.txtSpecialMail.Tag.Equals("1")) { valid = false; }
        // site
        if (this.txtSpecialSite.Tag.Equals("1")) { valid = false; }
        // identification partenaire
        if (this.txtSpecialIdLogon.Tag.Equals("1")) { valid = false; }
        // efface commande
        if (this.cbLogonDeleteOrder.Tag.Equals("1")) { valid = false; }
        // Any invalid field marks the whole Special tab red.
        if (!valid) { tpSpecial.Tag = "1"; }
        return valid;
    }
    // Controle du format de chaque controle (TRACE)
    bool ValidateTrace()
    {
        // The trace checkbox Tags start at "0" and are never set to "1" in this form, so this
        // check normally passes.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateTrace());
        // reset
        bool valid = true;
        // Debug activé
        if (this.cbTraceDebugEnable.Tag.Equals("1")) { valid = false; }
        // Create fichier
        if (this.cbTraceDebugInFile.Tag.Equals("1")) { valid = false; }
        // Error
        if (this.cbTraceErrorInFile.Tag.Equals("1")) { valid = false; }
        // Page
        if (this.cbTraceViewEnable.Tag.Equals("1")) { valid = false; }
        // Marks the trace tab red on failure; FormClosing requires this Tag to be "0".
        if (!valid) { tpTrace.Tag = "1"; }
        return valid;
    }
    // Controle du format de chaque controle (USER)
    bool ValidateUserLogon()
    {
        // All three user logon fields must be valid; the type box is disabled and is filled only
        // by code.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateUserLogon());
        // reset
        bool valid = true;
        // user information
        if (this.txtUserAccount.Tag.Equals("1")) { valid = false; }
        if (this.txtUserPassword.Tag.Equals("1")) { valid = false; }
        if (this.txtUserType.Tag.Equals("1")) { valid = false; }
        // Marks the user logon page red on failure; FormClosing checks this Tag when Logon is
        // selected.
        if (!valid) { tpUserLogon.Tag = "1"; }
        return valid;
    }
    // Controle du format de chaque controle (UPDATE)
    bool ValidateUpdate()
    {
        // Focuses the URL box when its Tag is "1", which is a side effect of every call.
        Log.TraceEntry(ResourceStrings.FrmConfigValidateUpdate());
        // reset
        bool valid = true;
        // url 
        if (this.txtUpdateHttpUrl.Tag.Equals("1")) { this.txtUpdateHttpUrl.Focus(); valid = false; }
        // user
        if (this.txtUpdateLoginUser.Tag.Equals("1")) { valid = false; }
        // password
        if (this.txtUpdateLoginPassword.Tag.Equals("1")) { valid = false; }
        // Mise à jour logiciel
        if (this.cbUpdateProgram.Tag.Equals("1")) { valid = false; }
        // Mise à jour automatique
        if (this.cbUpdateAutomatic.Tag.Equals("1")) { valid = false; }
        // Mise à jour supplement
        if (this.cbUpdateModulesSupplement.Tag.Equals("1")) { valid = false; }
        // Marks the update tab red on failure; FormClosing requires this Tag to be "0".
        if (!valid) { tpUpdate.Tag = "1"; }
        return valid;
    }
    #endregion
}

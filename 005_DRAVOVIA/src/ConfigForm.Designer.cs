#pragma warning disable

sealed partial class ConfigForm
{
    System.ComponentModel.IContainer components = null;
    System.Windows.Forms.TabControl tcConfig;
    System.Windows.Forms.TabPage tpSoftware;
    System.Windows.Forms.TabPage tpUserLogon;
    System.Windows.Forms.Label lblUserInfoType;
    System.Windows.Forms.TextBox txtUserType;
    System.Windows.Forms.TextBox txtUserPassword;
    System.Windows.Forms.Label lblUserInfoPassword;
    System.Windows.Forms.TextBox txtUserAccount;
    System.Windows.Forms.Label lblUserInfoAccount;
    System.Windows.Forms.Button btnUserLogon;
    System.Windows.Forms.TabPage tpProxy;
    System.Windows.Forms.Button btnProxy;
    System.Windows.Forms.TextBox txtProxyAddress;
    System.Windows.Forms.Label lblProxyAddress;
    System.Windows.Forms.TextBox txtProxyPassword;
    System.Windows.Forms.Label lblProxyPassword;
    System.Windows.Forms.TextBox txtProxyUser;
    System.Windows.Forms.Label lblProxyUser;
    System.Windows.Forms.TabPage tpLogon;
    System.Windows.Forms.CheckBox cbLogonDeleteOrder;
    System.Windows.Forms.TextBox txtLogonWebserviceUrl;
    System.Windows.Forms.Label lblLogonWebserviceInfoUrl;
    System.Windows.Forms.TextBox txtLogonGuiUrl;
    System.Windows.Forms.ComboBox cmbLogonGuiPort;
    System.Windows.Forms.Button btnLogon;
    System.Windows.Forms.TextBox txtLogonGuiIp;
    System.Windows.Forms.Label lblLogonGuiPort;
    System.Windows.Forms.Label lblLogonGuiIp;
    System.Windows.Forms.Label lblLogonGuiUrl;
    System.Windows.Forms.TabPage tpIcom;
    System.Windows.Forms.TextBox txtIcomAddress;
    System.Windows.Forms.Label lblIcomAddress;
    System.Windows.Forms.Button btnIcom;
    System.Windows.Forms.TabPage tpUpdate;
    System.Windows.Forms.ComboBox cbUpdateType;
    System.Windows.Forms.CheckBox cbUpdateProgram;
    System.Windows.Forms.CheckBox cbUpdateModulesSupplement;
    System.Windows.Forms.CheckBox cbUpdateAutomatic;
    System.Windows.Forms.TextBox txtUpdateLoginPassword;
    System.Windows.Forms.Label lblUpdateLoginPassword;
    System.Windows.Forms.TextBox txtUpdateLoginUser;
    System.Windows.Forms.Label lblUpdateLoginUser;
    System.Windows.Forms.TextBox txtUpdateHttpUrl;
    System.Windows.Forms.Label lblUpdateHttpUrl;
    System.Windows.Forms.Button btnUpdate;
    System.Windows.Forms.TabPage tpTrace;
    System.Windows.Forms.GroupBox gbTraceError;
    System.Windows.Forms.CheckBox cbTraceErrorInFile;
    System.Windows.Forms.GroupBox gbTraceDebug;
    System.Windows.Forms.CheckBox cbTraceDebugInFile;
    System.Windows.Forms.CheckBox cbTraceDebugEnable;
    System.Windows.Forms.Button btnTrace;
    System.Windows.Forms.GroupBox gbTraceView;
    System.Windows.Forms.CheckBox cbTraceViewEnable;
    System.Windows.Forms.TabPage tpSpecial;
    System.Windows.Forms.Button btnSpecial;
    System.Windows.Forms.TextBox txtSpecialIdLogon;
    System.Windows.Forms.Label lblSpecialIdLogon;
    System.Windows.Forms.TextBox txtSpecialSite;
    System.Windows.Forms.Label lblSpecialKey2;
    System.Windows.Forms.TextBox txtSpecialMail;
    System.Windows.Forms.Label lblSpecialKey1;
    System.Windows.Forms.TextBox txtSpecialKeyWord;
    System.Windows.Forms.Label lblSpecialKeyWord;
    System.Windows.Forms.CheckBox cbEasyPlug;
    System.Windows.Forms.CheckBox cbLogon;
    System.Windows.Forms.CheckBox cbIcom;
    System.Windows.Forms.Button btnSoftware;

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null) { components.Dispose(); }
        base.Dispose(disposing);
    }

    void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ConfigForm));

        this.tcConfig = new System.Windows.Forms.TabControl();
        this.tpSoftware = new System.Windows.Forms.TabPage();
        this.tpUserLogon = new System.Windows.Forms.TabPage();
        this.tpProxy = new System.Windows.Forms.TabPage();
        this.tpLogon = new System.Windows.Forms.TabPage();
        this.tpIcom = new System.Windows.Forms.TabPage();
        this.tpUpdate = new System.Windows.Forms.TabPage();
        this.tpTrace = new System.Windows.Forms.TabPage();
        this.tpSpecial = new System.Windows.Forms.TabPage();
        this.lblUserInfoType = new System.Windows.Forms.Label();
        this.txtUserType = new System.Windows.Forms.TextBox();
        this.txtUserPassword = new System.Windows.Forms.TextBox();
        this.lblUserInfoPassword = new System.Windows.Forms.Label();
        this.txtUserAccount = new System.Windows.Forms.TextBox();
        this.lblUserInfoAccount = new System.Windows.Forms.Label();
        this.btnUserLogon = new System.Windows.Forms.Button();
        this.btnProxy = new System.Windows.Forms.Button();
        this.txtProxyAddress = new System.Windows.Forms.TextBox();
        this.lblProxyAddress = new System.Windows.Forms.Label();
        this.txtProxyPassword = new System.Windows.Forms.TextBox();
        this.lblProxyPassword = new System.Windows.Forms.Label();
        this.txtProxyUser = new System.Windows.Forms.TextBox();
        this.lblProxyUser = new System.Windows.Forms.Label();
        this.cbLogonDeleteOrder = new System.Windows.Forms.CheckBox();
        this.txtLogonWebserviceUrl = new System.Windows.Forms.TextBox();
        this.lblLogonWebserviceInfoUrl = new System.Windows.Forms.Label();
        this.txtLogonGuiUrl = new System.Windows.Forms.TextBox();
        this.cmbLogonGuiPort = new System.Windows.Forms.ComboBox();
        this.btnLogon = new System.Windows.Forms.Button();
        this.txtLogonGuiIp = new System.Windows.Forms.TextBox();
        this.lblLogonGuiPort = new System.Windows.Forms.Label();
        this.lblLogonGuiIp = new System.Windows.Forms.Label();
        this.lblLogonGuiUrl = new System.Windows.Forms.Label();
        this.txtIcomAddress = new System.Windows.Forms.TextBox();
        this.lblIcomAddress = new System.Windows.Forms.Label();
        this.btnIcom = new System.Windows.Forms.Button();
        this.cbUpdateType = new System.Windows.Forms.ComboBox();
        this.cbUpdateProgram = new System.Windows.Forms.CheckBox();
        this.cbUpdateModulesSupplement = new System.Windows.Forms.CheckBox();
        this.cbUpdateAutomatic = new System.Windows.Forms.CheckBox();
        this.txtUpdateLoginPassword = new System.Windows.Forms.TextBox();
        this.lblUpdateLoginPassword = new System.Windows.Forms.Label();
        this.txtUpdateLoginUser = new System.Windows.Forms.TextBox();
        this.lblUpdateLoginUser = new System.Windows.Forms.Label();
        this.txtUpdateHttpUrl = new System.Windows.Forms.TextBox();
        this.lblUpdateHttpUrl = new System.Windows.Forms.Label();
        this.btnUpdate = new System.Windows.Forms.Button();
        this.gbTraceView = new System.Windows.Forms.GroupBox();
        this.cbTraceViewEnable = new System.Windows.Forms.CheckBox();
        this.btnTrace = new System.Windows.Forms.Button();
        this.gbTraceError = new System.Windows.Forms.GroupBox();
        this.cbTraceErrorInFile = new System.Windows.Forms.CheckBox();
        this.gbTraceDebug = new System.Windows.Forms.GroupBox();
        this.cbTraceDebugInFile = new System.Windows.Forms.CheckBox();
        this.cbTraceDebugEnable = new System.Windows.Forms.CheckBox();
        this.btnSpecial = new System.Windows.Forms.Button();
        this.txtSpecialIdLogon = new System.Windows.Forms.TextBox();
        this.lblSpecialIdLogon = new System.Windows.Forms.Label();
        this.txtSpecialSite = new System.Windows.Forms.TextBox();
        this.lblSpecialKey2 = new System.Windows.Forms.Label();
        this.txtSpecialMail = new System.Windows.Forms.TextBox();
        this.lblSpecialKey1 = new System.Windows.Forms.Label();
        this.txtSpecialKeyWord = new System.Windows.Forms.TextBox();
        this.lblSpecialKeyWord = new System.Windows.Forms.Label();
        this.cbEasyPlug = new System.Windows.Forms.CheckBox();
        this.cbLogon = new System.Windows.Forms.CheckBox();
        this.cbIcom = new System.Windows.Forms.CheckBox();
        this.btnSoftware = new System.Windows.Forms.Button();
        tcConfig.SuspendLayout();
        tpSoftware.SuspendLayout();
        tpUserLogon.SuspendLayout();
        tpProxy.SuspendLayout();
        tpLogon.SuspendLayout();
        tpIcom.SuspendLayout();
        tpUpdate.SuspendLayout();
        tpTrace.SuspendLayout();
        gbTraceView.SuspendLayout();
        gbTraceError.SuspendLayout();
        gbTraceDebug.SuspendLayout();
        tpSpecial.SuspendLayout();
        SuspendLayout();
        //
        //tcConfig
        //
        tcConfig.Controls.Add(this.tpSoftware);
        tcConfig.Controls.Add(this.tpUserLogon);
        tcConfig.Controls.Add(this.tpProxy);
        tcConfig.Controls.Add(this.tpLogon);
        tcConfig.Controls.Add(this.tpIcom);
        tcConfig.Controls.Add(this.tpUpdate);
        tcConfig.Controls.Add(this.tpTrace);
        tcConfig.Controls.Add(this.tpSpecial);
        tcConfig.Dock = System.Windows.Forms.DockStyle.Top;
        tcConfig.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed;
        tcConfig.Location = new System.Drawing.Point(0, 0);
        tcConfig.Name = "tcConfig";
        tcConfig.SelectedIndex = 0;
        tcConfig.Size = new System.Drawing.Size(554, 206);
        tcConfig.TabIndex = 1;
        tcConfig.Tag = "";
        tcConfig.DrawItem += new System.Windows.Forms.DrawItemEventHandler(TcConfigDrawItem);
        tcConfig.KeyDown += new System.Windows.Forms.KeyEventHandler(TcConfigKeyDown);
        tcConfig.KeyPress += new System.Windows.Forms.KeyPressEventHandler(TcConfigKeyPress);
        //
        //tpSoftware
        //
        this.tpSoftware.Controls.Add(this.btnSoftware);
        this.tpSoftware.Controls.Add(this.cbEasyPlug);
        this.tpSoftware.Controls.Add(this.cbLogon);
        this.tpSoftware.Controls.Add(this.cbIcom);
        this.tpSoftware.Location = new System.Drawing.Point(4, 24);
        this.tpSoftware.Name = "tpSoftware";
        this.tpSoftware.Padding = new System.Windows.Forms.Padding(3);
        this.tpSoftware.Size = new System.Drawing.Size(546, 178);
        this.tpSoftware.TabIndex = 7;
        this.tpSoftware.Text = "Logiciel";
        this.tpSoftware.UseVisualStyleBackColor = true;
        //
        //btnSoftware
        //
        this.btnSoftware.Enabled = false;
        this.btnSoftware.Location = new System.Drawing.Point(172, 140);
        this.btnSoftware.Name = "btnSoftware";
        this.btnSoftware.Size = new System.Drawing.Size(210, 27);
        this.btnSoftware.TabIndex = 62;
        this.btnSoftware.Text = "Valider les modifications.";
        this.btnSoftware.UseVisualStyleBackColor = true;
        this.btnSoftware.Click += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigBtnSoftwareClick());
            // reset
            int softUse = 0; // registre
            if (ValidateSoftware())
            {
                // coche cbLogon coché
                if (cbLogon.Checked) softUse |= (int)System.Math.Pow(2, 1) >> 1;
                // coche cbIcom
                if (cbIcom.Checked) softUse |= (int)System.Math.Pow(2, 2) >> 1;
                // coche cbEasyPlug
                if (cbEasyPlug.Checked) softUse |= (int)System.Math.Pow(2, 3) >> 1;
                // valeur config
                configuration.AppSettings.Settings["SoftUse"].Value = softUse.ToString();
                // btn
                btnSoftware.Enabled = false;
                // tag
                tpSoftware.Tag = "0";
                // refresh
                tcConfig.Refresh();
            }
        };
        //
        //cbEasyPlug
        //
        this.cbEasyPlug.AutoSize = true;
        this.cbEasyPlug.Location = new System.Drawing.Point(230, 34);
        this.cbEasyPlug.Name = "cbEasyPlug";
        this.cbEasyPlug.Size = new System.Drawing.Size(75, 19);
        this.cbEasyPlug.TabIndex = 61;
        this.cbEasyPlug.Text = "EasyPlug";
        this.cbEasyPlug.UseVisualStyleBackColor = true;
        this.cbEasyPlug.Click += RbSoftWareClick;
        //
        //cbLogon
        //
        this.cbLogon.AutoSize = true;
        this.cbLogon.Location = new System.Drawing.Point(230, 60);
        this.cbLogon.Name = "cbLogon";
        this.cbLogon.Size = new System.Drawing.Size(60, 19);
        this.cbLogon.TabIndex = 59;
        this.cbLogon.Text = "Logon";
        this.cbLogon.UseVisualStyleBackColor = true;
        this.cbLogon.Click += RbSoftWareClick;
        //
        //cbIcom
        //
        this.cbIcom.AutoSize = true;
        this.cbIcom.Enabled = false;
        this.cbIcom.Location = new System.Drawing.Point(230, 86);
        this.cbIcom.Name = "cbIcom";
        this.cbIcom.Size = new System.Drawing.Size(53, 19);
        this.cbIcom.TabIndex = 60;
        this.cbIcom.Text = "Icom";
        this.cbIcom.UseVisualStyleBackColor = true;
        this.cbIcom.Visible = false;
        this.cbIcom.Click += RbSoftWareClick;
        //
        //tpUserLogon
        //
        this.tpUserLogon.Controls.Add(this.lblUserInfoType);
        this.tpUserLogon.Controls.Add(this.txtUserType);
        this.tpUserLogon.Controls.Add(this.txtUserPassword);
        this.tpUserLogon.Controls.Add(this.lblUserInfoPassword);
        this.tpUserLogon.Controls.Add(this.txtUserAccount);
        this.tpUserLogon.Controls.Add(this.lblUserInfoAccount);
        this.tpUserLogon.Controls.Add(this.btnUserLogon);
        this.tpUserLogon.Location = new System.Drawing.Point(4, 22);
        this.tpUserLogon.Name = "tpUserLogon";
        this.tpUserLogon.Padding = new System.Windows.Forms.Padding(3);
        this.tpUserLogon.Size = new System.Drawing.Size(546, 180);
        this.tpUserLogon.TabIndex = 1;
        this.tpUserLogon.Tag = "1";
        this.tpUserLogon.Text = "Utilisateur Logon";
        this.tpUserLogon.UseVisualStyleBackColor = true;
        //
        //lblUserInfoType
        //
        this.lblUserInfoType.Location = new System.Drawing.Point(20, 78);
        this.lblUserInfoType.Name = "lblUserInfoType";
        this.lblUserInfoType.Size = new System.Drawing.Size(140, 22);
        this.lblUserInfoType.TabIndex = 54;
        this.lblUserInfoType.Text = "Numéro du mapping :";
        this.lblUserInfoType.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtUserType
        //
        this.txtUserType.Enabled = false;
        this.txtUserType.Location = new System.Drawing.Point(170, 78);
        this.txtUserType.Name = "txtUserType";
        this.txtUserType.Size = new System.Drawing.Size(150, 22);
        this.txtUserType.TabIndex = 3;
        this.txtUserType.Tag = "1";
        this.txtUserType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        this.txtUserType.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtUserTypeTextChanged());
            // reset
            int type = 0;
            // invalide !
            if (this.txtUserType.Text.Trim().Length.Equals(0) || !int.TryParse(this.txtUserType.Text, out type))
            {
                this.txtUserType.BackColor = System.Drawing.Color.Red;
                this.txtUserType.Tag = "1";
            }
            else
            {
                this.txtUserType.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtUserType.Tag = "0";
                if (!lastUserType.Equals(this.txtUserType.Text)) lastUserType = this.txtUserType.Text;
                this.btnUserLogon.Enabled = ValidateUserLogon();
            }
        };
        //
        //txtUserPassword
        //
        this.txtUserPassword.Location = new System.Drawing.Point(170, 50);
        this.txtUserPassword.Name = "txtUserPassword";
        this.txtUserPassword.PasswordChar = '*';
        this.txtUserPassword.Size = new System.Drawing.Size(150, 22);
        this.txtUserPassword.TabIndex = 2;
        this.txtUserPassword.Tag = "1";
        this.txtUserPassword.Text = "-";
        this.txtUserPassword.TextChanged += TxtUserPasswordTextChanged;
        //
        //lblUserInfoPassword
        //
        this.lblUserInfoPassword.Location = new System.Drawing.Point(20, 50);
        this.lblUserInfoPassword.Name = "lblUserInfoPassword";
        this.lblUserInfoPassword.Size = new System.Drawing.Size(140, 22);
        this.lblUserInfoPassword.TabIndex = 52;
        this.lblUserInfoPassword.Text = "Mot de passe :";
        this.lblUserInfoPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtUserAccount
        //
        this.txtUserAccount.Location = new System.Drawing.Point(170, 22);
        this.txtUserAccount.Name = "txtUserAccount";
        this.txtUserAccount.Size = new System.Drawing.Size(150, 22);
        this.txtUserAccount.TabIndex = 1;
        this.txtUserAccount.Tag = "1";
        this.txtUserAccount.Text = "-";
        this.txtUserAccount.TextChanged += TxtUserAccountTextChanged;
        //
        //lblUserInfoAccount
        //
        this.lblUserInfoAccount.Location = new System.Drawing.Point(20, 22);
        this.lblUserInfoAccount.Name = "lblUserInfoAccount";
        this.lblUserInfoAccount.Size = new System.Drawing.Size(140, 22);
        this.lblUserInfoAccount.TabIndex = 51;
        this.lblUserInfoAccount.Text = "Compte :";
        this.lblUserInfoAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //btnUserLogon
        //
        this.btnUserLogon.Enabled = false;
        this.btnUserLogon.Location = new System.Drawing.Point(172, 140);
        this.btnUserLogon.Name = "btnUserLogon";
        this.btnUserLogon.Size = new System.Drawing.Size(210, 27);
        this.btnUserLogon.TabIndex = 4;
        this.btnUserLogon.Text = "Valider les modifications.";
        this.btnUserLogon.UseVisualStyleBackColor = true;
        this.btnUserLogon.Click += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigBtnUserLogonClick());
            if (ValidateUserLogon())
            {
                configuration.AppSettings.Settings["LogonWebService_User"].Value = this.txtUserAccount.Text.Trim();
                configuration.AppSettings.Settings["LogonWebService_Password"].Value = this.txtUserPassword.Text.Trim();
                configuration.AppSettings.Settings["Mapping_Type"].Value = this.txtUserType.Text.Trim();
                if (cbLogon.Checked) { configuration.AppSettings.Settings["SoftUse"].Value = 1.ToString(); }
                else if (cbIcom.Checked) { configuration.AppSettings.Settings["SoftUse"].Value = 2.ToString(); }
                else { configuration.AppSettings.Settings["SoftUse"].Value = 0.ToString(); }
                GetPSFile(this.txtUserType.Text.Trim());
                this.btnUserLogon.Enabled = false;
                tpUserLogon.Tag = "0";
                tcConfig.Refresh();
            }
        };
        //
        //tpProxy
        //
        this.tpProxy.Controls.Add(this.btnProxy);
        this.tpProxy.Controls.Add(this.txtProxyAddress);
        this.tpProxy.Controls.Add(this.lblProxyAddress);
        this.tpProxy.Controls.Add(this.txtProxyPassword);
        this.tpProxy.Controls.Add(this.lblProxyPassword);
        this.tpProxy.Controls.Add(this.txtProxyUser);
        this.tpProxy.Controls.Add(this.lblProxyUser);
        this.tpProxy.Location = new System.Drawing.Point(4, 22);
        this.tpProxy.Name = "tpProxy";
        this.tpProxy.Padding = new System.Windows.Forms.Padding(3);
        this.tpProxy.Size = new System.Drawing.Size(546, 180);
        this.tpProxy.TabIndex = 5;
        this.tpProxy.Tag = "1";
        this.tpProxy.Text = "Proxy";
        this.tpProxy.UseVisualStyleBackColor = true;
        //
        //btnProxy
        //
        this.btnProxy.Enabled = false;
        this.btnProxy.Location = new System.Drawing.Point(172, 140);
        this.btnProxy.Name = "btnProxy";
        this.btnProxy.Size = new System.Drawing.Size(210, 27);
        this.btnProxy.TabIndex = 8;
        this.btnProxy.Text = "Valider les modifications.";
        this.btnProxy.UseVisualStyleBackColor = true;
        this.btnProxy.Click += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigBtnProxyClick());
            // format ok
            if (ValidateProxy())
            {
                configuration.AppSettings.Settings["Proxy_Address"].Value = this.txtProxyAddress.Text;
                configuration.AppSettings.Settings["Proxy_User"].Value = this.txtProxyUser.Text.Trim();
                configuration.AppSettings.Settings["Proxy_Password"].Value = this.txtProxyPassword.Text.Trim();
                this.btnProxy.Enabled = false;
                tpProxy.Tag = "0";
                tcConfig.Refresh();
            }
        };
        //
        //txtProxyAddress
        //
        this.txtProxyAddress.Location = new System.Drawing.Point(170, 22);
        this.txtProxyAddress.Name = "txtProxyAddress";
        this.txtProxyAddress.Size = new System.Drawing.Size(350, 22);
        this.txtProxyAddress.TabIndex = 5;
        this.txtProxyAddress.Tag = "0";
        this.txtProxyAddress.Text = "-";
        this.txtProxyAddress.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtProxyAddressTextChanged());
            if (this.txtProxyAddress.Text.Trim().Length.Equals(-1))
            {
                this.txtProxyAddress.BackColor = System.Drawing.Color.Red;
                this.txtProxyAddress.Tag = "1";
            }
            else
            {
                this.txtProxyAddress.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtProxyAddress.Tag = "0";
                if (!lastProxyAddress.Equals(this.txtProxyAddress.Text))
                    lastProxyAddress = this.txtProxyAddress.Text;
                this.btnProxy.Enabled = ValidateProxy();
            }
        };
        //
        //lblProxyAddress
        //
        this.lblProxyAddress.Location = new System.Drawing.Point(20, 22);
        this.lblProxyAddress.Name = "lblProxyAddress";
        this.lblProxyAddress.Size = new System.Drawing.Size(140, 22);
        this.lblProxyAddress.TabIndex = 59;
        this.lblProxyAddress.Text = "Adresse :";
        this.lblProxyAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtProxyPassword
        //
        this.txtProxyPassword.Location = new System.Drawing.Point(170, 78);
        this.txtProxyPassword.Name = "txtProxyPassword";
        this.txtProxyPassword.Size = new System.Drawing.Size(350, 22);
        this.txtProxyPassword.TabIndex = 7;
        this.txtProxyPassword.Tag = "0";
        this.txtProxyPassword.Text = "-";
        this.txtProxyPassword.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtProxyPasswordTextChanged());
            if (this.txtProxyPassword.Text.Trim().Length.Equals(-1))
            {
                this.txtProxyPassword.BackColor = System.Drawing.Color.Red;
                this.txtProxyPassword.Tag = "1";
            }
            else
            {
                this.txtProxyPassword.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtProxyPassword.Tag = "0";
                if (!lastProxyPassword.Equals(this.txtProxyPassword.Text))
                    lastProxyPassword = this.txtProxyPassword.Text;
                this.btnProxy.Enabled = ValidateProxy();
            }
        };
        //
        //lblProxyPassword
        //
        this.lblProxyPassword.Location = new System.Drawing.Point(20, 78);
        this.lblProxyPassword.Name = "lblProxyPassword";
        this.lblProxyPassword.Size = new System.Drawing.Size(140, 22);
        this.lblProxyPassword.TabIndex = 58;
        this.lblProxyPassword.Text = "Mot de passe :";
        this.lblProxyPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtProxyUser
        //
        this.txtProxyUser.Location = new System.Drawing.Point(170, 50);
        this.txtProxyUser.Name = "txtProxyUser";
        this.txtProxyUser.Size = new System.Drawing.Size(350, 22);
        this.txtProxyUser.TabIndex = 6;
        this.txtProxyUser.Tag = "0";
        this.txtProxyUser.Text = "-";
        this.txtProxyUser.TextChanged += TxtProxyUserTextChanged;
        //
        //lblProxyUser
        //
        this.lblProxyUser.Location = new System.Drawing.Point(20, 50);
        this.lblProxyUser.Name = "lblProxyUser";
        this.lblProxyUser.Size = new System.Drawing.Size(140, 22);
        this.lblProxyUser.TabIndex = 57;
        this.lblProxyUser.Text = "Utilisateur :";
        this.lblProxyUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //tpLogon
        //
        this.tpLogon.Controls.Add(this.cbLogonDeleteOrder);
        this.tpLogon.Controls.Add(this.txtLogonWebserviceUrl);
        this.tpLogon.Controls.Add(this.lblLogonWebserviceInfoUrl);
        this.tpLogon.Controls.Add(this.txtLogonGuiUrl);
        this.tpLogon.Controls.Add(this.cmbLogonGuiPort);
        this.tpLogon.Controls.Add(this.btnLogon);
        this.tpLogon.Controls.Add(this.txtLogonGuiIp);
        this.tpLogon.Controls.Add(this.lblLogonGuiPort);
        this.tpLogon.Controls.Add(this.lblLogonGuiIp);
        this.tpLogon.Controls.Add(this.lblLogonGuiUrl);
        this.tpLogon.Location = new System.Drawing.Point(4, 22);
        this.tpLogon.Name = "tpLogon";
        this.tpLogon.Padding = new System.Windows.Forms.Padding(3);
        this.tpLogon.Size = new System.Drawing.Size(546, 180);
        this.tpLogon.TabIndex = 0;
        this.tpLogon.Tag = "1";
        this.tpLogon.Text = "Logon";
        this.tpLogon.UseVisualStyleBackColor = true;
        //
        //cbLogonDeleteOrder
        //
        this.cbLogonDeleteOrder.AutoSize = true;
        this.cbLogonDeleteOrder.Location = new System.Drawing.Point(23, 148);
        this.cbLogonDeleteOrder.Name = "cbLogonDeleteOrder";
        this.cbLogonDeleteOrder.Size = new System.Drawing.Size(146, 19);
        this.cbLogonDeleteOrder.TabIndex = 56;
        this.cbLogonDeleteOrder.Tag = "0";
        this.cbLogonDeleteOrder.Text = "Efface la commande.";
        this.cbLogonDeleteOrder.UseVisualStyleBackColor = true;
        this.cbLogonDeleteOrder.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbLogonDeleteOrderCheckedChanged());
            // format ok
            btnLogon.Enabled = ValidateLogon();
            cbLogonDeleteOrder.Tag = "0";
        };
        //
        //txtLogonWebserviceUrl
        //
        this.txtLogonWebserviceUrl.Location = new System.Drawing.Point(170, 22);
        this.txtLogonWebserviceUrl.Name = "txtLogonWebserviceUrl";
        this.txtLogonWebserviceUrl.Size = new System.Drawing.Size(350, 22);
        this.txtLogonWebserviceUrl.TabIndex = 9;
        this.txtLogonWebserviceUrl.Tag = "1";
        this.txtLogonWebserviceUrl.Text = "-";
        this.txtLogonWebserviceUrl.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtLogonWebserviceUrlTextChanged());
            // estceunuri ??
            System.Uri uri = null;
            if (this.txtLogonWebserviceUrl.Text.Trim().Length.Equals(0) || !System.Uri.TryCreate(this.txtLogonWebserviceUrl.Text, System.UriKind.Absolute, out uri))
            {
                this.txtLogonWebserviceUrl.BackColor = System.Drawing.Color.Red;
                this.txtLogonWebserviceUrl.Tag = "1";
            }
            else
            {
                this.txtLogonWebserviceUrl.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtLogonWebserviceUrl.Tag = "0";
                if (!lastLogonWebserviceUrl.Equals(this.txtLogonWebserviceUrl.Text)) lastLogonWebserviceUrl = this.txtLogonWebserviceUrl.Text;
                this.btnLogon.Enabled = ValidateLogon();
            }
        };
        //
        //lblLogonWebserviceInfoUrl
        //
        this.lblLogonWebserviceInfoUrl.Location = new System.Drawing.Point(20, 22);
        this.lblLogonWebserviceInfoUrl.Name = "lblLogonWebserviceInfoUrl";
        this.lblLogonWebserviceInfoUrl.Size = new System.Drawing.Size(140, 22);
        this.lblLogonWebserviceInfoUrl.TabIndex = 46;
        this.lblLogonWebserviceInfoUrl.Text = "Url Web Service :";
        this.lblLogonWebserviceInfoUrl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtLogonGuiUrl
        //
        this.txtLogonGuiUrl.Location = new System.Drawing.Point(170, 50);
        this.txtLogonGuiUrl.Name = "txtLogonGuiUrl";
        this.txtLogonGuiUrl.Size = new System.Drawing.Size(350, 22);
        this.txtLogonGuiUrl.TabIndex = 10;
        this.txtLogonGuiUrl.Tag = "1";
        this.txtLogonGuiUrl.Text = "-";
        this.txtLogonGuiUrl.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtLogonGuiUrlTextChanged());
            // estceunuri ??
            System.Uri uri = null;
            if (this.txtLogonGuiUrl.Text.Trim().Length.Equals(0) || !System.Uri.TryCreate(this.txtLogonGuiUrl.Text, System.UriKind.Absolute, out uri))
            {
                this.txtLogonGuiUrl.BackColor = System.Drawing.Color.Red;
                this.txtLogonGuiUrl.Tag = "1";
            }
            else
            {
                this.txtLogonGuiUrl.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtLogonGuiUrl.Tag = "0";
                if (!lastLogonGuiUrl.Equals(this.txtLogonGuiUrl.Text)) lastLogonGuiUrl = this.txtLogonGuiUrl.Text;
                this.btnLogon.Enabled = ValidateLogon();
            }
        };
        //
        //cmbLogonGuiPort
        //
        this.cmbLogonGuiPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmbLogonGuiPort.FormattingEnabled = true;
        this.cmbLogonGuiPort.ItemHeight = 15;
        this.cmbLogonGuiPort.Items.AddRange(new object[] { "9999", "1308", "2701", "1111", "4001" });
        this.cmbLogonGuiPort.Location = new System.Drawing.Point(170, 106);
        this.cmbLogonGuiPort.Name = "cmbLogonGuiPort";
        this.cmbLogonGuiPort.Size = new System.Drawing.Size(350, 23);
        this.cmbLogonGuiPort.TabIndex = 44;
        this.cmbLogonGuiPort.Tag = "0";
        this.cmbLogonGuiPort.SelectedValueChanged += CmbLogonGuiPortSelectedValueChanged;
        //
        //btnLogon
        //
        this.btnLogon.Enabled = false;
        this.btnLogon.Location = new System.Drawing.Point(172, 140);
        this.btnLogon.Name = "btnLogon";
        this.btnLogon.Size = new System.Drawing.Size(210, 27);
        this.btnLogon.TabIndex = 13;
        this.btnLogon.Text = "Valider les modifications.";
        this.btnLogon.UseVisualStyleBackColor = true;
        this.btnLogon.Click += BtnLogonClick;
        //
        //txtLogonGuiIp
        //
        this.txtLogonGuiIp.Location = new System.Drawing.Point(170, 78);
        this.txtLogonGuiIp.Name = "txtLogonGuiIp";
        this.txtLogonGuiIp.Size = new System.Drawing.Size(350, 22);
        this.txtLogonGuiIp.TabIndex = 11;
        this.txtLogonGuiIp.Tag = "1";
        this.txtLogonGuiIp.Text = "-";
        this.txtLogonGuiIp.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtLogonGuiIpTextChanged());
            System.Net.IPAddress address = null;
            if (this.txtLogonGuiIp.Text.Trim().Length.Equals(0) || !System.Net.IPAddress.TryParse(this.txtLogonGuiIp.Text, out address))
            {
                this.txtLogonGuiIp.BackColor = System.Drawing.Color.Red;
                this.txtLogonGuiIp.Tag = "1";
            }
            else
            {
                this.txtLogonGuiIp.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtLogonGuiIp.Tag = "0";
                if (!lastLogonGuiIp.Equals(this.txtLogonGuiIp.Text)) lastLogonGuiIp = this.txtLogonGuiIp.Text;
                this.btnLogon.Enabled = ValidateLogon();
            }
        };
        //
        //lblLogonGuiPort
        //
        this.lblLogonGuiPort.Location = new System.Drawing.Point(20, 106);
        this.lblLogonGuiPort.Name = "lblLogonGuiPort";
        this.lblLogonGuiPort.Size = new System.Drawing.Size(140, 22);
        this.lblLogonGuiPort.TabIndex = 11;
        this.lblLogonGuiPort.Text = "Port Client :";
        this.lblLogonGuiPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //lblLogonGuiIp
        //
        this.lblLogonGuiIp.Location = new System.Drawing.Point(20, 78);
        this.lblLogonGuiIp.Name = "lblLogonGuiIp";
        this.lblLogonGuiIp.Size = new System.Drawing.Size(140, 22);
        this.lblLogonGuiIp.TabIndex = 10;
        this.lblLogonGuiIp.Text = "IP Client :";
        this.lblLogonGuiIp.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //lblLogonGuiUrl
        //
        this.lblLogonGuiUrl.Location = new System.Drawing.Point(20, 50);
        this.lblLogonGuiUrl.Name = "lblLogonGuiUrl";
        this.lblLogonGuiUrl.Size = new System.Drawing.Size(140, 22);
        this.lblLogonGuiUrl.TabIndex = 8;
        this.lblLogonGuiUrl.Text = "Url Client :";
        this.lblLogonGuiUrl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //tpIcom
        //
        this.tpIcom.Controls.Add(this.txtIcomAddress);
        this.tpIcom.Controls.Add(this.lblIcomAddress);
        this.tpIcom.Controls.Add(this.btnIcom);
        this.tpIcom.Location = new System.Drawing.Point(4, 22);
        this.tpIcom.Name = "tpIcom";
        this.tpIcom.Padding = new System.Windows.Forms.Padding(3);
        this.tpIcom.Size = new System.Drawing.Size(546, 180);
        this.tpIcom.TabIndex = 6;
        this.tpIcom.Tag = "1";
        this.tpIcom.Text = "Icom";
        this.tpIcom.UseVisualStyleBackColor = true;
        //
        //txtIcomAddress
        //
        this.txtIcomAddress.Location = new System.Drawing.Point(173, 17);
        this.txtIcomAddress.Name = "txtIcomAddress";
        this.txtIcomAddress.Size = new System.Drawing.Size(350, 22);
        this.txtIcomAddress.TabIndex = 47;
        this.txtIcomAddress.Tag = "1";
        this.txtIcomAddress.Text = "-";
        this.txtIcomAddress.TextChanged += TxtIcomAddressTextChanged;
        //
        //lblIcomAddress
        //
        this.lblIcomAddress.Location = new System.Drawing.Point(23, 17);
        this.lblIcomAddress.Name = "lblIcomAddress";
        this.lblIcomAddress.Size = new System.Drawing.Size(140, 22);
        this.lblIcomAddress.TabIndex = 49;
        this.lblIcomAddress.Text = "Url Web Service :";
        this.lblIcomAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //btnIcom
        //
        this.btnIcom.Enabled = false;
        this.btnIcom.Location = new System.Drawing.Point(175, 135);
        this.btnIcom.Name = "btnIcom";
        this.btnIcom.Size = new System.Drawing.Size(210, 27);
        this.btnIcom.TabIndex = 48;
        this.btnIcom.Text = "Valider les modifications.";
        this.btnIcom.UseVisualStyleBackColor = true;
        //
        //tpUpdate
        //
        this.tpUpdate.Controls.Add(this.cbUpdateType);
        this.tpUpdate.Controls.Add(this.cbUpdateProgram);
        this.tpUpdate.Controls.Add(this.cbUpdateModulesSupplement);
        this.tpUpdate.Controls.Add(this.cbUpdateAutomatic);
        this.tpUpdate.Controls.Add(this.txtUpdateLoginPassword);
        this.tpUpdate.Controls.Add(this.lblUpdateLoginPassword);
        this.tpUpdate.Controls.Add(this.txtUpdateLoginUser);
        this.tpUpdate.Controls.Add(this.lblUpdateLoginUser);
        this.tpUpdate.Controls.Add(this.txtUpdateHttpUrl);
        this.tpUpdate.Controls.Add(this.lblUpdateHttpUrl);
        this.tpUpdate.Controls.Add(this.btnUpdate);
        this.tpUpdate.Location = new System.Drawing.Point(4, 22);
        this.tpUpdate.Name = "tpUpdate";
        this.tpUpdate.Padding = new System.Windows.Forms.Padding(3);
        this.tpUpdate.Size = new System.Drawing.Size(546, 180);
        this.tpUpdate.TabIndex = 2;
        this.tpUpdate.Tag = "1";
        this.tpUpdate.Text = "Mise à Jour";
        this.tpUpdate.UseVisualStyleBackColor = true;
        //
        //cbUpdateType
        //
        this.cbUpdateType.Enabled = false;
        this.cbUpdateType.FormattingEnabled = true;
        this.cbUpdateType.Items.AddRange(new object[] { "Production", "Developpement" });
        this.cbUpdateType.Location = new System.Drawing.Point(380, 106);
        this.cbUpdateType.Name = "cbUpdateType";
        this.cbUpdateType.Size = new System.Drawing.Size(140, 23);
        this.cbUpdateType.TabIndex = 56;
        this.cbUpdateType.Visible = false;
        //
        //cbUpdateProgram
        //
        this.cbUpdateProgram.AutoSize = true;
        this.cbUpdateProgram.Location = new System.Drawing.Point(83, 108);
        this.cbUpdateProgram.Name = "cbUpdateProgram";
        this.cbUpdateProgram.Size = new System.Drawing.Size(123, 19);
        this.cbUpdateProgram.TabIndex = 55;
        this.cbUpdateProgram.Tag = "0";
        this.cbUpdateProgram.Text = "Màj Programme.";
        this.cbUpdateProgram.UseVisualStyleBackColor = true;
        this.cbUpdateProgram.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbUpdateProgramCheckedChanged());
            cbUpdateAutomatic.Visible = this.cbUpdateProgram.Checked;
            this.btnUpdate.Enabled = ValidateUpdate();
        };
        //
        //cbUpdateModulesSupplement
        //
        this.cbUpdateModulesSupplement.AutoSize = true;
        this.cbUpdateModulesSupplement.Location = new System.Drawing.Point(417, 145);
        this.cbUpdateModulesSupplement.Name = "cbUpdateModulesSupplement";
        this.cbUpdateModulesSupplement.Size = new System.Drawing.Size(103, 19);
        this.cbUpdateModulesSupplement.TabIndex = 54;
        this.cbUpdateModulesSupplement.Tag = "0";
        this.cbUpdateModulesSupplement.Text = "Suppléments.";
        this.cbUpdateModulesSupplement.UseVisualStyleBackColor = true;
        this.cbUpdateModulesSupplement.Visible = false;
        this.cbUpdateModulesSupplement.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbUpdateModulesSupplementCheckedChanged());
            this.btnUpdate.Enabled = ValidateUpdate();
        };
        //
        //cbUpdateAutomatic
        //
        this.cbUpdateAutomatic.AutoSize = true;
        this.cbUpdateAutomatic.Location = new System.Drawing.Point(226, 108);
        this.cbUpdateAutomatic.Name = "cbUpdateAutomatic";
        this.cbUpdateAutomatic.Size = new System.Drawing.Size(131, 19);
        this.cbUpdateAutomatic.TabIndex = 53;
        this.cbUpdateAutomatic.Tag = "0";
        this.cbUpdateAutomatic.Text = "Màj Automatique.";
        this.cbUpdateAutomatic.UseVisualStyleBackColor = true;
        this.cbUpdateAutomatic.Visible = false;
        this.cbUpdateAutomatic.CheckedChanged += CbUpdateAutomaticCheckedChanged;
        //
        //txtUpdateLoginPassword
        //
        this.txtUpdateLoginPassword.Location = new System.Drawing.Point(170, 78);
        this.txtUpdateLoginPassword.Name = "txtUpdateLoginPassword";
        this.txtUpdateLoginPassword.PasswordChar = '*';
        this.txtUpdateLoginPassword.Size = new System.Drawing.Size(350, 22);
        this.txtUpdateLoginPassword.TabIndex = 50;
        this.txtUpdateLoginPassword.Tag = "1";
        this.txtUpdateLoginPassword.Text = "-";
        this.txtUpdateLoginPassword.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtUpdateLoginPasswordTextChanged());
            if (this.txtUpdateLoginPassword.Text.Trim().Length.Equals(0))
            {
                this.txtUpdateLoginPassword.BackColor = System.Drawing.Color.Red;
                this.txtUpdateLoginPassword.Tag = "1";
            }
            else
            {
                this.txtUpdateLoginPassword.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtUpdateLoginPassword.Tag = "0";
                if (!lastUpdateLoginPassword.Equals(this.txtUpdateLoginPassword.Text)) lastUpdateLoginPassword = this.txtUpdateLoginPassword.Text;
                this.btnUpdate.Enabled = ValidateUpdate();
            }
        };

        //
        //lblUpdateLoginPassword
        //
        this.lblUpdateLoginPassword.Location = new System.Drawing.Point(20, 78);
        this.lblUpdateLoginPassword.Name = "lblUpdateLoginPassword";
        this.lblUpdateLoginPassword.Size = new System.Drawing.Size(140, 22);
        this.lblUpdateLoginPassword.TabIndex = 52;
        this.lblUpdateLoginPassword.Text = "Mot de passe :";
        this.lblUpdateLoginPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtUpdateLoginUser
        //
        this.txtUpdateLoginUser.Location = new System.Drawing.Point(170, 50);
        this.txtUpdateLoginUser.Name = "txtUpdateLoginUser";
        this.txtUpdateLoginUser.Size = new System.Drawing.Size(350, 22);
        this.txtUpdateLoginUser.TabIndex = 49;
        this.txtUpdateLoginUser.Tag = "1";
        this.txtUpdateLoginUser.Text = "-";
        this.txtUpdateLoginUser.TextChanged += TxtUpdateLoginUserTextChanged;
        //
        //lblUpdateLoginUser
        //
        this.lblUpdateLoginUser.Location = new System.Drawing.Point(20, 50);
        this.lblUpdateLoginUser.Name = "lblUpdateLoginUser";
        this.lblUpdateLoginUser.Size = new System.Drawing.Size(140, 22);
        this.lblUpdateLoginUser.TabIndex = 51;
        this.lblUpdateLoginUser.Text = "Utilisateur :";
        this.lblUpdateLoginUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //txtUpdateHttpUrl
        //
        this.txtUpdateHttpUrl.Location = new System.Drawing.Point(170, 22);
        this.txtUpdateHttpUrl.Name = "txtUpdateHttpUrl";
        this.txtUpdateHttpUrl.Size = new System.Drawing.Size(350, 22);
        this.txtUpdateHttpUrl.TabIndex = 47;
        this.txtUpdateHttpUrl.Tag = "1";
        this.txtUpdateHttpUrl.Text = "-";
        this.txtUpdateHttpUrl.TextChanged += TxtUpdateHttpUrlTextChanged;
        this.txtUpdateHttpUrl.Validated += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtUpdateHttpUrlValidated());
            if (!this.txtUpdateHttpUrl.Text.ToLower().EndsWith("/")) this.txtUpdateHttpUrl.Text += "/";
        };
        //
        //lblUpdateHttpUrl
        //
        this.lblUpdateHttpUrl.Location = new System.Drawing.Point(20, 22);
        this.lblUpdateHttpUrl.Name = "lblUpdateHttpUrl";
        this.lblUpdateHttpUrl.Size = new System.Drawing.Size(140, 22);
        this.lblUpdateHttpUrl.TabIndex = 48;
        this.lblUpdateHttpUrl.Text = "URL :";
        this.lblUpdateHttpUrl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        //
        //btnUpdate
        //
        this.btnUpdate.Enabled = false;
        this.btnUpdate.Location = new System.Drawing.Point(172, 140);
        this.btnUpdate.Name = "btnUpdate";
        this.btnUpdate.Size = new System.Drawing.Size(210, 27);
        this.btnUpdate.TabIndex = 44;
        this.btnUpdate.Text = "Valider les modifications.";
        this.btnUpdate.UseVisualStyleBackColor = true;
        this.btnUpdate.Click += BtnUpdateClick;
        //
        //tpTrace
        //
        this.tpTrace.Controls.Add(this.gbTraceView);
        this.tpTrace.Controls.Add(this.btnTrace);
        this.tpTrace.Controls.Add(this.gbTraceError);
        this.tpTrace.Controls.Add(this.gbTraceDebug);
        this.tpTrace.Location = new System.Drawing.Point(4, 22);
        this.tpTrace.Name = "tpTrace";
        this.tpTrace.Padding = new System.Windows.Forms.Padding(3);
        this.tpTrace.Size = new System.Drawing.Size(546, 180);
        this.tpTrace.TabIndex = 3;
        this.tpTrace.Tag = "1";
        this.tpTrace.Text = "Log & Mise au point";
        this.tpTrace.UseVisualStyleBackColor = true;
        //
        //gbTraceView
        //
        this.gbTraceView.Controls.Add(this.cbTraceViewEnable);
        this.gbTraceView.Location = new System.Drawing.Point(376, 22);
        this.gbTraceView.Name = "gbTraceView";
        this.gbTraceView.Size = new System.Drawing.Size(150, 90);
        this.gbTraceView.TabIndex = 11;
        this.gbTraceView.TabStop = false;
        this.gbTraceView.Text = "Gestion d'erreur.";
        //
        //cbTraceViewEnable
        //
        this.cbTraceViewEnable.AutoSize = true;
        this.cbTraceViewEnable.Location = new System.Drawing.Point(7, 48);
        this.cbTraceViewEnable.Name = "cbTraceViewEnable";
        this.cbTraceViewEnable.Size = new System.Drawing.Size(143, 19);
        this.cbTraceViewEnable.TabIndex = 2;
        this.cbTraceViewEnable.Tag = "0";
        this.cbTraceViewEnable.Text = "Visualiser page web.";
        this.cbTraceViewEnable.UseVisualStyleBackColor = true;
        this.cbTraceViewEnable.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbTraceViewEnableCheckedChanged());
            this.btnTrace.Enabled = ValidateTrace();
        };
        //
        //btnTrace
        //
        this.btnTrace.Enabled = false;
        this.btnTrace.Location = new System.Drawing.Point(172, 140);
        this.btnTrace.Name = "btnTrace";
        this.btnTrace.Size = new System.Drawing.Size(210, 27);
        this.btnTrace.TabIndex = 10;
        this.btnTrace.Text = "Valider les modifications.";
        this.btnTrace.UseVisualStyleBackColor = true;
        this.btnTrace.Click += BtnTraceClick;
        //
        //gbTraceError
        //
        this.gbTraceError.Controls.Add(this.cbTraceErrorInFile);
        this.gbTraceError.Location = new System.Drawing.Point(202, 22);
        this.gbTraceError.Name = "gbTraceError";
        this.gbTraceError.Size = new System.Drawing.Size(150, 90);
        this.gbTraceError.TabIndex = 3;
        this.gbTraceError.TabStop = false;
        this.gbTraceError.Text = "Gestion d'erreur.";
        //
        //cbTraceErrorInFile
        //
        this.cbTraceErrorInFile.AutoSize = true;
        this.cbTraceErrorInFile.Location = new System.Drawing.Point(7, 48);
        this.cbTraceErrorInFile.Name = "cbTraceErrorInFile";
        this.cbTraceErrorInFile.Size = new System.Drawing.Size(101, 19);
        this.cbTraceErrorInFile.TabIndex = 2;
        this.cbTraceErrorInFile.Tag = "0";
        this.cbTraceErrorInFile.Text = "Créer fichier.";
        this.cbTraceErrorInFile.UseVisualStyleBackColor = true;
        this.cbTraceErrorInFile.CheckedChanged += CbTraceErrorInFileCheckedChanged;
        //
        //gbTraceDebug
        //
        this.gbTraceDebug.Controls.Add(this.cbTraceDebugInFile);
        this.gbTraceDebug.Controls.Add(this.cbTraceDebugEnable);
        this.gbTraceDebug.Location = new System.Drawing.Point(20, 22);
        this.gbTraceDebug.Name = "gbTraceDebug";
        this.gbTraceDebug.Size = new System.Drawing.Size(150, 90);
        this.gbTraceDebug.TabIndex = 1;
        this.gbTraceDebug.TabStop = false;
        this.gbTraceDebug.Text = "Info mise au point.";
        //
        //cbTraceDebugInFile
        //
        this.cbTraceDebugInFile.AutoSize = true;
        this.cbTraceDebugInFile.Location = new System.Drawing.Point(7, 48);
        this.cbTraceDebugInFile.Name = "cbTraceDebugInFile";
        this.cbTraceDebugInFile.Size = new System.Drawing.Size(101, 19);
        this.cbTraceDebugInFile.TabIndex = 2;
        this.cbTraceDebugInFile.Tag = "0";
        this.cbTraceDebugInFile.Text = "Créer fichier.";
        this.cbTraceDebugInFile.UseVisualStyleBackColor = true;
        this.cbTraceDebugInFile.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbTraceDebugInFileCheckedChanged());
            this.btnTrace.Enabled = ValidateTrace();
        };
        //
        //cbTraceDebugEnable
        //
        this.cbTraceDebugEnable.AutoSize = true;
        this.cbTraceDebugEnable.Location = new System.Drawing.Point(7, 22);
        this.cbTraceDebugEnable.Name = "cbTraceDebugEnable";
        this.cbTraceDebugEnable.Size = new System.Drawing.Size(71, 19);
        this.cbTraceDebugEnable.TabIndex = 1;
        this.cbTraceDebugEnable.Tag = "0";
        this.cbTraceDebugEnable.Text = "Activer.";
        this.cbTraceDebugEnable.UseVisualStyleBackColor = true;
        this.cbTraceDebugEnable.CheckedChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigCbTraceDebugEnableCheckedChanged());
            this.btnTrace.Enabled = ValidateTrace();
            this.cbTraceDebugEnable.Tag = "0";
        };
        //
        //tpSpecial
        //
        this.tpSpecial.Controls.Add(this.btnSpecial);
        this.tpSpecial.Controls.Add(this.txtSpecialIdLogon);
        this.tpSpecial.Controls.Add(this.lblSpecialIdLogon);
        this.tpSpecial.Controls.Add(this.txtSpecialSite);
        this.tpSpecial.Controls.Add(this.lblSpecialKey2);
        this.tpSpecial.Controls.Add(this.txtSpecialMail);
        this.tpSpecial.Controls.Add(this.lblSpecialKey1);
        this.tpSpecial.Controls.Add(this.txtSpecialKeyWord);
        this.tpSpecial.Controls.Add(this.lblSpecialKeyWord);
        this.tpSpecial.Location = new System.Drawing.Point(4, 22);
        this.tpSpecial.Name = "tpSpecial";
        this.tpSpecial.Padding = new System.Windows.Forms.Padding(3);
        this.tpSpecial.Size = new System.Drawing.Size(546, 180);
        this.tpSpecial.TabIndex = 4;
        this.tpSpecial.Tag = "1";
        this.tpSpecial.Text = "Special";
        this.tpSpecial.UseVisualStyleBackColor = true;
        //
        //btnSpecial
        //
        this.btnSpecial.Enabled = false;
        this.btnSpecial.Location = new System.Drawing.Point(172, 140);
        this.btnSpecial.Name = "btnSpecial";
        this.btnSpecial.Size = new System.Drawing.Size(210, 27);
        this.btnSpecial.TabIndex = 29;
        this.btnSpecial.Text = "Valider les modifications.";
        this.btnSpecial.UseVisualStyleBackColor = true;
        this.btnSpecial.Visible = false;
        this.btnSpecial.Click += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigBtnSpecialClick());
            if (ValidateSpecial())
            {
                configuration.AppSettings.Settings["LogonKeyWord"].Value = this.txtSpecialKeyWord.Text.Trim();
                configuration.AppSettings.Settings["Mail"].Value = this.txtSpecialMail.Text.Trim();
                configuration.AppSettings.Settings["Site"].Value = this.txtSpecialSite.Text.Trim();
                configuration.AppSettings.Settings["LogonClient_Identification"].Value = this.txtSpecialIdLogon.Text.Trim();
                this.btnSpecial.Enabled = false;
                this.tpSpecial.Tag = "0";
                this.tcConfig.Refresh();
            }
        };
        //
        //txtSpecialIdLogon
        //
        this.txtSpecialIdLogon.Location = new System.Drawing.Point(170, 106);
        this.txtSpecialIdLogon.Name = "txtSpecialIdLogon";
        this.txtSpecialIdLogon.Size = new System.Drawing.Size(350, 22);
        this.txtSpecialIdLogon.TabIndex = 24;
        this.txtSpecialIdLogon.Tag = "1";
        this.txtSpecialIdLogon.Visible = false;
        this.txtSpecialIdLogon.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtSpecialIdLogonTextChanged());
            if (this.txtSpecialIdLogon.Text.Trim().Length.Equals(0))
            {
                this.txtSpecialIdLogon.BackColor = System.Drawing.Color.Red;
                this.txtSpecialIdLogon.Tag = "1";
            }
            else
            {
                this.txtSpecialIdLogon.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtSpecialIdLogon.Tag = "0";
                if (!lastSpecialIdLogon.Equals(this.txtSpecialIdLogon.Text)) lastSpecialIdLogon = this.txtSpecialIdLogon.Text;
                this.btnSpecial.Enabled = ValidateSpecial();
            }
        };
        //
        //lblSpecialIdLogon
        //
        this.lblSpecialIdLogon.Location = new System.Drawing.Point(20, 106);
        this.lblSpecialIdLogon.Name = "lblSpecialIdLogon";
        this.lblSpecialIdLogon.Size = new System.Drawing.Size(140, 22);
        this.lblSpecialIdLogon.TabIndex = 40;
        this.lblSpecialIdLogon.Text = "ID :";
        this.lblSpecialIdLogon.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        this.lblSpecialIdLogon.Visible = false;
        //
        //txtSpecialSite
        //
        this.txtSpecialSite.Location = new System.Drawing.Point(170, 78);
        this.txtSpecialSite.Name = "txtSpecialSite";
        this.txtSpecialSite.Size = new System.Drawing.Size(350, 22);
        this.txtSpecialSite.TabIndex = 23;
        this.txtSpecialSite.Tag = "1";
        this.txtSpecialSite.Visible = false;
        this.txtSpecialSite.TextChanged += TxtSpecialSiteTextChanged;
        //
        //lblSpecialKey2
        //
        this.lblSpecialKey2.Location = new System.Drawing.Point(20, 78);
        this.lblSpecialKey2.Name = "lblSpecialKey2";
        this.lblSpecialKey2.Size = new System.Drawing.Size(140, 22);
        this.lblSpecialKey2.TabIndex = 36;
        this.lblSpecialKey2.Text = "Key 2 :";
        this.lblSpecialKey2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        this.lblSpecialKey2.Visible = false;
        //
        //txtSpecialMail
        //
        this.txtSpecialMail.Location = new System.Drawing.Point(170, 50);
        this.txtSpecialMail.Name = "txtSpecialMail";
        this.txtSpecialMail.Size = new System.Drawing.Size(350, 22);
        this.txtSpecialMail.TabIndex = 22;
        this.txtSpecialMail.Tag = "1";
        this.txtSpecialMail.Visible = false;
        this.txtSpecialMail.TextChanged += (object sender, System.EventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigTxtSpecialMailTextChanged());
            if (this.txtSpecialMail.Text.Trim().Length < 8 || (this.txtSpecialMail.Text.Trim().Length > 32 || (this.txtSpecialMail.Text.Trim().Length > 16 && this.txtSpecialMail.Text.Trim().Length < 24) || (this.txtSpecialMail.Text.Trim().Length > 24 && this.txtSpecialMail.Text.Trim().Length < 32)))
            {
                this.txtSpecialMail.BackColor = System.Drawing.Color.Red;
                this.txtSpecialMail.Tag = "1";
            }
            else
            {
                this.txtSpecialMail.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window);
                this.txtSpecialMail.Tag = "0";
                if (!lastSpecialMail.Equals(this.txtSpecialMail.Text)) lastSpecialMail = this.txtSpecialMail.Text;
                this.btnSpecial.Enabled = ValidateSpecial();
            }
        };
        //
        //lblSpecialKey1
        //
        this.lblSpecialKey1.Location = new System.Drawing.Point(20, 50);
        this.lblSpecialKey1.Name = "lblSpecialKey1";
        this.lblSpecialKey1.Size = new System.Drawing.Size(140, 22);
        this.lblSpecialKey1.TabIndex = 34;
        this.lblSpecialKey1.Text = "Key 1 :";
        this.lblSpecialKey1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        this.lblSpecialKey1.Visible = false;
        //
        //txtSpecialKeyWord
        //
        this.txtSpecialKeyWord.Location = new System.Drawing.Point(170, 22);
        this.txtSpecialKeyWord.Name = "txtSpecialKeyWord";
        this.txtSpecialKeyWord.Size = new System.Drawing.Size(350, 22);
        this.txtSpecialKeyWord.TabIndex = 20;
        this.txtSpecialKeyWord.Tag = "1";
        this.txtSpecialKeyWord.Visible = false;
        this.txtSpecialKeyWord.TextChanged += TxtSpecialKeyWordTextChanged;
        //
        //lblSpecialKeyWord
        //
        this.lblSpecialKeyWord.Location = new System.Drawing.Point(20, 22);
        this.lblSpecialKeyWord.Name = "lblSpecialKeyWord";
        this.lblSpecialKeyWord.Size = new System.Drawing.Size(140, 22);
        this.lblSpecialKeyWord.TabIndex = 30;
        this.lblSpecialKeyWord.Text = "KeyWord :";
        this.lblSpecialKeyWord.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
        this.lblSpecialKeyWord.Visible = false;
        //
        //FrmConfig
        //
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.BackColor = System.Drawing.Color.White;
        this.ClientSize = new System.Drawing.Size(554, 206);
        this.Controls.Add(this.tcConfig);
        this.Font = new System.Drawing.Font("LTFrutiger Next Medium", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
        this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "FrmConfig";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Configuration.";
        this.TopMost = true;
        this.FormClosing += (object sender, System.Windows.Forms.FormClosingEventArgs e) =>
        {
            Log.TraceEntry(ResourceStrings.FrmConfigFrmConfigFormClosing());
            if (this.tpIcom.Tag.Equals("0") && this.cbIcom.Checked || (this.tpLogon.Tag.Equals("0") && this.cbLogon.Checked && this.tpUserLogon.Tag.Equals("0")) || this.cbEasyPlug.Checked)
            {
                if (this.tpProxy.Tag.Equals("0") && this.tpSpecial.Tag.Equals("0") && this.tpTrace.Tag.Equals("0") && this.tpUpdate.Tag.Equals("0")) e.Cancel = false;
                else
                {
                    e.Cancel = true;
                    DRAVOVIA.Assistant.FrmShowInformation.ShowInfo("Veuillez corriger les erreurs dans les onglets en rouge.");
                }
            }
            else
            {
                e.Cancel = true;
                DRAVOVIA.Assistant.FrmShowInformation.ShowInfo("Veuillez corriger les erreurs dans les onglets en rouge.");
            }
        };
        this.Load += (object sender, System.EventArgs e) =>
        {
            try
            {
                Log.TraceEntry(ResourceStrings.FrmConfigConfFormLoad());
                // reset
                this.tcConfig.TabPages.Remove(this.tpIcom);
                this.tcConfig.TabPages.Remove(this.tpLogon);
                this.tcConfig.TabPages.Remove(this.tpProxy);
                this.tcConfig.TabPages.Remove(this.tpUpdate);
                this.tcConfig.TabPages.Remove(this.tpUserLogon);
                this.tcConfig.TabPages.Remove(this.tpTrace);
                this.tcConfig.TabPages.Remove(this.tpSpecial);
                // chargement des données xml
                FillUserLogon();
                FillIcom();
                FillLogon();
                FillProxy();
                FillSoftware();
                FillSpecial();
                FillTrace();
                FillUpdate();
                // disable control boutton
                this.btnLogon.Enabled = false;
                this.btnProxy.Enabled = false;
                this.btnUserLogon.Enabled = false;
                this.btnSoftware.Enabled = false;
                this.btnSpecial.Enabled = false;
                this.btnTrace.Enabled = false;
                this.btnUpdate.Enabled = false;
                // test
                switch (startPage)
                {
                    case StartPage.Software:
                        this.tcConfig.SelectTab(this.tpSoftware);
                        break;
                    case StartPage.All:
                        this.tcConfig.TabPages.Add(this.tpProxy);
                        this.tcConfig.TabPages.Add(this.tpUpdate);
                        this.tcConfig.TabPages.Add(this.tpTrace);
                        this.tcConfig.TabPages.Add(this.tpSpecial);
                        this.tcConfig.SelectTab(this.tpSoftware);
                        break;
                    case StartPage.SoftwareOnly:
                        this.tcConfig.SelectTab(this.tpSoftware);
                        break;
                    case StartPage.Proxy:
                        this.tcConfig.TabPages.Add(this.tpProxy);
                        this.tcConfig.SelectTab(this.tpProxy);
                        break;
                    case StartPage.Logon:
                        if (this.cbLogon.Checked) this.tcConfig.SelectTab(this.tpLogon);
                        if (this.cbIcom.Checked) this.tcConfig.SelectTab(this.tpIcom);
                        break;
                    case StartPage.Update:
                        this.tcConfig.TabPages.Add(this.tpUpdate);
                        this.tcConfig.SelectTab(this.tpUpdate);
                        break;
                    case StartPage.Trace:
                        this.tcConfig.TabPages.Add(this.tpTrace);
                        this.tcConfig.SelectTab(this.tpTrace);
                        break;
                    case StartPage.Special:
                        this.tcConfig.TabPages.Add(this.tpSpecial);
                        this.tcConfig.SelectTab(this.tpSpecial);
                        break;
                    default:
                        this.tcConfig.SelectTab(this.tpUserLogon);
                        break;
                }
            }
            catch (System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
        };
        tcConfig.ResumeLayout(false);
        tpSoftware.ResumeLayout(false);
        tpSoftware.PerformLayout();
        tpUserLogon.ResumeLayout(false);
        tpUserLogon.PerformLayout();
        tpProxy.ResumeLayout(false);
        tpProxy.PerformLayout();
        tpLogon.ResumeLayout(false);
        tpLogon.PerformLayout();
        tpIcom.ResumeLayout(false);
        tpIcom.PerformLayout();
        tpUpdate.ResumeLayout(false);
        tpUpdate.PerformLayout();
        tpTrace.ResumeLayout(false);
        gbTraceView.ResumeLayout(false);
        gbTraceView.PerformLayout();
        gbTraceError.ResumeLayout(false);
        gbTraceError.PerformLayout();
        gbTraceDebug.ResumeLayout(false);
        gbTraceDebug.PerformLayout();
        tpSpecial.ResumeLayout(false);
        tpSpecial.PerformLayout();
        ResumeLayout(false);
    }
}

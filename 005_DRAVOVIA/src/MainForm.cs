/*
 * Runs a command-line tool behind a hidden form. The constructor keeps the arguments and prepares
 * a one-second timer that animates the tray icon. Load parses the arguments into flags and values,
 * then builds an AssistantSession and runs the requested actions in a fixed order, each storing
 * its state as exitCode. Errors go through SetError into hasError and errorMessage and are shown
 * in one message box at the end. The exitRequested flag is shared by the timer, FormClosing, the
 * help loop and the web-service branch.
 */
#define TRACE
using System;
using System.Windows.Forms;
using System.Timers;
using System.Reflection;
using System.IO;
using DRAVOVIA.Assistant;
using System.Drawing;
using System.ComponentModel;
using System.Diagnostics;

sealed class MainForm : Form {
	/// <summary>
	/// Index 0 holds the caption and index 1 the text. SetError overwrites both, so only the last
	/// recorded error is shown.
	/// </summary>
	private string[] errorMessage = new string[2];
	private bool hasError;
	/// <summary>
	/// Set by FormClosing and after the web-service branch. The help loop stops on it, and the
	/// timer callback then exits the application instead of restarting.
	/// </summary>
	private bool exitRequested;
	/// <summary>
	/// Each action branch in Load overwrites this value, so when several actions are requested, the
	/// last one run decides. Help and settings set it to 2.
	/// </summary>
	private int exitCode;
	/// <summary>
	/// Cycles 1, 2, 1, 2: it starts at 0, the first tick makes it 1, and reaching 3 wraps it back
	/// to 1.
	/// </summary>
	private int iconIndex;
	private string[] args;
	private string applicationPath;
	private System.Timers.Timer animationTimer;
	private IContainer components;
	private RichTextBox rtbHelp;
	private NotifyIcon notifyIcon;

	public MainForm(string[] a)
	{
		InitializeComponent();
		this.applicationPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
		// A trailing backslash lets bare file names be appended directly, as -FI and -FIOMA do.
		this.applicationPath = this.applicationPath + (this.applicationPath.EndsWith("\\") ? string.Empty : "\\");
		this.args = a;
		System.Timers.Timer timer = new System.Timers.Timer(1000);
		this.animationTimer = timer;
		// The handler stops the timer first and restarts it only at the end, so the next tick is
		// scheduled after this one finishes. Once exitRequested is set, it calls Application.Exit
		// instead of restarting the timer.
		this.animationTimer.Elapsed += new System.Timers.ElapsedEventHandler((object x, System.Timers.ElapsedEventArgs e) => {
			this.animationTimer.Stop();
			this.iconIndex++;
			if (this.iconIndex.Equals(3))
			{
				this.iconIndex = 1;
			}
			// The resource name embeds iconIndex, so only the icons numbered 1 and 2 are loaded.
			this.notifyIcon.Icon = new Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(string.Concat("DRAVOVIA.Assistant.Resources.Zenlelio_Web", this.iconIndex, ".ico")));
			if (!this.exitRequested)
			{
				this.animationTimer.Start();
				return;
			}
            Application.Exit();
			return;
		} );
		return;
    }

    /// <summary>
    /// Returns the code left by Load, or 0 if no action set one.
    /// </summary>
    public int GetExitCode() {
		return this.exitCode;
	}

	/// <summary>
	/// Setting exitRequested ends the help loop in Load and makes the next timer tick exit instead
	/// of restarting.
	/// </summary>
	private void MainForm_FormClosing(object sender, FormClosingEventArgs e) {
		FrmShowInformation.CloseForm();
		this.exitRequested = true;
		return;
	}


    /// <summary>
    /// Parsing comes first and runs to completion. No session is built if any error was recorded or
    /// if help is shown.
    /// </summary>
    private void MainForm_Load(object sender, System.EventArgs e) {
		bool showSettings = false;
		bool deleteOrder = false;
		bool hasConfigFolder = false;
		bool fileResult = false;
		bool gui = false;
		bool showHelp = false;
		bool incomplete = false;
		bool loadOrder = false;
		bool inputIsOma = false;
		bool sendOrder = false;
		bool getStatus = false;
		bool view = false;
		bool webService = false;
		bool validateXml = false;
		EnuSoft software = EnuSoft.None;
		int configId = -1;
		int loginParts = 0;
		int port = 35000;
		EnuXml xmlType = EnuXml.B2bOptic;
		AssistantSession session = null;
		string outputFolder = string.Empty;
		string configFolder = string.Empty;
		string inputFile = string.Empty;
		string orderId = string.Empty;
		string password = string.Empty;
		string user = string.Empty;
		string viewMode = string.Empty;
		try {
			this.Visible = false;
			// Appends the product version and the build date, formatted as a French short date.
			this.Text = string.Concat(new string[]{ this.Text, " - V", this.ProductVersion, " - ", BuildInfo.GetBuildDate(Assembly.GetExecutingAssembly().Location).ToString("d", new System.Globalization.CultureInfo("fr-FR")) });
			this.Text = string.Concat(this.Text, " - F3.5");
			// Index 0 is skipped, so options are read only when there are at least two entries;
			// otherwise help is shown.
			if (this.args.Length > 1) {
				for (int i = 1; i < this.args.Length; i++) {
					// The option checks are independent ifs rather than else-ifs. An argument that
					// none of them marks as known stops parsing with an error.
					bool known = false;
					int parsedId = int.MinValue;
					Trace.WriteLine(this.args[i]);
					// Bare -conf opens settings with configId -1. For -conf:abc, the invalid-id
					// error is recorded but known stays false, so the unknown-argument error
					// overwrites it and parsing stops.
					if (this.args[i].Equals("-conf") || this.args[i].StartsWith("-conf:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							if (!int.TryParse(parts[1], out parsedId)) {
								this.SetError("Erreur d'arguments.", "Identifiant de l'argument conf non valide.");
							}
							else {
								configId = parsedId;
								showSettings = true;
								known = true;
							}
						}
						else {
							configId = -1;
							showSettings = true;
							known = true;
						}
					}
					if (this.args[i].Equals("-?")) {
						showHelp = true;
						known = true;
					}
					// A missing folder records an error but still counts as known. hasConfigFolder
					// is set even when configFolder stays empty.
					if (this.args[i].StartsWith("-DC:") || this.args[i].StartsWith("-dconfig:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							if (!Directory.Exists(parts[1])) {
								this.SetError("Erreur d'arguments.", string.Concat("Le dossier de l'argument dconfig introuvable.(", parts[1], ")"));
							}
							else {
								configFolder = parts[1];
							}
						}
						hasConfigFolder = true;
						known = true;
					}
					if (this.args[i].Equals("-D") || this.args[i].Equals("-delete")) {
						deleteOrder = true;
						known = true;
					}
					if (this.args[i].StartsWith("-DO:") || this.args[i].StartsWith("-doutput:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							// A value of * selects the executable's own directory.
							if (parts[1].Equals("*")) {
								outputFolder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
							}
							else if (!Directory.Exists(Path.GetDirectoryName(parts[1]))) {
								this.SetError("Erreur d'arguments.", string.Concat("Le dossier de l'argument doutput introuvable.(", parts[1], ")"));
							}
							else {
								outputFolder = string.Concat(parts[1], (parts[1].EndsWith("\\") ? string.Empty : "\\"));
							}
						}
						known = true;
					}
					if (this.args[i].StartsWith("-FI:") || this.args[i].StartsWith("-finput:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							// A bare file name is resolved against applicationPath. The input
							// file's folder becomes the output folder only while none is set, so a
							// valid -DO wins whichever order the two appear in.
							if (Path.GetDirectoryName(parts[1]).Length.Equals(0)) {
								parts[1] = this.applicationPath + parts[1];
							}
							if (File.Exists(parts[1])) {
								inputIsOma = false;
								inputFile = parts[1];
								if (outputFolder.Length.Equals(0)) {
									outputFolder = Path.GetDirectoryName(parts[1]);
								}
							}
							else {
								this.SetError("Erreur d'arguments.", "Fichier de l'argument finput introuvable.");
							}
						}
						else {
							this.SetError("Erreur d'arguments.", "Manque le nom du fichier à l'argument finput");
						}
						known = true;
					}
					if (this.args[i].StartsWith("-FIOMA:") || this.args[i].StartsWith("-finputoma:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							if (Path.GetDirectoryName(parts[1]).Length.Equals(0)) {
								parts[1] = string.Concat(this.applicationPath, parts[1]);
							}
							if (File.Exists(parts[1])) {
								inputIsOma = true;
								inputFile = parts[1];
								if (outputFolder.Length.Equals(0)) {
									outputFolder = Path.GetDirectoryName(parts[1]);
								}
							}
							else {
								this.SetError("Erreur d'arguments.", "Fichier de l'argument finputoma introuvable.");
							}
						}
						else {
							this.SetError("Erreur d'arguments.", "Manque le nom du fichier à l'argument finputoma");
						}
						known = true;
					}
					// This is a prefix match, so any argument starting with -FR or -fresult sets
					// fileResult.
					if (this.args[i].StartsWith("-FR") || this.args[i].StartsWith("-fresult")) {
						fileResult = true;
						known = true;
					}
					if (this.args[i].Equals("-gui")) {
						gui = true;
						known = true;
					}
					if (this.args[i].StartsWith("-id:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							orderId = parts[1];
						}
						else {
							this.SetError("Erreur d'arguments.", "La valeur de l'argument id non valide.");
						}
						known = true;
					}
					if (this.args[i].Equals("-I") || this.args[i].Equals("-incomplete")) {
						incomplete = true;
						known = true;
					}
					if (this.args[i].Equals("-L") || this.args[i].Equals("-load")) {
						loadOrder = true;
						known = true;
					}
					if (this.args[i].Equals("-O") || this.args[i].Equals("-order")) {
						sendOrder = true;
						known = true;
					}
					if (this.args[i].StartsWith("-P:") || this.args[i].StartsWith("-password:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							password = parts[1];
							// loginParts counts the -P and -U options; the check after parsing
							// accepts only 0 or 2.
							loginParts++;
						}
						else {
							this.SetError("Erreur d'arguments.", "La valeur de l'argument password non valide.");
						}
						known = true;
					}
					if (this.args[i].StartsWith("-SW:") || this.args[i].StartsWith("-software:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						// Only logon, icom or byconfig are accepted, compared case-insensitively
						// and parsed in lower case.
						if (parts.Length.Equals(2) && (parts[1].ToLower().Equals("logon") || parts[1].ToLower().Equals("icom") || parts[1].ToLower().Equals("byconfig"))) {
							software = (EnuSoft)Enum.Parse(typeof(EnuSoft), parts[1].ToLower());
						}
						else {
							this.SetError("Erreur d'arguments.", string.Concat("La valeur de l'argument software non valide. ==>", parts[1]));
						}
						known = true;
					}
					if (this.args[i].Equals("-S") || this.args[i].Equals("-status")) {
						getStatus = true;
						known = true;
					}
					if (this.args[i].StartsWith("-U:") || this.args[i].StartsWith("-user:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2)) {
							user = parts[1];
							loginParts++;
						}
						else {
							this.SetError("Erreur d'arguments.", "La valeur de l'argument user non valide.");
						}
						known = true;
					}
					// A value containing R or E is kept upper-cased, so -V:re gives "RE". A bare
					// -V or any other value falls back to "R".
					if (this.args[i].Equals("-V") || this.args[i].Equals("-view") || this.args[i].StartsWith("-V:") || this.args[i].StartsWith("-view:")) {
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(2) && (parts[1].ToUpper().Contains("R") || parts[1].ToUpper().Contains("E"))) {
							viewMode = parts[1].ToUpper();
						}
						else {
							viewMode = "R";
						}
						view = true;
						known = true;
					}
					// Bare -WS keeps port 35000. For -WS:abc, TryParse fails and sets port to 0,
					// but known stays false, so the argument is reported as unknown.
					if (this.args[i].Equals("-WS") || this.args[i].Equals("-webservice") || this.args[i].StartsWith("-WS:") || this.args[i].StartsWith("-webservice:")) {
						webService = true;
						string[] parts = this.SplitArgument(this.args[i]);
						if (parts.Length.Equals(1)) {
							known = true;
						}
						else if (parts.Length.Equals(2) && int.TryParse(parts[1], out port)) {
							known = true;
						}
					}
					// When several validation options are given, the last one decides xmlType.
					if (this.args[i].Equals("-VALB2B") || this.args[i].Equals("-validateb2boptic")) {
						xmlType = EnuXml.B2bOptic;
						validateXml = true;
						known = true;
					}
					if (this.args[i].Equals("-VALB2BI") || this.args[i].Equals("-validateb2bopticinfo")) {
						xmlType = EnuXml.B2bOpticInfo;
						validateXml = true;
						known = true;
					}
					if (this.args[i].Equals("-VALB2BR") || this.args[i].Equals("-validateb2bopticrequest")) {
						xmlType = EnuXml.B2bOpticRequest;
						validateXml = true;
						known = true;
					}
					if (!known) {
						this.SetError("Erreur d'arguments.", string.Concat("L'argument ", this.args[i], " est inconnu."));
						break;
					}
				}
			}
			else {
				showHelp = true;
			}
			// A user without a password, or a password without a user, is rejected.
			if (!loginParts.Equals(0) && !loginParts.Equals(2)) {
				this.SetError("Erreur d'arguments.", "Les informations de login ne sont pas complètes.");
				this.hasError = true;
			}
			// With no output folder given, the executable's directory is used, and a trailing
			// backslash is ensured.
			if (outputFolder.Length.Equals(0)) {
				outputFolder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			}
			outputFolder = string.Concat(outputFolder, (outputFolder.EndsWith("\\") ? string.Empty : "\\"));
			if (!this.hasError) {
				// Shows the RTF help and pumps messages until closing the form sets exitRequested.
				if (showHelp) {
					FrmShowInformation.HideForm();
					this.rtbHelp.Rtf = AppConstants.GetHelpRtf();
					base.Visible = true;
					base.WindowState = FormWindowState.Normal;
					this.exitCode = 2;
					do {
						Application.DoEvents();
					}
					while (!this.exitRequested);
				}
				else {
					// Picks the session constructor by whether -DC was given and whether a user
					// name was supplied.
					if (hasConfigFolder) {
						if (user.Length.Equals(0)) {
							session = new AssistantSession(software, configFolder);
						}
						else {
							session = new AssistantSession(software, configFolder, user, password);
						}
					}
					else if (user.Length.Equals(0)) {
						session = new AssistantSession(software);
					}
					else {
						session = new AssistantSession(software, user, password);
					}
					if (showSettings) {
						FrmShowInformation.HideForm();
						// A bare -conf, stored as -1, opens settings at id 0.
						if (configId.Equals(-1)) {
							session.ShowSettingsDialog(0);
						}
						else {
							session.ShowSettingsDialog(configId);
						}
						this.exitCode = 2;
					}
					// Actions run in this fixed order regardless of argument order, and each
					// converts its result's State into exitCode.
					if (deleteOrder) {
						FrmShowInformation.ShowStatus(string.Concat("Effacement de la commande ", orderId));
						OrderFileWriter writer = new OrderFileWriter(fileResult, false, string.Empty, outputFolder, view, viewMode);
						this.exitCode = Convert.ToInt16(session.DeleteOrderStatus(orderId, writer).State);
					}
					// The pair -I and -gui is handled once here. Both flags are then cleared so
					// the separate incomplete and gui branches below skip.
					if (incomplete & gui) {
						OrderFileWriter writer = new OrderFileWriter(true, true, inputFile, outputFolder, inputIsOma, view, viewMode);
						incomplete = false;
						gui = false;
						this.exitCode = Convert.ToInt16(session.ProcessOrderBySoftware(null, writer).State);
					}
					if (incomplete) {
						OrderFileWriter writer = new OrderFileWriter(fileResult, true, inputFile, outputFolder, view, viewMode);
						this.exitCode = Convert.ToInt16(session.SendIncompleteOrder(null, writer).State);
					}
					if (gui) {
						// Used alone, -gui needs an order id from -id.
						if (orderId.Equals(string.Empty)) {
							this.SetError("Erreur arguments.", "L'identifiant de la commande n'a pas été précisé. (-id)");
						}
						else {
							OrderFileWriter writer = new OrderFileWriter(fileResult, false, string.Empty, outputFolder.Trim(), view, viewMode);
							this.exitCode = Convert.ToInt16(session.VerifyOrderInLogon(orderId, writer).State);
						}
					}
					if (loadOrder) {
						FrmShowInformation.ShowStatus(string.Concat("Récupération de la commande ", orderId));
						OrderFileWriter writer = new OrderFileWriter(true, false, string.Empty, outputFolder, view, viewMode);
						this.exitCode = Convert.ToInt16(session.RetrieveOrder(orderId, writer).State);
					}
					if (sendOrder) {
						OrderFileWriter writer = new OrderFileWriter(fileResult, true, inputFile, outputFolder, view, viewMode);
						this.exitCode = Convert.ToInt16(session.SendOrder(null, writer).State);
					}
					if (getStatus) {
						OrderFileWriter writer = new OrderFileWriter(fileResult, false, string.Empty, outputFolder, view, viewMode);
						this.exitCode = Convert.ToInt16(session.GetOrderStatus(orderId, writer).State);
					}
					// Starts the tray icon animation before calling StartHttpListener. Afterwards
					// the icon is hidden and exitRequested is set, so the next timer tick calls
					// Application.Exit.
					if (webService) {
						FrmShowInformation.CloseForm();
						this.animationTimer.Start();
						this.exitCode = Convert.ToInt16(session.StartHttpListener(port).State);
						this.notifyIcon.Visible = false;
						this.exitRequested = true;
					}
					if (validateXml) {
						// Validation passes an empty output folder to the writer, unlike the other
						// actions.
						OrderFileWriter writer = new OrderFileWriter(fileResult, false, inputFile, string.Empty, view, viewMode);
						this.exitCode = Convert.ToInt16(session.ValidateXmlFile(writer, xmlType).State);
					}
					session.Dispose();
				}
			}
		}
		catch (Exception exception) {
			// Any exception is recorded as a program error whose caption names this type and
			// method.
			this.SetError(string.Concat("Erreur programme. - ", this.GetType().Name, "-", MethodBase.GetCurrentMethod().ToString()), exception.Message);
		}
		// Only the last recorded error is displayed.
		if (this.hasError) {
			MessageBox.Show(this.errorMessage[1], this.errorMessage[0], MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
		return;
	}

	/// <summary>
	/// Splits at the first colon only: "-DC:C:\x" gives ["-DC", "C:\x"], while "-conf" and "-conf:"
	/// both give ["-conf"], because an empty value is dropped.
	/// </summary>
	private string[] SplitArgument(string a) {
		a = a.Trim();
		string[] parts = null;
		int index = a.IndexOf(':');
		if (index.Equals(-1)) {
			parts = new string[1];
			parts[0] = a;
		}
		else if (index.Equals(a.Length - 1)) {
			parts = new string[1];
			parts[0] = a.Substring(0, index);
		}
		else {
			parts = new string[2];
			parts[0] = a.Substring(0, index);
			parts[1] = a.Substring(index + 1);
		}
		return parts;
	}

	/// <summary>
	/// Hides the information form so the error box is not hidden behind it. Each call replaces the
	/// previous message.
	/// </summary>
	private void SetError(string a, string e) {
		FrmShowInformation.HideForm();
		this.hasError = true;
		this.errorMessage[0] = a;
		this.errorMessage[1] = e;
		return;
	}

	protected override void Dispose(bool a) {
		// Components are released only on an explicit dispose, not during finalization.
		if (a && this.components != null) {
			this.components.Dispose();
		}

		base.Dispose(a);
		return;
	}

	/// <summary>
	/// Builds the read-only help box and the tray icon. Load and FormClosing are wired here, so
	/// their handlers depend on this call from the constructor.
	/// </summary>
	private void InitializeComponent() {
		this.components = new Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
		this.rtbHelp = new System.Windows.Forms.RichTextBox();
		this.notifyIcon = new System.Windows.Forms.NotifyIcon(this.components);

		this.SuspendLayout();
		this.rtbHelp.Dock = DockStyle.Fill;
		this.rtbHelp.Location = new Point(0, 0);
		this.rtbHelp.Name = "rtbHelp";
		this.rtbHelp.ReadOnly = true;
		this.rtbHelp.Size = new System.Drawing.Size(600, 596);
		this.rtbHelp.TabIndex = 0;
		this.rtbHelp.Text = "";
		this.notifyIcon.BalloonTipText = "Logon Assistant ServerWeb";
		this.notifyIcon.BalloonTipTitle = "Logon Assistant";
		this.notifyIcon.Text = "Logon Assistant Serveur Web.";
        this.notifyIcon.Visible = true;
		this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		this.AutoScaleMode = AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(600, 596);
		
		this.Controls.Add(this.rtbHelp);
		this.FormBorderStyle = FormBorderStyle.Fixed3D;
		this.Icon = (Icon)resources.GetObject("$this.Icon");
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		Name = "FrmStart";
		this.Text = "Logon Assistant";
		this.WindowState = FormWindowState.Minimized;
        this.FormClosing += new FormClosingEventHandler(MainForm_FormClosing);
        this.Load += new System.EventHandler(MainForm_Load);
		this.ResumeLayout(false);
		return;
	}
}

namespace TableauDeBordOptimum
{
    partial class FrmAnalyse
    {
        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblTPI = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.lblTPA = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.lblPrixAvgVisiteLun = new System.Windows.Forms.Label();
            this.lblEtat = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lblObjectifCA = new System.Windows.Forms.Label();
            this.lblPourcent = new System.Windows.Forms.Label();
            this.lblObjectif = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.lblPrixAvgVisiteLen = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.lblAdresse1 = new System.Windows.Forms.Label();
            this.lblAdresse2 = new System.Windows.Forms.Label();
            this.lblCodePostal = new System.Windows.Forms.Label();
            this.lblNomEntreprise = new System.Windows.Forms.Label();
            this.lblEuroTPI = new System.Windows.Forms.Label();
            this.lblEuroTPA = new System.Windows.Forms.Label();
            this.lblEuroPMVLun = new System.Windows.Forms.Label();
            this.lblEuroPMVLen = new System.Windows.Forms.Label();
            this.dtpDateFin = new System.Windows.Forms.DateTimePicker();
            this.dtpDateDebut = new System.Windows.Forms.DateTimePicker();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.panelMap = new System.Windows.Forms.Panel();
            this.btnValidDate = new System.Windows.Forms.Button();
            this.btnPrint = new System.Windows.Forms.Button();
            this.btnValidObjectif = new System.Windows.Forms.Button();
            this.btnMap = new System.Windows.Forms.Button();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.flowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
            this.gpbObjectif = new System.Windows.Forms.GroupBox();
            this.gpbDate = new System.Windows.Forms.GroupBox();
            this.txtPourcent = new System.Windows.Forms.TextBox();
            this.tcAnalyse = new System.Windows.Forms.TabControl();
            this.tcCa = new System.Windows.Forms.TabControl();
            this.printDialog1 = new System.Windows.Forms.PrintDialog();
            this.pbChargementReports = new System.Windows.Forms.ProgressBar();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.webMap = new System.Windows.Forms.WebBrowser();
            this.rTxtBox_ctrl = new System.Windows.Forms.RichTextBox();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.crvCAGlobal = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerCaG = new System.Windows.Forms.Button();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.crvCAVendeur = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImpressionVendeur = new System.Windows.Forms.Button();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.crvCaConseiller = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImpressionConseiller = new System.Windows.Forms.Button();
            this.tpVendeurProduit = new System.Windows.Forms.TabPage();
            this.crvCaVendeurProduit = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImpressionVendeurProduit = new System.Windows.Forms.Button();
            this.tpConseillerProduit = new System.Windows.Forms.TabPage();
            this.crvCaConseillerProduit = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImpressionConseillerProduit = new System.Windows.Forms.Button();
            this.tpConseiller = new System.Windows.Forms.TabPage();
            this.crvCaProduit = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerProduit = new System.Windows.Forms.Button();
            this.tpLL = new System.Windows.Forms.TabPage();
            this.crvCaLl = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerLL = new System.Windows.Forms.Button();
            this.tpProvenance = new System.Windows.Forms.TabPage();
            this.crvCaProvenance = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerProvenance = new System.Windows.Forms.Button();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.crvMarque = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerMarque = new System.Windows.Forms.Button();
            this.label11 = new System.Windows.Forms.Label();
            this.cmbTopMarque = new System.Windows.Forms.ComboBox();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.crvMutuelle = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerMut = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.cmbTopMut = new System.Windows.Forms.ComboBox();
            this.tpParMutuelle = new System.Windows.Forms.TabPage();
            this.crvFournisseur = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImpressionFourn = new System.Windows.Forms.Button();
            this.label10 = new System.Windows.Forms.Label();
            this.cmbTopFourn = new System.Windows.Forms.ComboBox();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.crvAnalyseClientele = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerClient = new System.Windows.Forms.Button();
            this.tabPage7 = new System.Windows.Forms.TabPage();
            this.crvTranche = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerTranche = new System.Windows.Forms.Button();
            this.tpNC = new System.Windows.Forms.TabPage();
            this.crvNC = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerNc = new System.Windows.Forms.Button();
            this.tabPage8 = new System.Windows.Forms.TabPage();
            this.crvAnalyseLunettes = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnDossier = new System.Windows.Forms.Button();
            this.tabPage9 = new System.Windows.Forms.TabPage();
            this.crvAnalysePrescripteu = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerPres = new System.Windows.Forms.Button();
            this.label13 = new System.Windows.Forms.Label();
            this.cmbTopPres = new System.Windows.Forms.ComboBox();
            this.tpP = new System.Windows.Forms.TabPage();
            this.crvAnalyseDevis = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.btnImprimerDevis = new System.Windows.Forms.Button();
            this.CrChiffreDaffaire1 = new TableauDeBordOptimum.CrChiffreDaffaire();
            this.CrChiffreDaffaireVendeur1 = new TableauDeBordOptimum.CrChiffreDaffaireVendeur();
            this.panel4.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.tcCa.SuspendLayout();
            this.tcAnalyse.SuspendLayout();
            this.panelMap.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel4
            // 
            this.panel4.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(1280, 150);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Location = new System.Drawing.Point(8, 8);
            this.pictureBox1.Size = new System.Drawing.Size(64, 64);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabStop = false;
            this.panel4.Controls.Add(this.pictureBox1);
            // 
            // lblNomEntreprise
            // 
            this.lblNomEntreprise.AutoSize = true;
            this.lblNomEntreprise.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblNomEntreprise.Location = new System.Drawing.Point(80, 8);
            this.lblNomEntreprise.Name = "lblNomEntreprise";
            this.lblNomEntreprise.Text = "";
            this.panel4.Controls.Add(this.lblNomEntreprise);
            // 
            // lblAdresse1
            // 
            this.lblAdresse1.AutoSize = true;
            this.lblAdresse1.Location = new System.Drawing.Point(80, 30);
            this.lblAdresse1.Name = "lblAdresse1";
            this.lblAdresse1.Text = "";
            this.panel4.Controls.Add(this.lblAdresse1);
            // 
            // lblAdresse2
            // 
            this.lblAdresse2.AutoSize = true;
            this.lblAdresse2.Location = new System.Drawing.Point(80, 48);
            this.lblAdresse2.Name = "lblAdresse2";
            this.lblAdresse2.Text = "";
            this.panel4.Controls.Add(this.lblAdresse2);
            // 
            // lblCodePostal
            // 
            this.lblCodePostal.AutoSize = true;
            this.lblCodePostal.Location = new System.Drawing.Point(80, 66);
            this.lblCodePostal.Name = "lblCodePostal";
            this.lblCodePostal.Text = "";
            this.panel4.Controls.Add(this.lblCodePostal);
            // 
            // gpbDate
            // 
            this.gpbDate.Location = new System.Drawing.Point(300, 4);
            this.gpbDate.Size = new System.Drawing.Size(330, 80);
            this.gpbDate.Name = "gpbDate";
            this.gpbDate.Text = "Période";
            this.panel4.Controls.Add(this.gpbDate);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(8, 24);
            this.label1.Name = "label1";
            this.label1.Text = "Du :";
            this.gpbDate.Controls.Add(this.label1);
            // 
            // dtpDateDebut
            // 
            this.dtpDateDebut.Location = new System.Drawing.Point(45, 20);
            this.dtpDateDebut.Size = new System.Drawing.Size(110, 20);
            this.dtpDateDebut.Name = "dtpDateDebut";
            this.dtpDateDebut.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.gpbDate.Controls.Add(this.dtpDateDebut);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(165, 24);
            this.label2.Name = "label2";
            this.label2.Text = "Au :";
            this.gpbDate.Controls.Add(this.label2);
            // 
            // dtpDateFin
            // 
            this.dtpDateFin.Location = new System.Drawing.Point(200, 20);
            this.dtpDateFin.Size = new System.Drawing.Size(110, 20);
            this.dtpDateFin.Name = "dtpDateFin";
            this.dtpDateFin.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.gpbDate.Controls.Add(this.dtpDateFin);
            // 
            // btnValidDate
            // 
            this.btnValidDate.Location = new System.Drawing.Point(200, 48);
            this.btnValidDate.Size = new System.Drawing.Size(110, 24);
            this.btnValidDate.Name = "btnValidDate";
            this.btnValidDate.Text = "Valider";
            this.btnValidDate.UseVisualStyleBackColor = true;
            this.btnValidDate.Click += new System.EventHandler(this.btnValidDate_Click);
            this.gpbDate.Controls.Add(this.btnValidDate);
            // 
            // gpbObjectif
            // 
            this.gpbObjectif.Location = new System.Drawing.Point(640, 4);
            this.gpbObjectif.Size = new System.Drawing.Size(330, 80);
            this.gpbObjectif.Name = "gpbObjectif";
            this.gpbObjectif.Text = "Objectif de chiffre d'affaire";
            this.panel4.Controls.Add(this.gpbObjectif);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(8, 22);
            this.label9.Name = "label9";
            this.label9.Text = "Objectif :";
            this.gpbObjectif.Controls.Add(this.label9);
            // 
            // lblObjectifCA
            // 
            this.lblObjectifCA.AutoSize = true;
            this.lblObjectifCA.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblObjectifCA.Location = new System.Drawing.Point(80, 22);
            this.lblObjectifCA.Name = "lblObjectifCA";
            this.lblObjectifCA.Text = "";
            this.gpbObjectif.Controls.Add(this.lblObjectifCA);
            // 
            // lblObjectif
            // 
            this.lblObjectif.AutoSize = true;
            this.lblObjectif.Location = new System.Drawing.Point(8, 50);
            this.lblObjectif.Name = "lblObjectif";
            this.lblObjectif.Text = "Progression (%) :";
            this.gpbObjectif.Controls.Add(this.lblObjectif);
            // 
            // txtPourcent
            // 
            this.txtPourcent.Location = new System.Drawing.Point(110, 47);
            this.txtPourcent.Size = new System.Drawing.Size(50, 20);
            this.txtPourcent.Name = "txtPourcent";
            this.txtPourcent.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPourcent_KeyDown);
            this.txtPourcent.TextChanged += new System.EventHandler(this.txtPourcent_TextChanged);
            this.gpbObjectif.Controls.Add(this.txtPourcent);
            // 
            // lblPourcent
            // 
            this.lblPourcent.AutoSize = true;
            this.lblPourcent.Location = new System.Drawing.Point(162, 50);
            this.lblPourcent.Name = "lblPourcent";
            this.lblPourcent.Text = "%";
            this.gpbObjectif.Controls.Add(this.lblPourcent);
            // 
            // btnValidObjectif
            // 
            this.btnValidObjectif.Location = new System.Drawing.Point(200, 45);
            this.btnValidObjectif.Size = new System.Drawing.Size(110, 24);
            this.btnValidObjectif.Name = "btnValidObjectif";
            this.btnValidObjectif.Text = "Valider";
            this.btnValidObjectif.UseVisualStyleBackColor = true;
            this.btnValidObjectif.Click += new System.EventHandler(this.btnValiderObjectif_Click);
            this.gpbObjectif.Controls.Add(this.btnValidObjectif);
            // 
            // btnPrint
            // 
            this.btnPrint.Location = new System.Drawing.Point(980, 10);
            this.btnPrint.Size = new System.Drawing.Size(90, 30);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Text = "Imprimer";
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            this.panel4.Controls.Add(this.btnPrint);
            // 
            // btnMap
            // 
            this.btnMap.Location = new System.Drawing.Point(980, 48);
            this.btnMap.Size = new System.Drawing.Size(90, 30);
            this.btnMap.Name = "btnMap";
            this.btnMap.Text = "&Map";
            this.btnMap.UseVisualStyleBackColor = true;
            this.btnMap.Click += new System.EventHandler(this.btnMap_Click);
            this.panel4.Controls.Add(this.btnMap);
            // 
            // lblEtat
            // 
            this.lblEtat.AutoSize = true;
            this.lblEtat.Location = new System.Drawing.Point(1080, 18);
            this.lblEtat.Name = "lblEtat";
            this.lblEtat.Text = "";
            this.panel4.Controls.Add(this.lblEtat);
            // 
            // pbChargementReports
            // 
            this.pbChargementReports.Location = new System.Drawing.Point(1080, 48);
            this.pbChargementReports.Size = new System.Drawing.Size(180, 20);
            this.pbChargementReports.Name = "pbChargementReports";
            this.panel4.Controls.Add(this.pbChargementReports);
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Location = new System.Drawing.Point(8, 90);
            this.flowLayoutPanel1.Size = new System.Drawing.Size(620, 56);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.panel4.Controls.Add(this.flowLayoutPanel1);
            // 
            // flowLayoutPanel2
            // 
            this.flowLayoutPanel2.Location = new System.Drawing.Point(640, 90);
            this.flowLayoutPanel2.Size = new System.Drawing.Size(620, 56);
            this.flowLayoutPanel2.Name = "flowLayoutPanel2";
            this.panel4.Controls.Add(this.flowLayoutPanel2);
            // 
            // panel2
            // 
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Size = new System.Drawing.Size(300, 50);
            this.panel2.Name = "panel2";
            this.flowLayoutPanel1.Controls.Add(this.panel2);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(4, 4);
            this.label5.Name = "label5";
            this.label5.Text = "Tiers payant impayé (DEC) :";
            this.panel2.Controls.Add(this.label5);
            // 
            // lblTPI
            // 
            this.lblTPI.AutoSize = true;
            this.lblTPI.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblTPI.Location = new System.Drawing.Point(4, 24);
            this.lblTPI.Name = "lblTPI";
            this.lblTPI.Text = "";
            this.panel2.Controls.Add(this.lblTPI);
            // 
            // lblEuroTPI
            // 
            this.lblEuroTPI.AutoSize = true;
            this.lblEuroTPI.Location = new System.Drawing.Point(120, 24);
            this.lblEuroTPI.Name = "lblEuroTPI";
            this.lblEuroTPI.Text = "€";
            this.panel2.Controls.Add(this.lblEuroTPI);
            this.lblEuroTPI.Visible = false;
            // 
            // panel3
            // 
            this.panel3.Location = new System.Drawing.Point(0, 0);
            this.panel3.Size = new System.Drawing.Size(300, 50);
            this.panel3.Name = "panel3";
            this.flowLayoutPanel1.Controls.Add(this.panel3);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(4, 4);
            this.label7.Name = "label7";
            this.label7.Text = "Tiers payant en attente (AVM) :";
            this.panel3.Controls.Add(this.label7);
            // 
            // lblTPA
            // 
            this.lblTPA.AutoSize = true;
            this.lblTPA.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblTPA.Location = new System.Drawing.Point(4, 24);
            this.lblTPA.Name = "lblTPA";
            this.lblTPA.Text = "";
            this.panel3.Controls.Add(this.lblTPA);
            // 
            // lblEuroTPA
            // 
            this.lblEuroTPA.AutoSize = true;
            this.lblEuroTPA.Location = new System.Drawing.Point(120, 24);
            this.lblEuroTPA.Name = "lblEuroTPA";
            this.lblEuroTPA.Text = "€";
            this.panel3.Controls.Add(this.lblEuroTPA);
            this.lblEuroTPA.Visible = false;
            // 
            // panel5
            // 
            this.panel5.Location = new System.Drawing.Point(0, 0);
            this.panel5.Size = new System.Drawing.Size(300, 50);
            this.panel5.Name = "panel5";
            this.flowLayoutPanel2.Controls.Add(this.panel5);
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(4, 4);
            this.label12.Name = "label12";
            this.label12.Text = "Prix moyen visite lunettes :";
            this.panel5.Controls.Add(this.label12);
            // 
            // lblPrixAvgVisiteLun
            // 
            this.lblPrixAvgVisiteLun.AutoSize = true;
            this.lblPrixAvgVisiteLun.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblPrixAvgVisiteLun.Location = new System.Drawing.Point(4, 24);
            this.lblPrixAvgVisiteLun.Name = "lblPrixAvgVisiteLun";
            this.lblPrixAvgVisiteLun.Text = "";
            this.panel5.Controls.Add(this.lblPrixAvgVisiteLun);
            // 
            // lblEuroPMVLun
            // 
            this.lblEuroPMVLun.AutoSize = true;
            this.lblEuroPMVLun.Location = new System.Drawing.Point(120, 24);
            this.lblEuroPMVLun.Name = "lblEuroPMVLun";
            this.lblEuroPMVLun.Text = "€";
            this.panel5.Controls.Add(this.lblEuroPMVLun);
            this.lblEuroPMVLun.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Size = new System.Drawing.Size(300, 50);
            this.panel1.Name = "panel1";
            this.flowLayoutPanel2.Controls.Add(this.panel1);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(4, 4);
            this.label15.Name = "label15";
            this.label15.Text = "Prix moyen visite lentilles :";
            this.panel1.Controls.Add(this.label15);
            // 
            // lblPrixAvgVisiteLen
            // 
            this.lblPrixAvgVisiteLen.AutoSize = true;
            this.lblPrixAvgVisiteLen.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblPrixAvgVisiteLen.Location = new System.Drawing.Point(4, 24);
            this.lblPrixAvgVisiteLen.Name = "lblPrixAvgVisiteLen";
            this.lblPrixAvgVisiteLen.Text = "";
            this.panel1.Controls.Add(this.lblPrixAvgVisiteLen);
            // 
            // lblEuroPMVLen
            // 
            this.lblEuroPMVLen.AutoSize = true;
            this.lblEuroPMVLen.Location = new System.Drawing.Point(120, 24);
            this.lblEuroPMVLen.Name = "lblEuroPMVLen";
            this.lblEuroPMVLen.Text = "€";
            this.panel1.Controls.Add(this.lblEuroPMVLen);
            this.lblEuroPMVLen.Visible = false;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(0, 0);
            this.label8.Name = "label8";
            this.label8.Text = "";
            this.panel3.Controls.Add(this.label8);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(0, 0);
            this.label3.Name = "label3";
            this.label3.Text = "";
            this.panel4.Controls.Add(this.label3);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(0, 0);
            this.label6.Name = "label6";
            this.label6.Text = "";
            this.panel4.Controls.Add(this.label6);
            // 
            // tcCa
            // 
            this.tcCa.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tcCa.Name = "tcCa";
            this.tcCa.SelectedIndex = 0;
            this.tcCa.Controls.Add(this.tabPage1);
            this.tcCa.Controls.Add(this.tabPage2);
            this.tcCa.Controls.Add(this.tabPage3);
            this.tcCa.Controls.Add(this.tpVendeurProduit);
            this.tcCa.Controls.Add(this.tpConseillerProduit);
            this.tcCa.Controls.Add(this.tpConseiller);
            this.tcCa.Controls.Add(this.tpLL);
            this.tcCa.Controls.Add(this.tpProvenance);
            // 
            // tabPage1
            // 
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Text = "CA Global";
            this.tabPage1.UseVisualStyleBackColor = true;
            this.tabPage1.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCAGlobal
            // 
            this.crvCAGlobal.ActiveViewIndex = -1;
            this.crvCAGlobal.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCAGlobal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCAGlobal.DisplayStatusBar = false;
            this.crvCAGlobal.DisplayToolbar = false;
            this.crvCAGlobal.EnableDrillDown = false;
            this.crvCAGlobal.EnableToolTips = false;
            this.crvCAGlobal.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCAGlobal.Location = new System.Drawing.Point(3, 34);
            this.crvCAGlobal.Size = new System.Drawing.Size(600, 560);
            this.crvCAGlobal.Name = "crvCAGlobal";
            this.tabPage1.Controls.Add(this.crvCAGlobal);
            // 
            // btnImprimerCaG
            // 
            this.btnImprimerCaG.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerCaG.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerCaG.Name = "btnImprimerCaG";
            this.btnImprimerCaG.Text = "Imprimer";
            this.btnImprimerCaG.UseVisualStyleBackColor = true;
            this.btnImprimerCaG.Click += new System.EventHandler(this.btnImprimerCaG_Click);
            this.tabPage1.Controls.Add(this.btnImprimerCaG);
            // 
            // tabPage2
            // 
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Text = "CA Vendeurs";
            this.tabPage2.UseVisualStyleBackColor = true;
            this.tabPage2.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCAVendeur
            // 
            this.crvCAVendeur.ActiveViewIndex = -1;
            this.crvCAVendeur.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCAVendeur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCAVendeur.DisplayStatusBar = false;
            this.crvCAVendeur.DisplayToolbar = false;
            this.crvCAVendeur.EnableDrillDown = false;
            this.crvCAVendeur.EnableToolTips = false;
            this.crvCAVendeur.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCAVendeur.Location = new System.Drawing.Point(3, 34);
            this.crvCAVendeur.Size = new System.Drawing.Size(600, 560);
            this.crvCAVendeur.Name = "crvCAVendeur";
            this.tabPage2.Controls.Add(this.crvCAVendeur);
            // 
            // btnImpressionVendeur
            // 
            this.btnImpressionVendeur.Location = new System.Drawing.Point(3, 4);
            this.btnImpressionVendeur.Size = new System.Drawing.Size(90, 24);
            this.btnImpressionVendeur.Name = "btnImpressionVendeur";
            this.btnImpressionVendeur.Text = "Imprimer";
            this.btnImpressionVendeur.UseVisualStyleBackColor = true;
            this.btnImpressionVendeur.Click += new System.EventHandler(this.btnImpressionVendeur_Click);
            this.tabPage2.Controls.Add(this.btnImpressionVendeur);
            // 
            // tabPage3
            // 
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Text = "CA Conseillers";
            this.tabPage3.UseVisualStyleBackColor = true;
            this.tabPage3.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaConseiller
            // 
            this.crvCaConseiller.ActiveViewIndex = -1;
            this.crvCaConseiller.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaConseiller.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaConseiller.DisplayStatusBar = false;
            this.crvCaConseiller.DisplayToolbar = false;
            this.crvCaConseiller.EnableDrillDown = false;
            this.crvCaConseiller.EnableToolTips = false;
            this.crvCaConseiller.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaConseiller.Location = new System.Drawing.Point(3, 34);
            this.crvCaConseiller.Size = new System.Drawing.Size(600, 560);
            this.crvCaConseiller.Name = "crvCaConseiller";
            this.tabPage3.Controls.Add(this.crvCaConseiller);
            // 
            // btnImpressionConseiller
            // 
            this.btnImpressionConseiller.Location = new System.Drawing.Point(3, 4);
            this.btnImpressionConseiller.Size = new System.Drawing.Size(90, 24);
            this.btnImpressionConseiller.Name = "btnImpressionConseiller";
            this.btnImpressionConseiller.Text = "Imprimer";
            this.btnImpressionConseiller.UseVisualStyleBackColor = true;
            this.btnImpressionConseiller.Click += new System.EventHandler(this.btnImpressionConseiller_Click);
            this.tabPage3.Controls.Add(this.btnImpressionConseiller);
            // 
            // tpVendeurProduit
            // 
            this.tpVendeurProduit.Name = "tpVendeurProduit";
            this.tpVendeurProduit.Text = "Vendeurs / Produits";
            this.tpVendeurProduit.UseVisualStyleBackColor = true;
            this.tpVendeurProduit.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaVendeurProduit
            // 
            this.crvCaVendeurProduit.ActiveViewIndex = -1;
            this.crvCaVendeurProduit.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaVendeurProduit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaVendeurProduit.DisplayStatusBar = false;
            this.crvCaVendeurProduit.DisplayToolbar = false;
            this.crvCaVendeurProduit.EnableDrillDown = false;
            this.crvCaVendeurProduit.EnableToolTips = false;
            this.crvCaVendeurProduit.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaVendeurProduit.Location = new System.Drawing.Point(3, 34);
            this.crvCaVendeurProduit.Size = new System.Drawing.Size(600, 560);
            this.crvCaVendeurProduit.Name = "crvCaVendeurProduit";
            this.tpVendeurProduit.Controls.Add(this.crvCaVendeurProduit);
            // 
            // btnImpressionVendeurProduit
            // 
            this.btnImpressionVendeurProduit.Location = new System.Drawing.Point(3, 4);
            this.btnImpressionVendeurProduit.Size = new System.Drawing.Size(90, 24);
            this.btnImpressionVendeurProduit.Name = "btnImpressionVendeurProduit";
            this.btnImpressionVendeurProduit.Text = "Imprimer";
            this.btnImpressionVendeurProduit.UseVisualStyleBackColor = true;
            this.btnImpressionVendeurProduit.Click += new System.EventHandler(this.btnImpressionVendeurProduit_Click);
            this.tpVendeurProduit.Controls.Add(this.btnImpressionVendeurProduit);
            // 
            // tpConseillerProduit
            // 
            this.tpConseillerProduit.Name = "tpConseillerProduit";
            this.tpConseillerProduit.Text = "Conseillers / Produits";
            this.tpConseillerProduit.UseVisualStyleBackColor = true;
            this.tpConseillerProduit.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaConseillerProduit
            // 
            this.crvCaConseillerProduit.ActiveViewIndex = -1;
            this.crvCaConseillerProduit.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaConseillerProduit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaConseillerProduit.DisplayStatusBar = false;
            this.crvCaConseillerProduit.DisplayToolbar = false;
            this.crvCaConseillerProduit.EnableDrillDown = false;
            this.crvCaConseillerProduit.EnableToolTips = false;
            this.crvCaConseillerProduit.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaConseillerProduit.Location = new System.Drawing.Point(3, 34);
            this.crvCaConseillerProduit.Size = new System.Drawing.Size(600, 560);
            this.crvCaConseillerProduit.Name = "crvCaConseillerProduit";
            this.tpConseillerProduit.Controls.Add(this.crvCaConseillerProduit);
            // 
            // btnImpressionConseillerProduit
            // 
            this.btnImpressionConseillerProduit.Location = new System.Drawing.Point(3, 4);
            this.btnImpressionConseillerProduit.Size = new System.Drawing.Size(90, 24);
            this.btnImpressionConseillerProduit.Name = "btnImpressionConseillerProduit";
            this.btnImpressionConseillerProduit.Text = "Imprimer";
            this.btnImpressionConseillerProduit.UseVisualStyleBackColor = true;
            this.btnImpressionConseillerProduit.Click += new System.EventHandler(this.btnImpressionConseillerProduit_Click);
            this.tpConseillerProduit.Controls.Add(this.btnImpressionConseillerProduit);
            // 
            // tpConseiller
            // 
            this.tpConseiller.Name = "tpConseiller";
            this.tpConseiller.Text = "Produits";
            this.tpConseiller.UseVisualStyleBackColor = true;
            this.tpConseiller.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaProduit
            // 
            this.crvCaProduit.ActiveViewIndex = -1;
            this.crvCaProduit.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaProduit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaProduit.DisplayStatusBar = false;
            this.crvCaProduit.DisplayToolbar = false;
            this.crvCaProduit.EnableDrillDown = false;
            this.crvCaProduit.EnableToolTips = false;
            this.crvCaProduit.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaProduit.Location = new System.Drawing.Point(3, 34);
            this.crvCaProduit.Size = new System.Drawing.Size(600, 560);
            this.crvCaProduit.Name = "crvCaProduit";
            this.tpConseiller.Controls.Add(this.crvCaProduit);
            // 
            // btnImprimerProduit
            // 
            this.btnImprimerProduit.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerProduit.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerProduit.Name = "btnImprimerProduit";
            this.btnImprimerProduit.Text = "Imprimer";
            this.btnImprimerProduit.UseVisualStyleBackColor = true;
            this.btnImprimerProduit.Click += new System.EventHandler(this.btnImprimerProduit_Click);
            this.tpConseiller.Controls.Add(this.btnImprimerProduit);
            // 
            // tpLL
            // 
            this.tpLL.Name = "tpLL";
            this.tpLL.Text = "Lunettes / Lentilles";
            this.tpLL.UseVisualStyleBackColor = true;
            this.tpLL.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaLl
            // 
            this.crvCaLl.ActiveViewIndex = -1;
            this.crvCaLl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaLl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaLl.DisplayStatusBar = false;
            this.crvCaLl.DisplayToolbar = false;
            this.crvCaLl.EnableDrillDown = false;
            this.crvCaLl.EnableToolTips = false;
            this.crvCaLl.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaLl.Location = new System.Drawing.Point(3, 34);
            this.crvCaLl.Size = new System.Drawing.Size(600, 560);
            this.crvCaLl.Name = "crvCaLl";
            this.tpLL.Controls.Add(this.crvCaLl);
            // 
            // btnImprimerLL
            // 
            this.btnImprimerLL.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerLL.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerLL.Name = "btnImprimerLL";
            this.btnImprimerLL.Text = "Imprimer";
            this.btnImprimerLL.UseVisualStyleBackColor = true;
            this.btnImprimerLL.Click += new System.EventHandler(this.btnImprimerLL_Click);
            this.tpLL.Controls.Add(this.btnImprimerLL);
            // 
            // tpProvenance
            // 
            this.tpProvenance.Name = "tpProvenance";
            this.tpProvenance.Text = "Provenances";
            this.tpProvenance.UseVisualStyleBackColor = true;
            this.tpProvenance.Size = new System.Drawing.Size(606, 597);
            // 
            // crvCaProvenance
            // 
            this.crvCaProvenance.ActiveViewIndex = -1;
            this.crvCaProvenance.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvCaProvenance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvCaProvenance.DisplayStatusBar = false;
            this.crvCaProvenance.DisplayToolbar = false;
            this.crvCaProvenance.EnableDrillDown = false;
            this.crvCaProvenance.EnableToolTips = false;
            this.crvCaProvenance.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvCaProvenance.Location = new System.Drawing.Point(3, 34);
            this.crvCaProvenance.Size = new System.Drawing.Size(600, 560);
            this.crvCaProvenance.Name = "crvCaProvenance";
            this.tpProvenance.Controls.Add(this.crvCaProvenance);
            // 
            // btnImprimerProvenance
            // 
            this.btnImprimerProvenance.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerProvenance.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerProvenance.Name = "btnImprimerProvenance";
            this.btnImprimerProvenance.Text = "Imprimer";
            this.btnImprimerProvenance.UseVisualStyleBackColor = true;
            this.btnImprimerProvenance.Click += new System.EventHandler(this.btnImprimerProvenance_Click);
            this.tpProvenance.Controls.Add(this.btnImprimerProvenance);
            // 
            // tcAnalyse
            // 
            this.tcAnalyse.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tcAnalyse.Name = "tcAnalyse";
            this.tcAnalyse.SelectedIndex = 0;
            this.tcAnalyse.Controls.Add(this.tabPage4);
            this.tcAnalyse.Controls.Add(this.tabPage5);
            this.tcAnalyse.Controls.Add(this.tpParMutuelle);
            this.tcAnalyse.Controls.Add(this.tabPage6);
            this.tcAnalyse.Controls.Add(this.tabPage7);
            this.tcAnalyse.Controls.Add(this.tpNC);
            this.tcAnalyse.Controls.Add(this.tabPage8);
            this.tcAnalyse.Controls.Add(this.tabPage9);
            this.tcAnalyse.Controls.Add(this.tpP);
            // 
            // tabPage4
            // 
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Text = "Marques";
            this.tabPage4.UseVisualStyleBackColor = true;
            this.tabPage4.Size = new System.Drawing.Size(606, 597);
            // 
            // crvMarque
            // 
            this.crvMarque.ActiveViewIndex = -1;
            this.crvMarque.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvMarque.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvMarque.DisplayStatusBar = false;
            this.crvMarque.DisplayToolbar = false;
            this.crvMarque.EnableDrillDown = false;
            this.crvMarque.EnableToolTips = false;
            this.crvMarque.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvMarque.Location = new System.Drawing.Point(3, 34);
            this.crvMarque.Size = new System.Drawing.Size(600, 560);
            this.crvMarque.Name = "crvMarque";
            this.tabPage4.Controls.Add(this.crvMarque);
            // 
            // btnImprimerMarque
            // 
            this.btnImprimerMarque.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerMarque.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerMarque.Name = "btnImprimerMarque";
            this.btnImprimerMarque.Text = "Imprimer";
            this.btnImprimerMarque.UseVisualStyleBackColor = true;
            this.btnImprimerMarque.Click += new System.EventHandler(this.btnImprimerMarque_Click);
            this.tabPage4.Controls.Add(this.btnImprimerMarque);
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(110, 9);
            this.label11.Name = "label11";
            this.label11.Text = "Top :";
            this.tabPage4.Controls.Add(this.label11);
            // 
            // cmbTopMarque
            // 
            this.cmbTopMarque.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTopMarque.Items.AddRange(new object[] { "3", "5", "10", "15", "20", "30" });
            this.cmbTopMarque.SelectedIndex = 2;
            this.cmbTopMarque.Location = new System.Drawing.Point(150, 5);
            this.cmbTopMarque.Size = new System.Drawing.Size(60, 21);
            this.cmbTopMarque.Name = "cmbTopMarque";
            this.cmbTopMarque.SelectedIndexChanged += new System.EventHandler(this.cmbTopMarque_SelectedIndexChanged);
            this.tabPage4.Controls.Add(this.cmbTopMarque);
            // 
            // tabPage5
            // 
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Text = "Mutuelles";
            this.tabPage5.UseVisualStyleBackColor = true;
            this.tabPage5.Size = new System.Drawing.Size(606, 597);
            // 
            // crvMutuelle
            // 
            this.crvMutuelle.ActiveViewIndex = -1;
            this.crvMutuelle.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvMutuelle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvMutuelle.DisplayStatusBar = false;
            this.crvMutuelle.DisplayToolbar = false;
            this.crvMutuelle.EnableDrillDown = false;
            this.crvMutuelle.EnableToolTips = false;
            this.crvMutuelle.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvMutuelle.Location = new System.Drawing.Point(3, 34);
            this.crvMutuelle.Size = new System.Drawing.Size(600, 560);
            this.crvMutuelle.Name = "crvMutuelle";
            this.tabPage5.Controls.Add(this.crvMutuelle);
            // 
            // btnImprimerMut
            // 
            this.btnImprimerMut.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerMut.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerMut.Name = "btnImprimerMut";
            this.btnImprimerMut.Text = "Imprimer";
            this.btnImprimerMut.UseVisualStyleBackColor = true;
            this.btnImprimerMut.Click += new System.EventHandler(this.btnImprimerMut_Click);
            this.tabPage5.Controls.Add(this.btnImprimerMut);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(110, 9);
            this.label4.Name = "label4";
            this.label4.Text = "Top :";
            this.tabPage5.Controls.Add(this.label4);
            // 
            // cmbTopMut
            // 
            this.cmbTopMut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTopMut.Items.AddRange(new object[] { "3", "5", "10", "15", "20", "30" });
            this.cmbTopMut.SelectedIndex = 2;
            this.cmbTopMut.Location = new System.Drawing.Point(150, 5);
            this.cmbTopMut.Size = new System.Drawing.Size(60, 21);
            this.cmbTopMut.Name = "cmbTopMut";
            this.cmbTopMut.SelectedIndexChanged += new System.EventHandler(this.cmbTopMut_SelectedIndexChanged_1);
            this.tabPage5.Controls.Add(this.cmbTopMut);
            // 
            // tpParMutuelle
            // 
            this.tpParMutuelle.Name = "tpParMutuelle";
            this.tpParMutuelle.Text = "Fournisseurs";
            this.tpParMutuelle.UseVisualStyleBackColor = true;
            this.tpParMutuelle.Size = new System.Drawing.Size(606, 597);
            // 
            // crvFournisseur
            // 
            this.crvFournisseur.ActiveViewIndex = -1;
            this.crvFournisseur.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvFournisseur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvFournisseur.DisplayStatusBar = false;
            this.crvFournisseur.DisplayToolbar = false;
            this.crvFournisseur.EnableDrillDown = false;
            this.crvFournisseur.EnableToolTips = false;
            this.crvFournisseur.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvFournisseur.Location = new System.Drawing.Point(3, 34);
            this.crvFournisseur.Size = new System.Drawing.Size(600, 560);
            this.crvFournisseur.Name = "crvFournisseur";
            this.tpParMutuelle.Controls.Add(this.crvFournisseur);
            // 
            // btnImpressionFourn
            // 
            this.btnImpressionFourn.Location = new System.Drawing.Point(3, 4);
            this.btnImpressionFourn.Size = new System.Drawing.Size(90, 24);
            this.btnImpressionFourn.Name = "btnImpressionFourn";
            this.btnImpressionFourn.Text = "Imprimer";
            this.btnImpressionFourn.UseVisualStyleBackColor = true;
            this.btnImpressionFourn.Click += new System.EventHandler(this.btnImpressionFourn_Click);
            this.tpParMutuelle.Controls.Add(this.btnImpressionFourn);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(110, 9);
            this.label10.Name = "label10";
            this.label10.Text = "Top :";
            this.tpParMutuelle.Controls.Add(this.label10);
            // 
            // cmbTopFourn
            // 
            this.cmbTopFourn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTopFourn.Items.AddRange(new object[] { "3", "5", "10", "15", "20", "30" });
            this.cmbTopFourn.SelectedIndex = 2;
            this.cmbTopFourn.Location = new System.Drawing.Point(150, 5);
            this.cmbTopFourn.Size = new System.Drawing.Size(60, 21);
            this.cmbTopFourn.Name = "cmbTopFourn";
            this.cmbTopFourn.SelectedIndexChanged += new System.EventHandler(this.cmbTopFourn_SelectedIndexChanged_1);
            this.tpParMutuelle.Controls.Add(this.cmbTopFourn);
            // 
            // tabPage6
            // 
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Text = "Clientèle";
            this.tabPage6.UseVisualStyleBackColor = true;
            this.tabPage6.Size = new System.Drawing.Size(606, 597);
            // 
            // crvAnalyseClientele
            // 
            this.crvAnalyseClientele.ActiveViewIndex = -1;
            this.crvAnalyseClientele.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvAnalyseClientele.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvAnalyseClientele.DisplayStatusBar = false;
            this.crvAnalyseClientele.DisplayToolbar = false;
            this.crvAnalyseClientele.EnableDrillDown = false;
            this.crvAnalyseClientele.EnableToolTips = false;
            this.crvAnalyseClientele.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvAnalyseClientele.Location = new System.Drawing.Point(3, 34);
            this.crvAnalyseClientele.Size = new System.Drawing.Size(600, 560);
            this.crvAnalyseClientele.Name = "crvAnalyseClientele";
            this.tabPage6.Controls.Add(this.crvAnalyseClientele);
            // 
            // btnImprimerClient
            // 
            this.btnImprimerClient.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerClient.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerClient.Name = "btnImprimerClient";
            this.btnImprimerClient.Text = "Imprimer";
            this.btnImprimerClient.UseVisualStyleBackColor = true;
            this.btnImprimerClient.Click += new System.EventHandler(this.btnImprimerClient_Click);
            this.tabPage6.Controls.Add(this.btnImprimerClient);
            // 
            // tabPage7
            // 
            this.tabPage7.Name = "tabPage7";
            this.tabPage7.Text = "Tranches d'âge";
            this.tabPage7.UseVisualStyleBackColor = true;
            this.tabPage7.Size = new System.Drawing.Size(606, 597);
            // 
            // crvTranche
            // 
            this.crvTranche.ActiveViewIndex = -1;
            this.crvTranche.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvTranche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvTranche.DisplayStatusBar = false;
            this.crvTranche.DisplayToolbar = false;
            this.crvTranche.EnableDrillDown = false;
            this.crvTranche.EnableToolTips = false;
            this.crvTranche.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvTranche.Location = new System.Drawing.Point(3, 34);
            this.crvTranche.Size = new System.Drawing.Size(600, 560);
            this.crvTranche.Name = "crvTranche";
            this.tabPage7.Controls.Add(this.crvTranche);
            // 
            // btnImprimerTranche
            // 
            this.btnImprimerTranche.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerTranche.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerTranche.Name = "btnImprimerTranche";
            this.btnImprimerTranche.Text = "Imprimer";
            this.btnImprimerTranche.UseVisualStyleBackColor = true;
            this.btnImprimerTranche.Click += new System.EventHandler(this.btnImprimerTranche_Click);
            this.tabPage7.Controls.Add(this.btnImprimerTranche);
            // 
            // tpNC
            // 
            this.tpNC.Name = "tpNC";
            this.tpNC.Text = "Nouveaux clients";
            this.tpNC.UseVisualStyleBackColor = true;
            this.tpNC.Size = new System.Drawing.Size(606, 597);
            // 
            // crvNC
            // 
            this.crvNC.ActiveViewIndex = -1;
            this.crvNC.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvNC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvNC.DisplayStatusBar = false;
            this.crvNC.DisplayToolbar = false;
            this.crvNC.EnableDrillDown = false;
            this.crvNC.EnableToolTips = false;
            this.crvNC.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvNC.Location = new System.Drawing.Point(3, 34);
            this.crvNC.Size = new System.Drawing.Size(600, 560);
            this.crvNC.Name = "crvNC";
            this.tpNC.Controls.Add(this.crvNC);
            // 
            // btnImprimerNc
            // 
            this.btnImprimerNc.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerNc.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerNc.Name = "btnImprimerNc";
            this.btnImprimerNc.Text = "Imprimer";
            this.btnImprimerNc.UseVisualStyleBackColor = true;
            this.btnImprimerNc.Click += new System.EventHandler(this.btnImprimerNc_Click);
            this.tpNC.Controls.Add(this.btnImprimerNc);
            // 
            // tabPage8
            // 
            this.tabPage8.Name = "tabPage8";
            this.tabPage8.Text = "Dossiers";
            this.tabPage8.UseVisualStyleBackColor = true;
            this.tabPage8.Size = new System.Drawing.Size(606, 597);
            // 
            // crvAnalyseLunettes
            // 
            this.crvAnalyseLunettes.ActiveViewIndex = -1;
            this.crvAnalyseLunettes.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvAnalyseLunettes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvAnalyseLunettes.DisplayStatusBar = false;
            this.crvAnalyseLunettes.DisplayToolbar = false;
            this.crvAnalyseLunettes.EnableDrillDown = false;
            this.crvAnalyseLunettes.EnableToolTips = false;
            this.crvAnalyseLunettes.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvAnalyseLunettes.Location = new System.Drawing.Point(3, 34);
            this.crvAnalyseLunettes.Size = new System.Drawing.Size(600, 560);
            this.crvAnalyseLunettes.Name = "crvAnalyseLunettes";
            this.tabPage8.Controls.Add(this.crvAnalyseLunettes);
            // 
            // btnDossier
            // 
            this.btnDossier.Location = new System.Drawing.Point(3, 4);
            this.btnDossier.Size = new System.Drawing.Size(90, 24);
            this.btnDossier.Name = "btnDossier";
            this.btnDossier.Text = "Imprimer";
            this.btnDossier.UseVisualStyleBackColor = true;
            this.btnDossier.Click += new System.EventHandler(this.btnDossier_Click);
            this.tabPage8.Controls.Add(this.btnDossier);
            // 
            // tabPage9
            // 
            this.tabPage9.Name = "tabPage9";
            this.tabPage9.Text = "Prescripteurs";
            this.tabPage9.UseVisualStyleBackColor = true;
            this.tabPage9.Size = new System.Drawing.Size(606, 597);
            // 
            // crvAnalysePrescripteu
            // 
            this.crvAnalysePrescripteu.ActiveViewIndex = -1;
            this.crvAnalysePrescripteu.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvAnalysePrescripteu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvAnalysePrescripteu.DisplayStatusBar = false;
            this.crvAnalysePrescripteu.DisplayToolbar = false;
            this.crvAnalysePrescripteu.EnableDrillDown = false;
            this.crvAnalysePrescripteu.EnableToolTips = false;
            this.crvAnalysePrescripteu.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvAnalysePrescripteu.Location = new System.Drawing.Point(3, 34);
            this.crvAnalysePrescripteu.Size = new System.Drawing.Size(600, 560);
            this.crvAnalysePrescripteu.Name = "crvAnalysePrescripteu";
            this.tabPage9.Controls.Add(this.crvAnalysePrescripteu);
            // 
            // btnImprimerPres
            // 
            this.btnImprimerPres.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerPres.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerPres.Name = "btnImprimerPres";
            this.btnImprimerPres.Text = "Imprimer";
            this.btnImprimerPres.UseVisualStyleBackColor = true;
            this.btnImprimerPres.Click += new System.EventHandler(this.btnImprimerPres_Click);
            this.tabPage9.Controls.Add(this.btnImprimerPres);
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(110, 9);
            this.label13.Name = "label13";
            this.label13.Text = "Top :";
            this.tabPage9.Controls.Add(this.label13);
            // 
            // cmbTopPres
            // 
            this.cmbTopPres.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTopPres.Items.AddRange(new object[] { "3", "5", "10", "15", "20", "30" });
            this.cmbTopPres.SelectedIndex = 2;
            this.cmbTopPres.Location = new System.Drawing.Point(150, 5);
            this.cmbTopPres.Size = new System.Drawing.Size(60, 21);
            this.cmbTopPres.Name = "cmbTopPres";
            this.cmbTopPres.SelectedIndexChanged += new System.EventHandler(this.cmbTopPres_SelectedIndexChanged);
            this.tabPage9.Controls.Add(this.cmbTopPres);
            // 
            // tpP
            // 
            this.tpP.Name = "tpP";
            this.tpP.Text = "Devis";
            this.tpP.UseVisualStyleBackColor = true;
            this.tpP.Size = new System.Drawing.Size(606, 597);
            // 
            // crvAnalyseDevis
            // 
            this.crvAnalyseDevis.ActiveViewIndex = -1;
            this.crvAnalyseDevis.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.crvAnalyseDevis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.crvAnalyseDevis.DisplayStatusBar = false;
            this.crvAnalyseDevis.DisplayToolbar = false;
            this.crvAnalyseDevis.EnableDrillDown = false;
            this.crvAnalyseDevis.EnableToolTips = false;
            this.crvAnalyseDevis.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            this.crvAnalyseDevis.Location = new System.Drawing.Point(3, 34);
            this.crvAnalyseDevis.Size = new System.Drawing.Size(600, 560);
            this.crvAnalyseDevis.Name = "crvAnalyseDevis";
            this.tpP.Controls.Add(this.crvAnalyseDevis);
            // 
            // btnImprimerDevis
            // 
            this.btnImprimerDevis.Location = new System.Drawing.Point(3, 4);
            this.btnImprimerDevis.Size = new System.Drawing.Size(90, 24);
            this.btnImprimerDevis.Name = "btnImprimerDevis";
            this.btnImprimerDevis.Text = "Imprimer";
            this.btnImprimerDevis.UseVisualStyleBackColor = true;
            this.btnImprimerDevis.Click += new System.EventHandler(this.btnImprimerDevis_Click);
            this.tpP.Controls.Add(this.btnImprimerDevis);
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 2;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.tcCa, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.tcAnalyse, 1, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // panelMap
            // 
            this.panelMap.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelMap.Name = "panelMap";
            this.panelMap.Visible = false;
            this.panelMap.Controls.Add(this.webMap);
            this.panelMap.Controls.Add(this.rTxtBox_ctrl);
            // 
            // webMap
            // 
            this.webMap.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webMap.Name = "webMap";
            // 
            // rTxtBox_ctrl
            // 
            this.rTxtBox_ctrl.Dock = System.Windows.Forms.DockStyle.Right;
            this.rTxtBox_ctrl.Name = "rTxtBox_ctrl";
            this.rTxtBox_ctrl.ReadOnly = true;
            this.rTxtBox_ctrl.Size = new System.Drawing.Size(260, 600);
            this.rTxtBox_ctrl.Text = "Sélectionnez une zone sur la carte pour lister ses nouveaux clients.";
            this.rTxtBox_ctrl.Visible = false;
            // 
            // FrmAnalyse
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1260, 900);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.panelMap);
            this.Controls.Add(this.panel4);
            this.Name = "FrmAnalyse";
            this.Text = "Tableau de bord";
            this.Load += new System.EventHandler(this.FrmAnalyse1_Load);
            this.Click += new System.EventHandler(this.FrmAnalyse_Click);
            this.panel4.ResumeLayout(false);
            this.panel4.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tcCa.ResumeLayout(false);
            this.tcAnalyse.ResumeLayout(false);
            this.panelMap.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}

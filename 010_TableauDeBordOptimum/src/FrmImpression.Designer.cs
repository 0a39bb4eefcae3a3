namespace TableauDeBordOptimum {
    using System;
    
    
    public class FrmImpression : System.Windows.Forms.Form {
        
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvImpression;

        private CrAnalyseClientele CrAnalyseClientele1;

        private System.Windows.Forms.Button btnImprimer;
        
        private System.Windows.Forms.ComboBox cmbPages;
        
        private System.Windows.Forms.Label label1;
        
        private System.Windows.Forms.Button btnNextPage;
        
        private System.Windows.Forms.Button btnPreviousPage;
        
        private System.Windows.Forms.PrintPreviewDialog printPreviewDialog1;
        
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        
        public FrmImpression() {
               InitializeComponent();
        }
        
        private void FrmImpression_Load(object sender, EventArgs e) {
               System.Data.OleDb.OleDbConnection odba = null;
               FusionRpt(GestionDb.ConnectionDb(odba, FrmAnalyse.workingDb), GestionDb.ConnectionDb(odba, FrmAnalyse.dbStats));
        }
        
        private void FusionRpt(System.Data.OleDb.OleDbConnection connectionW, System.Data.OleDb.OleDbConnection connectionS) {
               //-------- Chargement des parties dédiées à chaques bloc d'analyse CLIENTELE ETC... ---------------------//
               ChargerLeVisuelDimpression(connectionW, // Pour Lancer voir paramétrages
                                          connectionS, // Pour Scanstraitic voir paramétrages
                                          crvImpression,
                                          FrmAnalyse.requeteAPMa,
                                          FrmAnalyse.requeteAPMu,
                                          FrmAnalyse.requeteAPCc,
                                          FrmAnalyse.requeteAPCtG,
                                          FrmAnalyse.requeteAPCtP,
                                          FrmAnalyse.requeteAPCtLen,
                                          FrmAnalyse.requeteANc,
                                          FrmAnalyse.requeteAPrescripteurLun,
                                          FrmAnalyse.requeteAPrescripteurLen,
                                          FrmAnalyse.requeteDllPrincipaleLunette,
                                          FrmAnalyse.requeteDllPrincipaleComplet,
                                          FrmAnalyse.requeteDllLentille,
                                          FrmAnalyse.requeteDllDetailMonture,
                                          FrmAnalyse.requeteDllPrincipalePlusCent,
                                          FrmAnalyse.requeteNbOffre,
                                          FrmAnalyse.requeteCaG, // CACLI_G
                                          FrmAnalyse.requeteCaV, // CACLI_V
                                          FrmAnalyse.requeteCaVP, // CACLI_VP
                                          FrmAnalyse.requeteCaCP, // CACLI_CP
                                          FrmAnalyse.requeteCaProd, // CACLI_P
                                          FrmAnalyse.requeteCaLL, // CACLI_LL
                                          FrmAnalyse.requeteCaC, // CACLI_C
                                          FrmAnalyse.requeteCaProv, // CACLI_PROV
                                          FrmAnalyse.requeteDev, // DEVIS_DOSSIER
                                          FrmAnalyse.requeteDevDetail, // DEVIS_DETAIL
                                          FrmAnalyse.requeteDllTypeEquipPrint,
                                          FrmAnalyse.requeteTPI,
                                          FrmAnalyse.requeteTPA,
                                          FrmAnalyse.requetePMVLun,
                                          FrmAnalyse.requetePMVLen,
                                          FrmAnalyse.requetePeriode,
                                          FrmAnalyse.requeteAdresse1,
                                          FrmAnalyse.requeteAdresse2,
                                          FrmAnalyse.requeteNomSociete,
                                          FrmAnalyse.requeteCodePostal);
        }
        
        private void btnAppliquer_Click(object sender, EventArgs e) {
               System.Data.OleDb.OleDbConnection odba = null;
               FusionRpt(GestionDb.ConnectionDb(odba, FrmAnalyse.workingDb), GestionDb.ConnectionDb(odba, FrmAnalyse.dbStats));
        }
        
        /// <summary>
        /// chargement des visuels du rapport et des cibles pour l'impression
        /// </summary>
        /// <param name="connectionW"></param>
        /// <param name="crv"></param>
        /// <param name="requeteMa"></param>
        /// <param name="requeteMu"></param>
        /// <param name="requeteC"></param>
        /// <param name="requeteTa"></param>
        private void ChargerLeVisuelDimpression(System.Data.OleDb.OleDbConnection connectionW, // Lancer
                                               System.Data.OleDb.OleDbConnection connectionS, // Scanstraitic
                                               CrystalDecisions.Windows.Forms.CrystalReportViewer crv,
                                               string requeteMa,
                                               string requeteMu,
                                               string requeteC,
                                               string requeteTa,
                                               string requeteTaP,
                                               string requeteTaLen,
                                               string requeteNc,
                                               string requetePresLun,
                                               string requetePresLen,
                                               string requeteDosLun,
                                               string requeteDosComp,
                                               string requeteDosLen,
                                               string requeteDosMon,
                                               string requeteDosCent,
                                               string requeteOffreCo,
                                               string requeteCaG,
                                               string requeteCaV,
                                               string requeteCaVP,
                                               string requeteCaCP,
                                               string requeteCaP,
                                               string requeteCaLL,
                                               string requeteCaCon,
                                               string requeteCaProv,
                                               string requeteDevisLun,
                                               string requeteDevisDetail,
                                               string requeteTypEquip,
                                               string requeteTPI,
                                               string requeteTPG,
                                               string requetePMVLun,
                                               string requetePMVLen,
                                               string requetePeriode,
                                               string requeteA1,
                                               string requeteA2,
                                               string requeteNe,
                                               string requeteCp) {
               CrImpression crimpression = new CrImpression();
               System.Data.OleDb.OleDbDataAdapter da = new System.Data.OleDb.OleDbDataAdapter();
               dsImpression ds = new dsImpression();
               // Scénario prix: Premier param : connection Lancer, Reste : Connection Scanstaitic
               // Nom
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.NomEntreprise, crv, requeteNe);
               // adresse 1
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.Adresse1, crv, requeteA1);
               // Adresse 2
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.Adresse2, crv, requeteA2);
               // Code postale
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CodePostal, crv, requeteCp);
               // Periode
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.Date, crv, requetePeriode);
               // Tier Payant IMpayé
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.TierPayantImpaye, crv, requeteTPI);
               // Tier Payant A venir
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.TierPayantEnAttente, crv, requeteTPG);
               // PMV LUN
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.PrixMoyenLun, crv, requetePMVLun);
               // PMV LEN
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.PrixMoyenLen, crv, requetePMVLen);
               // CAGLOBALE
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaGlobale, crv, requeteCaG);
               // CAVENDEUR
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaVendeur, crv, requeteCaV);
               // CAVENDEUR PRODUIT
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaVendeurProduit, crv, requeteCaVP);
               // CACONSEILLER PRODUIT
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaConseillerProduit, crv, requeteCaCP);
               // CAPRODUIT
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaProduit, crv, requeteCaP);
               // CALUNETTE ET LENTILLE
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaLunetteLentille, crv, requeteCaLL);
               // CACONSEILLER
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaConseiller, crv, requeteCaCon);
               // CAPROVENANCE
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.CaProvenance, crv, requeteCaProv);
               // Marques
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseMarques, crv, requeteMa);
               // Mutuelle
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseMutuelle, crv, requeteMu);
               // Tranche civilité
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseCivilite, crv, requeteC);
               // Trache Globale
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseTrancheGlobale, crv, requeteTa);
               // Tranche Par Periode
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseTranchePeriode, crv, requeteTaP);
               // Tranche Lentille
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseTranchePeriodeLentille, crv, requeteTaLen);
               // NC
               GestionDb.ProcessusCompletCiblePrint(da, connectionW, crimpression, ds, ds.AnalyseNc, crv, requeteNc);
               // Prescripteurs lunettes
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.PrescripteurLun, crv, requetePresLun);
               // Prescripteurs lentille
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.PrescripteurLen, crv, requetePresLen);
               // Dossier Lunette
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierLunette, crv, requeteDosLun);
               // Dossier Lentille
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierLentille, crv, requeteDosLen);
               // Dossier Complet
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierComplet, crv, requeteDosComp);
               // Dossier Détail Monture
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierDetailMonture, crv, requeteDosMon);
               // Dossier Plus de 100
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierPlusCent, crv, requeteDosCent);
               // DossierOffreCo
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierOffreCo, crv, requeteOffreCo);
               // DevisLunette
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DevisLunette, crv, requeteDevisLun);
               // Répartition Bricolage Et Sav
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DossierTypeEquipement, crv, requeteTypEquip);
               // DevisDetail
               GestionDb.ProcessusCompletCiblePrint(da, connectionS, crimpression, ds, ds.DevisDetail, crv, requeteDevisDetail);
               
               GestionDb.ConnectionReportPrint(crimpression, ds, crv);
        }
        
        private void cmbPages_SelectedIndexChanged(object sender, EventArgs e) {
               crvImpression.ShowNthPage(int.Parse(cmbPages.Text));
        }
        
        private void btnPreviousPage_Click(object sender, EventArgs e) {
               crvImpression.ShowPreviousPage();
               if (int.Parse(cmbPages.Text) > 1) {
                      cmbPages.Text = (int.Parse(cmbPages.Text) - 1).ToString();
               }
        }
        
        private void btnNextPage_Click(object sender, EventArgs e) {
               crvImpression.ShowNextPage();
               if (int.Parse(cmbPages.Text) < 8) {
                      cmbPages.Text = (int.Parse(cmbPages.Text) + 1).ToString();
               }
        }
        
        private void btnImprimer_Click(object sender, EventArgs e) {
               crvImpression.PrintReport();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
               if( ((disposing == true) 
                           && (components != null))) {
                      components.Dispose();
               }
               base.Dispose(disposing);
        }
        
        #region Windows Form Designer generated code
        
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmImpression));
        CrAnalyseClientele1 = new CrAnalyseClientele();
        crvImpression = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
        btnImprimer = new System.Windows.Forms.Button();
        cmbPages = new System.Windows.Forms.ComboBox();
        label1 = new System.Windows.Forms.Label();
        btnNextPage = new System.Windows.Forms.Button();
        btnPreviousPage = new System.Windows.Forms.Button();
        printPreviewDialog1 = new System.Windows.Forms.PrintPreviewDialog();
        SuspendLayout();
        // 
        // crvImpression
        // 
        crvImpression.ActiveViewIndex = -1;
        crvImpression.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
        | System.Windows.Forms.AnchorStyles.Left) 
        | System.Windows.Forms.AnchorStyles.Right)));
        crvImpression.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        crvImpression.Cursor = System.Windows.Forms.Cursors.Default;
        crvImpression.DisplayStatusBar = false;
        crvImpression.DisplayToolbar = false;
        crvImpression.EnableDrillDown = false;
        crvImpression.EnableToolTips = false;
        crvImpression.Location = new System.Drawing.Point(12, 12);
        crvImpression.Name = "crvImpression";
        crvImpression.Size = new System.Drawing.Size(753, 833);
        crvImpression.TabIndex = 12;
        crvImpression.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
        // 
        // btnImprimer
        // 
        btnImprimer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
        btnImprimer.Location = new System.Drawing.Point(690, 864);
        btnImprimer.Name = "btnImprimer";
        btnImprimer.Size = new System.Drawing.Size(75, 23);
        btnImprimer.TabIndex = 15;
        btnImprimer.Text = "Imprimer...";
        btnImprimer.UseVisualStyleBackColor = true;
        btnImprimer.Click += new System.EventHandler(btnImprimer_Click);
        // 
        // cmbPages
        // 
        cmbPages.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
        cmbPages.FormattingEnabled = true;
        cmbPages.Items.AddRange(new object[] {
        "1",
        "2",
        "3",
        "4",
        "5",
        "6",
        "7",
        "8"});
        cmbPages.Location = new System.Drawing.Point(85, 865);
        cmbPages.Name = "cmbPages";
        cmbPages.Size = new System.Drawing.Size(38, 21);
        cmbPages.TabIndex = 16;
        cmbPages.Text = "1";
        cmbPages.SelectedIndexChanged += new System.EventHandler(cmbPages_SelectedIndexChanged);
        // 
        // label1
        // 
        label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
        label1.AutoSize = true;
        label1.Location = new System.Drawing.Point(12, 869);
        label1.Name = "label1";
        label1.Size = new System.Drawing.Size(35, 13);
        label1.TabIndex = 17;
        label1.Text = "Page:";
        // 
        // btnNextPage
        // 
        btnNextPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
        btnNextPage.Location = new System.Drawing.Point(129, 865);
        btnNextPage.Name = "btnNextPage";
        btnNextPage.Size = new System.Drawing.Size(26, 21);
        btnNextPage.TabIndex = 18;
        btnNextPage.Text = ">";
        btnNextPage.UseVisualStyleBackColor = true;
        btnNextPage.Click += new System.EventHandler(btnNextPage_Click);
        // 
        // btnPreviousPage
        // 
        btnPreviousPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
        btnPreviousPage.Location = new System.Drawing.Point(53, 865);
        btnPreviousPage.Name = "btnPreviousPage";
        btnPreviousPage.Size = new System.Drawing.Size(26, 21);
        btnPreviousPage.TabIndex = 19;
        btnPreviousPage.Text = "<";
        btnPreviousPage.UseVisualStyleBackColor = true;
        btnPreviousPage.Click += new System.EventHandler(btnPreviousPage_Click);
        // 
        // printPreviewDialog1
        // 
        printPreviewDialog1.AutoScrollMargin = new System.Drawing.Size(0, 0);
        printPreviewDialog1.AutoScrollMinSize = new System.Drawing.Size(0, 0);
        printPreviewDialog1.ClientSize = new System.Drawing.Size(400, 300);
        printPreviewDialog1.Enabled = true;
        printPreviewDialog1.Icon = (System.Drawing.Icon)(resources.GetObject("printPreviewDialog1.Icon"));
        printPreviewDialog1.Name = "printPreviewDialog1";
        printPreviewDialog1.Visible = false;
        // 
        // FrmImpression
        // 
        AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        ClientSize = new System.Drawing.Size(777, 899);
        Controls.Add(btnPreviousPage);
        Controls.Add(btnNextPage);
        Controls.Add(label1);
        Controls.Add(cmbPages);
        Controls.Add(btnImprimer);
        Controls.Add(crvImpression);
        Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        Name = "FrmImpression";
        Text = "Impression";
        Load += new System.EventHandler(FrmImpression_Load);
        ResumeLayout(false);
        PerformLayout();

        }
        
        #endregion
    }
}

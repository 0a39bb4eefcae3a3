/*
 * Loads the company header from the Paramètres table and builds every report viewer of the
 * analysis form from a set of static SQL strings, using two OleDb connections.
 * InitialisationDesGraph is the full load path: it resets the progress bar, locks the inputs and
 * hides the viewers, then opens both connections. It hands the viewers, the progress bar and the
 * query strings to ChiffreDaffaire and Analyse, fills four single-value labels, closes the
 * connections and unlocks the form. RefreshCaGlobale repeats that lock, build and unlock cycle for
 * the global turnover viewer only. The static query fields start out null, so each one that a load
 * passes on needs its text before InitialisationDesGraph runs.
 */
using System;
using System.Data.OleDb;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using TableauDeBordOptimum;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Tulpep.NotificationWindow;

namespace TableauDeBordOptimum
{
    [ComVisible(true)]
    public partial class FrmAnalyse : System.Windows.Forms.Form
    {
        /// <summary>
        /// Query texts for the company header; ChargementAdresse assigns them, and
        /// InitialisationDesGraph also passes them to the report builders.
        /// </summary>
        public static String requeteNomSociete;
        public static String requeteAdresse1;
        public static String requeteAdresse2;
        public static String requeteCodePostal;
        /// <summary>
        /// Results of the four header queries, kept static and copied into the header labels by
        /// ChargementAdresse.
        /// </summary>
        public static String nomSociete;
        public static String adresse1;
        public static String adresse2;
        public static String codePostal;
        private static String debut;
        private static String fin;
        public static String debutAnt;
        public static String finAnt;
        public string requeteObjecifCa;
        private string requeteUpdateCA;
        private string filtre = "tous";
        /// <summary>
        /// The two PMV queries are read through connDbStats, while requeteTPI and requeteTPA below
        /// are read through connWorkingDb.
        /// </summary>
        public static String requetePMVLen;
        public static String requetePMVLun;
        public static String requeteTPI;
        public static String requeteTPA;
        public static String requeteCaObjectif;
        public static String requeteCaGAnt;
        public static String requeteCaG;
        public static String requeteCaV;
        public static String requeteCaVP;
        /// <summary>
        /// requeteMap and requeteMag go both to GestionDb.MapProcess and to
        /// ChiffreDaffaire.FaireLesGraph during a full load.
        /// </summary>
        public static String requeteMap;
        public static String requeteMag;
        public static String requeteCaCP;
        public static String requeteCaC;
        public static String requeteCaProd;
        public static String requeteCaProv;
        public static String requeteCaLL;
        public static String requeteCaDetail;
        public static String requeteAPrescripteurLun;
        public static String requeteAPrescripteurLen;
        public static String requeteAPMa;
        public static String requeteAPMu;
        public static String requeteAPF;
        public static String requeteAPCc;
        public static String requeteAPCtG;
        public static String requeteAPCtP;
        public static String requeteAPCtLen;
        public static String requeteADL;
        public static String requeteANc;
        public static String requeteDev;
        public static String requeteDevDetail;
        public static String requeteNbOffre;
        public static String requeteDllPrincipaleLunette;
        public static String requeteDllTypeEquip;
        public static String requeteDllTypeEquipPrint;
        public static String requeteDllPrincipaleComplet;
        public static String requeteDllPrincipalePlusCent;
        public static String requeteDllDetailMonture;
        public static String requeteDllLentille;
        public static String requeteDLL;
        public static ReportDocument rptMarque;
        public static ReportDocument rptFourn;
        public static ReportDocument rptMutuelle;
        public static ReportDocument rptPres;
        OleDbConnection connection = null;
        private String txtPre;
        private String varErreur;
        /// <summary>
        /// Period query passed to all three report builders in InitialisationDesGraph.
        /// </summary>
        public static String requetePeriode;
        private static List<Client> clients;
        private static System.Windows.Forms.Form panelClients;
        private static System.Windows.Forms.Form panelClient;

        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DateTimePicker dtpDateFin;
        private System.Windows.Forms.DateTimePicker dtpDateDebut;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblTPI;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label lblTPA;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button btnValidDate;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label lblPrixAvgVisiteLun;
        private System.Windows.Forms.Label lblEtat;
        private System.Windows.Forms.Button btnPrint;
        private System.Windows.Forms.GroupBox gpbObjectif;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label lblObjectifCA;
        private System.Windows.Forms.TextBox txtPourcent;
        private System.Windows.Forms.Label lblPourcent;
        private System.Windows.Forms.Label lblObjectif;
        private System.Windows.Forms.Button btnValidObjectif;
        private System.Windows.Forms.GroupBox gpbDate;
        private System.Windows.Forms.TabControl tcAnalyse;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.ComboBox cmbTopMarque;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvMarque;
        private System.Windows.Forms.TabPage tpParMutuelle;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.ComboBox cmbTopFourn;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvFournisseur;
        private System.Windows.Forms.TabPage tabPage5;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvMutuelle;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.TabPage tabPage7;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvTranche;
        private System.Windows.Forms.TabPage tpNC;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvNC;
        private System.Windows.Forms.TabPage tabPage8;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvAnalyseLunettes;
        private System.Windows.Forms.TabPage tabPage9;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvAnalyseClientele;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvAnalysePrescripteu;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label lblPrixAvgVisiteLen;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel2;
        private System.Windows.Forms.TabPage tpP;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvAnalyseDevis;
        private System.Windows.Forms.TabControl tcCa;
        private System.Windows.Forms.TabPage tabPage1;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCAGlobal;
        private System.Windows.Forms.TabPage tabPage2;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCAVendeur;
        private System.Windows.Forms.TabPage tabPage3;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaConseiller;
        private System.Windows.Forms.TabPage tpLL;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaVendeurProduit;
        private System.Windows.Forms.TabPage tpVendeurProduit;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaConseillerProduit;
        private System.Windows.Forms.TabPage tpConseillerProduit;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaLl;
        private System.Windows.Forms.TabPage tpConseiller;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaProduit;
        private System.Windows.Forms.TabPage tpProvenance;
        private CrystalDecisions.Windows.Forms.CrystalReportViewer crvCaProvenance;
        private System.Windows.Forms.Panel panel4;
        private CrChiffreDaffaire CrChiffreDaffaire1;
        private CrChiffreDaffaireVendeur CrChiffreDaffaireVendeur1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.ComboBox cmbTopMut;
        private System.Windows.Forms.ComboBox cmbTopPres;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button btnImprimerMarque;
        private System.Windows.Forms.PrintDialog printDialog1;
        private System.Windows.Forms.Button btnImpressionFourn;
        private System.Windows.Forms.Button btnImprimerMut;
        private System.Windows.Forms.Button btnImprimerPres;
        private System.Windows.Forms.ProgressBar pbChargementReports;
        private System.Windows.Forms.Label lblAdresse1;
        private System.Windows.Forms.Label lblAdresse2;
        private System.Windows.Forms.Label lblCodePostal;
        private System.Windows.Forms.Label lblNomEntreprise;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label lblEuroTPI;
        private System.Windows.Forms.Label lblEuroTPA;
        private System.Windows.Forms.Label lblEuroPMVLun;
        private System.Windows.Forms.Label lblEuroPMVLen;
        private System.Windows.Forms.Button btnImprimerCaG;
        private System.Windows.Forms.Button btnImpressionVendeur;
        private System.Windows.Forms.Button btnImpressionConseiller;
        private System.Windows.Forms.Button btnImpressionVendeurProduit;
        private System.Windows.Forms.Button btnImpressionConseillerProduit;
        private System.Windows.Forms.Button btnImprimerProvenance;
        private System.Windows.Forms.Button btnImprimerProduit;
        private System.Windows.Forms.Button btnImprimerLL;
        private System.Windows.Forms.Button btnImprimerTranche;
        private System.Windows.Forms.Button btnImprimerNc;
        private System.Windows.Forms.Button btnDossier;
        private System.Windows.Forms.Button btnImprimerClient;
        private System.Windows.Forms.Button btnImprimerDevis;
        private System.Windows.Forms.Button btnMap;
        private System.Windows.Forms.WebBrowser webMap;
        private System.Windows.Forms.Panel panelMap;
        private System.Windows.Forms.RichTextBox rTxtBox_ctrl;

        /// <summary>
        /// Both connections are reassigned from GestionDb.ConnectionDb at the start of each load
        /// and closed at its end.
        /// </summary>
        public OleDbConnection connWorkingDb = null;
        public OleDbConnection connDbStats = null;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Only builds the designer controls; no data is read until a load method is called.
        /// </summary>
        public FrmAnalyse()
        {
            InitializeComponent();
        }

        private void ChargementAdresse()
        {
            // This local has the same name as the connWorkingDb field and shadows it, so the
            // field's connection is neither opened nor closed here.
            var connWorkingDb = new OleDbConnection();
            connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);
            // Each header query returns one column aliased val, read through
            // GestionDb.ValeurDeLaRequete, one call per query.
            requeteNomSociete = "SELECT RaisonSociale As val FROM Paramètres;";
            requeteAdresse1 = "SELECT [Adresse ligne 1] AS val FROM Paramètres;";
            requeteAdresse2 = "SELECT [Adresse ligne 2] AS val FROM Paramètres;";
            // Joins postal code and city with a single space, so a code of 75001 and the city
            // Paris give "75001 Paris".
            requeteCodePostal = "SELECT ([Code Postal]+ ' '+ Ville) AS val FROM Paramètres;";
            nomSociete = GestionDb.ValeurDeLaRequete(connWorkingDb, requeteNomSociete);
            adresse1 = GestionDb.ValeurDeLaRequete(connWorkingDb, requeteAdresse1);
            adresse2 = GestionDb.ValeurDeLaRequete(connWorkingDb, requeteAdresse2);
            codePostal = GestionDb.ValeurDeLaRequete(connWorkingDb, requeteCodePostal);
            // The connection is closed once the four values are read; the labels below are filled
            // from the static fields, not from the database.
            connWorkingDb.Close();
            lblNomEntreprise.Text = nomSociete;
            lblAdresse1.Text = adresse1;
            lblAdresse2.Text = adresse2;
            lblCodePostal.Text = codePostal;
        }

        /// <summary>
        /// Message text shown by RedemarrerLeProgramme before the restart.
        /// </summary>
        private string erreurChargement = "pour des soucis d'intégrité du logiciel, Optimum Stats est contraint de se redemarrer";
        private void RedemarrerLeProgramme()
        {
            MessageBox.Show(erreurChargement, "Optimum stats: information", MessageBoxButtons.OK,MessageBoxIcon.Information);
            // Application.Restart shuts the application down and starts a new instance, so nothing
            // after the message box runs in this instance.
            Application.Restart();
        }

        /*Routine pour desactiver les controles */
        private void DesactiverLesControles()
        {
            // Locks the inputs first, so no new date or objective can be submitted while the
            // viewers are being rebuilt.
            ChangerDispo(false);
            tcCa.Cursor = Cursors.WaitCursor;
            tcAnalyse.Cursor = Cursors.WaitCursor;
            ChangerVisibilite(false);
            lblEtat.Text = "Chargement des données en cours...";
        }
        /// <summary>
        /// Enables or disables one fixed set of input controls; a new input added to the form must
        /// be listed here to be locked during a load.
        /// </summary>
        private void ChangerDispo(bool value)
        {
            btnValidDate.Enabled = value;
            btnValidObjectif.Enabled = value;
            cmbTopMarque.Enabled = value;
            cmbTopMut.Enabled = value;
            cmbTopFourn.Enabled = value;
            cmbTopPres.Enabled = value;
            dtpDateDebut.Enabled = value;
            dtpDateFin.Enabled = value;
            btnPrint.Enabled = value;
            tcCa.Enabled = value;
            tcAnalyse.Enabled = value;
        }
        /// <summary>
        /// Toggles all 17 report viewers declared on the form, so none of them shows a partly
        /// rebuilt report during a load.
        /// </summary>
        private void ChangerVisibilite(bool value)
        {
            crvAnalyseClientele.Visible=value;
            crvAnalyseDevis.Visible=value;
            crvAnalyseLunettes.Visible=value;
            this.crvAnalysePrescripteu.Visible=value;
            crvCaConseiller.Visible=value;
            crvCAGlobal.Visible=value;
            crvCaLl.Visible=value;
            crvCaProduit.Visible=value;
            crvCaProvenance.Visible=value;
            crvCAVendeur.Visible=value;
            crvCaVendeurProduit.Visible=value;
            crvCaConseillerProduit.Visible=value;
            crvFournisseur.Visible=value;
            crvMarque.Visible=value;
            crvMutuelle.Visible=value;
            crvNC.Visible=value;
            crvTranche.Visible=value;
        }

        /// <summary>
        /// Also hides the progress bar, which DesactiverLesControles never shows; ResetProgressBar
        /// is what makes it visible.
        /// </summary>
        private void ActiverLesControles()
        {
            lblEtat.Text = "Chargement Terminé";
            ChangerDispo(true);
            tcCa.Cursor = Cursors.Default;
            tcAnalyse.Cursor = Cursors.Default;
            pbChargementReports.Visible = false;
            ChangerVisibilite(true);
        }
        /// <summary>
        /// Full load, in order: progress reset, lock, open both connections, map, turnover reports,
        /// detailed analyses, the four label values, close, unlock. With Maximum at 125 and Step at
        /// 1, this method advances the bar six times itself, and the rest comes from the builders
        /// it passes the bar to. PerformStep stops at Maximum, so extra steps do not overflow the
        /// bar.
        /// </summary>
        private void InitialisationDesGraph()
        {
            ResetProgressBar();
            DesactiverLesControles();
            // The field and a database identifier are passed in, and the returned connection
            // replaces the field.
            connDbStats = GestionDb.ConnectionDb(connDbStats,dbStats);
            pbChargementReports.PerformStep();
            connWorkingDb = GestionDb.ConnectionDb(connWorkingDb,workingDb);
            pbChargementReports.PerformStep();
            // The adapter is passed by value, so this local is still null after MapProcess
            // returns.
            OleDbDataAdapter dataAdapter = null;
            GestionDb.MapProcess(dataAdapter, connWorkingDb, requeteMap, requeteMag);
            pbChargementReports.PerformStep();

            //ChiffreDAffaire
            ChiffreDaffaire.FaireLesGraph(pbChargementReports, connWorkingDb, crvCAGlobal, crvCAVendeur, crvCaVendeurProduit,
                crvCaConseillerProduit, crvCaProduit, crvCaConseiller, crvCaProvenance, crvCaLl, requeteCaG,
                requeteCaV, requeteCaC, requeteCaVP, requeteMap, requeteMag, requeteCaCP, requeteCaProd, requeteCaProv, requeteCaLL, requetePeriode,
                requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
            
            //Analysedetail
            Analyse.FaireLesAnalyses(pbChargementReports,connWorkingDb, crvMarque, crvMutuelle, crvAnalyseClientele, crvTranche, crvNC, 
                crvFournisseur, requeteAPMa, requetePeriode, requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal,
                requeteAPMu, requeteAPCc,requeteAPCtG,requeteAPCtP,requeteAPCtLen,requeteANc,requeteAPF);

            // Only this builder receives both connections; the two calls above work on
            // connWorkingDb alone.
            Analyse.FaireUneAnalyseDetail(pbChargementReports, connDbStats, connWorkingDb, crvAnalyseLunettes, crvAnalyseDevis, 
                crvAnalysePrescripteu, requeteDev, requeteDevDetail, requeteDllPrincipaleLunette, requeteDllPrincipaleComplet, 
                requeteDllPrincipalePlusCent, requeteDllDetailMonture, requeteDllLentille, requeteNbOffre, requeteDllTypeEquip, requeteAPrescripteurLun, 
                requeteAPrescripteurLen, requetePeriode,requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
            // Both working-database values are read before connWorkingDb is closed below.
            lblTPI.Text = GestionDb.ValeurDeLaRequete(connWorkingDb,requeteTPI);
            // Each euro sign is shown only after its amount label has been filled.
            lblEuroTPI.Visible = true;
            pbChargementReports.PerformStep();
            lblTPA.Text = GestionDb.ValeurDeLaRequete(connWorkingDb, requeteTPA);
            lblEuroTPA.Visible = true;
            pbChargementReports.PerformStep();
            connWorkingDb.Close();
            // The two PMV values come from the statistics connection, which is closed only after
            // both are read.
            lblPrixAvgVisiteLun.Text = GestionDb.ValeurDeLaRequete(connDbStats,requetePMVLun);
            lblEuroPMVLun.Visible = true;
            lblPrixAvgVisiteLen.Text = GestionDb.ValeurDeLaRequete(connDbStats,requetePMVLen);
            lblEuroPMVLen.Visible = true;
            pbChargementReports.PerformStep();
            connDbStats.Close();
            ActiverLesControles();
        }
        /// <summary>
        /// Default reset: the range is 0 to 125 with a step of 1, the bar starts at 0 and is made
        /// visible.
        /// </summary>
        private void ResetProgressBar()
        {
            pbChargementReports.Visible = true;
            pbChargementReports.Maximum = 125;
            pbChargementReports.Minimum = 0;
            pbChargementReports.Step = 1;
            pbChargementReports.Value = 0;
        }
        private void ResetProgressBar(int max, int min, int step, int value)
        {
            pbChargementReports.Visible = true;
            pbChargementReports.Maximum = max;
            pbChargementReports.Minimum = min;
            pbChargementReports.Step = step;
            pbChargementReports.Value = value;
        }
        /// <summary>
        /// Opens the connection before locking the form and uses the three-argument FaireLesGraph,
        /// which receives only crvCAGlobal. The progress bar is not reset here. ActiverLesControles
        /// then makes every viewer visible again, and the connection is closed after that.
        /// </summary>
        public void RefreshCaGlobale()
        {
            connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);
            DesactiverLesControles();
            ChiffreDaffaire.FaireLesGraph(requeteCaG, connWorkingDb, crvCAGlobal);
            ActiverLesControles();
            connWorkingDb.Close();
        }
    }
}

using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CrystalDecisions.Windows.Forms;
using Xunit;

namespace TableauDeBordOptimum.Tests
{
    /// <summary>The dashboard's jobs, run inside a copy of the program's folder: this test assembly is also an exe
    /// (Main below) started there under Mono, because the form reads its request file and writes script.js beside the
    /// running exe. Each job creates the form, shows it (which raises Load), invokes its handlers and checks the data
    /// its viewers were given.</summary>
    public class Jobs
    {
        readonly FrmAnalyse form;
        readonly string printDir = Environment.GetEnvironmentVariable("CRYSTAL_PRINT_DIR");

        Jobs()
        {
            form = new FrmAnalyse();
            form.Show();   // raises Load
        }

        public static int Main(string[] args)
        {
            try
            {
                if (args.Length > 1) System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(args[1]);
                typeof(Jobs).GetMethod(args[0]).Invoke(new Jobs(), null);
                return 0;
            }
            catch (Exception e)
            {
                Console.Error.WriteLine((e is TargetInvocationException ? e.InnerException : e).ToString());
                return 1;
            }
        }

        T Get<T>(string name) => (T)typeof(FrmAnalyse).GetField(name, BindingFlags.Instance | BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);
        void Call(string name, params object[] args) => typeof(FrmAnalyse).GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(form, args);
        DataTable Shown(string viewer) => Get<CrystalReportViewer>(viewer).ReportData.Tables[0];
        object Cell(string viewer, string column, int row = 0) => Shown(viewer).Rows[row][column];

        static readonly string[] Viewers = { "crvCAGlobal", "crvCAVendeur", "crvCaConseiller", "crvCaVendeurProduit", "crvCaConseillerProduit",
            "crvCaProduit", "crvCaLl", "crvCaProvenance", "crvMarque", "crvMutuelle", "crvFournisseur", "crvAnalyseClientele", "crvTranche",
            "crvNC", "crvAnalyseLunettes", "crvAnalyseDevis", "crvAnalysePrescripteu" };

        public void LoadFillsEveryViewerForTheLastYear()
        {
            Assert.Equal("Optique Centrale", Get<Label>("lblNomEntreprise").Text);
            Assert.Equal("29200 Brest", Get<Label>("lblCodePostal").Text);
            foreach (string v in Viewers)
                Assert.True(Shown(v).Rows.Count > 0, v + " shows no data");
            // Today's sale at 18:00 counts (the end date runs to 23:59:59); the deleted sale and last year's do not.
            Assert.Equal(928.0, Cell("crvCAGlobal", "CA"));
            Assert.Equal(420.0, Cell("crvCAGlobal", "Objectif"));   // last year's 400, +5 %
            Assert.Equal(-508.0, Cell("crvCAGlobal", "Reste"));
            DataTable period = Get<CrystalReportViewer>("crvCAGlobal").ReportData.Tables["Date"];
            Assert.Equal(DateTime.Today.AddYears(-1), period.Rows[0]["debut"]);
            Assert.Equal("Optique Centrale", Get<CrystalReportViewer>("crvMarque").ReportData.Tables["NomEntreprise"].Rows[0]["val"]);
            // Lens/glasses split and origins each land in their own viewer.
            Assert.Equal("LunetteLentille", Shown("crvCaLl").TableName);
            Assert.Equal("Provenance", Shown("crvCaProvenance").TableName);
            Assert.Equal(new[] { "Lentilles", "Lunettes" }, Shown("crvCaLl").Rows.Cast<DataRow>().Select(r => (string)r["T_D"]).OrderBy(x => x));
            Assert.Equal("50", Get<Label>("lblTPI").Text);
            Assert.Equal("40", Get<Label>("lblTPA").Text);
            Assert.Equal("420 €", Get<Label>("lblObjectifCA").Text);
            Assert.Equal("5", Get<TextBox>("txtPourcent").Text);
            Assert.Equal(33.33, Cell("crvAnalyseDevis", "PourcentageValide"));
            // Advisors are named and grouped by the advisor's code, not the seller's.
            Assert.Equal(new[] { "Alice (V1)", "Bruno (V2)" }, Shown("crvCaConseiller").Rows.Cast<DataRow>().Select(r => (string)r["Conseiller"]).OrderBy(x => x));
            // Complete glasses files over 100: 420 and 200, not the 60 and 70 below.
            Assert.Equal(620.0, Convert.ToDouble(Get<CrystalReportViewer>("crvAnalyseLunettes").ReportData.Tables["PlusCent"].Rows[0]["Ca"]));
            // MapProcess wrote the shop and the new clients per position.
            string script = File.ReadAllText(Path.Combine(Application.StartupPath, "script.js"));
            Assert.Contains("return [\"Optique Centrale\",48.39,-4.48];", script);
            Assert.Contains("[1,48.4,-4.47],", script);
            Assert.DoesNotContain("48.41", script);   // first visit long before the period
        }

        void NewPeriod()
        {
            Get<DateTimePicker>("dtpDateDebut").Value = DateTime.Today.AddDays(-45);
            Get<DateTimePicker>("dtpDateFin").Value = DateTime.Today.AddDays(-1);
            // The handler ends by reloading the map page, which needs a browser engine Mono does not have.
            var e = Assert.Throws<TargetInvocationException>(() => Call("btnValidDate_Click", null, EventArgs.Empty));
            Assert.IsType<NullReferenceException>(e.InnerException);
        }

        public void NewPeriodReloadsEveryViewer()
        {
            NewPeriod();
            Assert.Equal(200.0, Cell("crvCAGlobal", "CA"));
            Assert.Equal(420.0, Cell("crvCAGlobal", "Objectif"));   // same period a year earlier
            Assert.Equal(new[] { "Silhouette" }, Shown("crvMarque").Rows.Cast<DataRow>().Select(r => (string)r["Marque"]));
            Assert.Equal(DateTime.Today.AddDays(-1).AddYears(-1).ToString("MM/dd/yyyy"), FrmAnalyse.finAnt);
        }

        public void NewPeriodAfterATopChange()
        {
            Get<ComboBox>("cmbTopMarque").SelectedItem = "3";
            NewPeriod();
            Assert.Equal(200.0, Cell("crvCAGlobal", "CA"));
        }

        public void ObjectiveIsSavedAndAnEmptiedBoxTakesBackThePreviousValue()
        {
            Get<TextBox>("txtPourcent").Text = "10";
            Call("btnValiderObjectif_Click", null, EventArgs.Empty);
            Assert.Equal("10", AccessValue("SELECT Objectif FROM Paramètres"));
            Assert.Equal("440 €", Get<Label>("lblObjectifCA").Text);
            Assert.Equal(440.0, Cell("crvCAGlobal", "Objectif"));
            // Enter in the box validates too.
            Get<TextBox>("txtPourcent").Text = "12";
            Call("txtPourcent_KeyDown", null, new KeyEventArgs(Keys.Return));
            Assert.Equal("12", AccessValue("SELECT Objectif FROM Paramètres"));
            Assert.Equal("448 €", Get<Label>("lblObjectifCA").Text);
            Get<TextBox>("txtPourcent").Text = "";
            Call("FrmAnalyse_Click", null, EventArgs.Empty);
            Assert.Equal("12", Get<TextBox>("txtPourcent").Text);
        }

        public void TopComboBoxesRebuildTheirRanking()
        {
            Assert.Equal(4, Shown("crvMarque").Rows.Count);
            Get<ComboBox>("cmbTopMarque").SelectedItem = "3";
            // Ranked by sale price, at most N rows.
            Assert.Equal(new[] { "Silhouette", "Oakley", "Rayban" }, Shown("crvMarque").Rows.Cast<DataRow>().Select(r => (string)r["Marque"]));
            Get<ComboBox>("cmbTopPres").SelectedItem = "3";
            Assert.Equal(new[] { "Dr House", "Dr Who", "Dr Watson" },
                Get<CrystalReportViewer>("crvAnalysePrescripteu").ReportData.Tables["PrescripteurLun"].Rows.Cast<DataRow>().Select(r => (string)r["Prescripteur"]));
            Get<ComboBox>("cmbTopMarque").SelectedItem = "10";
            Get<ComboBox>("cmbTopPres").SelectedItem = "10";
            Assert.Equal(4, Shown("crvMarque").Rows.Count);
        }

        public void PrintWindowAndPrintButtonsWriteTheReports()
        {
            Call("btnPrint_Click", null, EventArgs.Empty);
            Form impression = Application.OpenForms.Cast<Form>().Single(f => f.Name == "FrmImpression");
            var crv = (CrystalReportViewer)impression.Controls["crvImpression"];
            Assert.Equal(928.0, crv.ReportData.Tables["CaGlobale"].Rows[0]["CA"]);
            Assert.Equal(4, crv.ReportData.Tables["AnalyseMarques"].Rows.Count);
            var pages = (ComboBox)impression.Controls["cmbPages"];
            pages.SelectedItem = "2";
            ((Button)impression.Controls["btnNextPage"]).PerformClick();
            Assert.Equal("3", pages.Text);
            ((Button)impression.Controls["btnPreviousPage"]).PerformClick();
            Assert.Equal("2", pages.Text);
            ((Button)impression.Controls["btnImprimer"]).PerformClick();
            impression.Close();
            Assert.Single(Directory.GetFiles(printDir, "CrImpression_*.pdf"));
            foreach (string b in new[] { "btnImprimerCaG", "btnImpressionVendeur", "btnImpressionConseiller", "btnImpressionVendeurProduit",
                "btnImpressionConseillerProduit", "btnImprimerProduit", "btnImprimerLL", "btnImprimerProvenance", "btnImprimerMarque", "btnImprimerMut",
                "btnImpressionFourn", "btnImprimerClient", "btnImprimerTranche", "btnImprimerNc", "btnDossier", "btnImprimerPres", "btnImprimerDevis" })
                Call(b + "_Click", null, EventArgs.Empty);
            Assert.Equal(18, Directory.GetFiles(printDir, "*.pdf").Length);
            Assert.Single(Directory.GetFiles(printDir, "CrChiffreDaffaireLL_*.pdf"));
        }

        public void MapButtonSwitchesViews()
        {
            Button map = Get<Button>("btnMap");
            map.PerformClick();
            Assert.True(Get<Panel>("panelMap").Visible == true || !Get<TableLayoutPanel>("tableLayoutPanel1").Visible);
            Assert.Equal("&Stat", map.Text);
            map.PerformClick();
            Assert.Equal("&Map", map.Text);
        }

        public void SelectedAreaListsItsNewClients()
        {
            form.AfficheFichesClients("-4.5,48.38|-4.45,48.42");
            Form list = Application.OpenForms.Cast<Form>().Single(f => f.Name == "panelClients");
            Assert.Equal(new[] { "Liste des Clients", "Martin Paul" }, list.Controls.Cast<Control>().Select(c => c.Text));
            typeof(FrmAnalyse).GetMethod("Label_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, new object[] { list.Controls[1], EventArgs.Empty });
            Form card = Application.OpenForms.Cast<Form>().Single(f => f.Text == "Client");
            var texts = card.Controls.Cast<Control>().Select(c => c.Text).ToList();
            Assert.Contains("paul@example.org", texts);
            Assert.Contains("0612345678", texts);
            // Clicking a value copies it and confirms with a popup.
            Control mail = card.Controls.Cast<Control>().First(c => c.Text == "paul@example.org");
            typeof(FrmAnalyse).GetMethod("labelCopy", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { mail, EventArgs.Empty });
            Assert.Equal("paul@example.org", Clipboard.GetText());
            Assert.Contains(Application.OpenForms.Cast<Form>(), f => f.Name == "PopupNotifier" && f.Text == "Optimum Map");
            list.Close();
            Assert.DoesNotContain(Application.OpenForms.Cast<Form>(), f => f.Text == "Client");
        }

        static string AccessValue(string sql)
        {
            using (var cn = new AccessEngine.AccessConnection("Data Source=" + Path.Combine(Application.StartupPath, "Donnee.accdb")))
            {
                cn.Open();
                var cmd = cn.CreateCommand();
                cmd.CommandText = sql;
                return Convert.ToString(cmd.ExecuteScalar());
            }
        }
    }
}

/*
 * Fills the turnover reports of the dashboard. For each report, a Crystal report object and its
 * typed data set are created, then handed with an SQL string, the shared OleDbConnection and the
 * target CrystalReportViewer to GestionDb, and finally to GestionRpt.LibererLeReport. The long
 * FaireLesGraph overload repeats this for eight reports and also loads five header tables into
 * each one; the short overload handles the global report alone with a single query. All work runs
 * synchronously on the calling thread.
 */
using System.Data.OleDb;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;

namespace TableauDeBordOptimum
{
    /// <summary>
    /// Abstract with only static members, so its methods are called on the type itself.
    /// </summary>
    public abstract class ChiffreDaffaire
    {
        /// <summary>
        /// Public static and not readonly: it starts as the string "1", and any assignment anywhere
        /// changes the single shared value.
        /// </summary>
        public static string objectif = "1";

        /// <summary>
        /// Processes the viewers in the order crvCaG, crvCaV, crvCaVP, crvCaCP, crvCaC, crvCaProd,
        /// crvCaLL, crvCaProv, which differs from the parameter order. Each block calls PerformStep
        /// seven times, 56 in all; with Minimum 0, Step 1 and Maximum 56 the bar reads 7 after the
        /// first block and 56 at the end. Nothing is caught: an exception from any query ends the
        /// method, leaves later viewers unfilled and skips LibererLeReport for the report in
        /// progress.
        /// </summary>
        public static void FaireLesGraph(ProgressBar progressBar, OleDbConnection connection,
            CrystalReportViewer crvCaG, CrystalReportViewer crvCaV, CrystalReportViewer crvCaVP,
            CrystalReportViewer crvCaCP, CrystalReportViewer crvCaProd, CrystalReportViewer crvCaC,
            CrystalReportViewer crvCaProv, CrystalReportViewer crvCaLL, string requeteCaG, string requeteCaV,
            string requeteCaC, string requeteCaVP, string requeteMap, string requeteMag,
            string requeteCaCP, string requeteCaProd, string requeteCaProv, string requeteCaLL,
            string qryPeriode, string qrySoc, string qryAd1, string qryAd2, string qryCp)
        {
            // Chiffre d'affaire Global
            OleDbDataAdapter da = null;
            // Report objects and data sets are locals created on every call, so nothing is kept
            // between calls.
            var crCaG = new CrChiffreDaffaire();
            var dsCaG = new dsChiffreDaffaire();

            // ProcessusComplet loads the main query into the report. da is passed without ref, so
            // it is still null at every later call no matter what GestionDb does with it.
            GestionDb.ProcessusComplet(da, connection, crCaG, dsCaG, crvCaG, requeteCaG);

            progressBar.PerformStep();
            // The five ProcessusCompletCible calls fill the Date, NomEntreprise, Adresse1,
            // Adresse2 and CodePostal tables of dsCaG from qryPeriode, qrySoc, qryAd1, qryAd2 and
            // qryCp; every later block reuses those same five query strings.
            GestionDb.ProcessusCompletCible(da, connection, crCaG, dsCaG, dsCaG.Date, crvCaG, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaG, dsCaG, dsCaG.NomEntreprise, crvCaG, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaG, dsCaG, dsCaG.Adresse1, crvCaG, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaG, dsCaG, dsCaG.Adresse2, crvCaG, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaG, dsCaG, dsCaG.CodePostal, crvCaG, qryCp);
            progressBar.PerformStep();
            // Placed after all six loads; moving it earlier would pass the report to GestionRpt
            // before its tables are filled.
            GestionRpt.LibererLeReport(crCaG);
            progressBar.PerformStep();


            // Chiffre d'affaire Vendeurs
            var crCaV = new CrChiffreDaffaireVendeur();
            // Each block has its own typed data set class, and every one must expose the same five
            // header tables for the calls in its block to compile.
            var dsCaV = new dsChiffreDaffaireVendeur();

            GestionDb.ProcessusComplet(da, connection, crCaV, dsCaV, crvCaV, requeteCaV);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaV, dsCaV, dsCaV.Date, crvCaV, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaV, dsCaV, dsCaV.NomEntreprise, crvCaV, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaV, dsCaV, dsCaV.Adresse1, crvCaV, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaV, dsCaV, dsCaV.Adresse2, crvCaV, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaV, dsCaV, dsCaV.CodePostal, crvCaV, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaV);
            progressBar.PerformStep();


            // Chiffre d'affaire Vendeur par Produit
            var crCaVP = new CrChiffreDaffaireVendeurProduit();
            var dsCaVP = new dsChiffreDaffaireVendeurProduit();

            GestionDb.ProcessusComplet(da, connection, crCaVP, dsCaVP, crvCaVP, requeteCaVP);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaVP, dsCaVP, dsCaVP.Date, crvCaVP, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaVP, dsCaVP, dsCaVP.NomEntreprise, crvCaVP, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaVP, dsCaVP, dsCaVP.Adresse1, crvCaVP, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaVP, dsCaVP, dsCaVP.Adresse2, crvCaVP, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaVP, dsCaVP, dsCaVP.CodePostal, crvCaVP, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaVP);
            progressBar.PerformStep();


            // Chiffre d'affaire Conseiller par Produit
            var crCaCP = new CrChiffreDaffaireConseillerProduit();
            // This block runs before the crvCaC block even though requeteCaC and crvCaC come
            // earlier in the parameter list.
            var dsCaCP = new dsChiffreDaffaireConseillerProduit();

            GestionDb.ProcessusComplet(da, connection, crCaCP, dsCaCP, crvCaCP, requeteCaCP);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaCP, dsCaCP, dsCaCP.Date, crvCaCP, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaCP, dsCaCP, dsCaCP.NomEntreprise, crvCaCP, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaCP, dsCaCP, dsCaCP.Adresse1, crvCaCP, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaCP, dsCaCP, dsCaCP.Adresse2, crvCaCP, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaCP, dsCaCP, dsCaCP.CodePostal, crvCaCP, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaCP);
            progressBar.PerformStep();


            // Chiffre d'affaire Conseiller
            var crCaC = new CrChiffreDaffaireConseiller();
            var dsCaC = new dsChiffreDaffaireConseiller();

            // requeteCaC is the main query here; the header queries after it are unchanged, so all
            // eight reports receive identical header tables.
            GestionDb.ProcessusComplet(da, connection, crCaC, dsCaC, crvCaC, requeteCaC);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaC, dsCaC, dsCaC.Date, crvCaC, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaC, dsCaC, dsCaC.NomEntreprise, crvCaC, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaC, dsCaC, dsCaC.Adresse1, crvCaC, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaC, dsCaC, dsCaC.Adresse2, crvCaC, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaC, dsCaC, dsCaC.CodePostal, crvCaC, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaC);
            progressBar.PerformStep();


            // Chiffre d'affaire Produit
            var crCaProd = new CrChiffreDaffairePro();
            var dsCaProd = new dsChiffreDaffaireProduit();

            GestionDb.ProcessusComplet(da, connection, crCaProd, dsCaProd, crvCaProd, requeteCaProd);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProd, dsCaProd, dsCaProd.Date, crvCaProd, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProd, dsCaProd, dsCaProd.NomEntreprise, crvCaProd, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProd, dsCaProd, dsCaProd.Adresse1, crvCaProd, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProd, dsCaProd, dsCaProd.Adresse2, crvCaProd, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProd, dsCaProd, dsCaProd.CodePostal, crvCaProd, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaProd);
            progressBar.PerformStep();


            // Chiffre d'affaire LL
            var crCaLL = new CrChiffreDaffaireLL();
            // LL is built before provenance, although crvCaProv and requeteCaProv precede crvCaLL
            // and requeteCaLL among the parameters.
            var dsCaLL = new dsChiffreDaffaireLL();

            GestionDb.ProcessusComplet(da, connection, crCaLL, dsCaLL, crvCaLL, requeteCaLL);

            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaLL, dsCaLL, dsCaLL.Date, crvCaLL, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaLL, dsCaLL, dsCaLL.NomEntreprise, crvCaLL, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaLL, dsCaLL, dsCaLL.Adresse1, crvCaLL, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaLL, dsCaLL, dsCaLL.Adresse2, crvCaLL, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaLL, dsCaLL, dsCaLL.CodePostal, crvCaLL, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaLL);
            progressBar.PerformStep();


            // Chiffre d'affaire Provenance
            var crCaProv = new CrChiffreDaffaireProvenance();
            var dsCaProv = new dsChiffreDaffaireProvenance();

            // Unlike the other seven blocks, the main query goes through ProcessusCompletCible
            // aimed explicitly at the Provenance table instead of ProcessusComplet, so this block
            // has six targeted loads and still seven steps.
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.Provenance, crvCaProv, requeteCaProv);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.Date, crvCaProv, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.NomEntreprise, crvCaProv, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.Adresse1, crvCaProv, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.Adresse2, crvCaProv, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(da, connection, crCaProv, dsCaProv, dsCaProv.CodePostal, crvCaProv, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crCaProv);
            progressBar.PerformStep();
        }

        /// <summary>
        /// Single-report variant: fills only CrChiffreDaffaire from requete into crv, with no
        /// header tables and no progress bar, then passes the report to LibererLeReport. If
        /// ProcessusComplet throws, LibererLeReport is not reached.
        /// </summary>
        public static void FaireLesGraph(string requete, OleDbConnection connection, CrystalReportViewer crv)
        {
            // Chiffre d'affaire Global
            var cr = new CrChiffreDaffaire();
            var ds = new dsChiffreDaffaire();
            OleDbDataAdapter da = null;

            GestionDb.ProcessusComplet(da, connection, cr, ds, crv, requete);

            GestionRpt.LibererLeReport(cr);
        }
    }
}

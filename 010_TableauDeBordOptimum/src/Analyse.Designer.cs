namespace TableauDeBordOptimum
{
    using CrystalDecisions.Windows.Forms;
    using System.Data.OleDb;
    using System.Windows.Forms;

    /// <summary>
    /// Fonctions pour trouver les données dans exécuter des analyses ainsi que gérer les crystal reports
    /// </summary>
    public abstract class Analyse
    {
        /// <summary>
        /// Fonction de base permettant d'exécuter les analyses depuis l'onglet de recherche
        /// </summary>
        /// <param name="progressBar">référence au contrôle si utilisé</param>
        /// <param name="connection">connexion à la base de données</param>
        /// <param name="crvMa">crystalReportViewer de l'analyse des marques en question</param>
        /// <param name="crvMu">crystalReportViewer de l'analyse des mutuelles en question</param>
        /// <param name="crvC">crystalReportViewer de l'analyse de la clientèle en question</param>
        /// <param name="crvTa">crystalReportViewer de l'analyse de la tranche d'ages en question</param>
        /// <param name="crvNc">crystalReportViewer de l'analyse des notes de crédit en question</param>
        /// <param name="crvAPF">crystalReportViewer de l'analyse des fournisseurs en question</param>
        /// <param name="requeteMa">string pour requeter l'analyse des marques</param>
        /// <param name="qryPeriode">string pour remplir le champ date du rpt</param>
        /// <param name="qrySoc">string pour remplir le champ nom entreprise du rpt</param>
        /// <param name="qryAd1">string pour remplir le champ adresse 1 du rpt</param>
        /// <param name="qryAd2">string pour remplir le champ adresse 2 du rpt</param>
        /// <param name="qryCp">string pour remplir le champ code postal du rpt</param>
        /// <param name="requeteMu">string pour requeter l'analyse des mutuelles</param>
        /// <param name="requeteC">string pour requeter l'analyse de la clientèle</param>
        /// <param name="requeteTaG">string pour requeter l'analyse des tranches d'âges globales</param>
        /// <param name="requeteTaP">string pour requeter l'analyse des tranches d'âges de la période</param>
        /// <param name="requeteTaLen">string pour requeter l'analyse des tranches d'âges des lentilles de la période</param>
        /// <param name="requeteNc">string pour requeter l'analyse des notes de crédit</param>
        /// <param name="requeteFou">string pour requeter l'analyse des fournisseurs</param>        
        public static void FaireLesAnalyses(ProgressBar progressBar, OleDbConnection connection, CrystalReportViewer crvMa, CrystalReportViewer crvMu, CrystalReportViewer crvC,
            CrystalReportViewer crvTa, CrystalReportViewer crvNc, CrystalReportViewer crvAPF, string requeteMa, string qryPeriode, string qrySoc, string qryAd1, string qryAd2, string qryCp, string requeteMu,
            string requeteC, string requeteTaG, string requeteTaP, string requeteTaLen, string requeteNc, string requeteFou)
        {
            OleDbDataAdapter adapter = null;

            //ANALYSE MARQUE
            dsAnalyseMarque ds = new dsAnalyseMarque();
            CrAnalyseMarque crAnalyseMarque = new CrAnalyseMarque();

            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Marques, crvMa, requeteMa);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Date, crvMa, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.NomEntreprise, crvMa, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Adresse1, crvMa, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Adresse2, crvMa, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.CodePostal, crvMa, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseMarque);
            progressBar.PerformStep();

            //ANALYSE MUTUELLE
            dsAnalyseMutuelle dsm = new dsAnalyseMutuelle();
            CrAnalyseMutuelle crAnalyseMutuelle = new CrAnalyseMutuelle();

            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Mutuelle, crvMu, requeteMu);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Date, crvMu, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.NomEntreprise, crvMu, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Adresse1, crvMu, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Adresse2, crvMu, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.CodePostal, crvMu, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseMutuelle);
            progressBar.PerformStep();

            //ANALYSE FOURNISSEUR
            dsAnalyseFournisseur dsf = new dsAnalyseFournisseur();
            CrAnalyseFournisseur crAnalyseFournisseur = new CrAnalyseFournisseur();

            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.AnalyseFournisseur, crvAPF, requeteFou);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Date, crvAPF, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.NomEntreprise, crvAPF, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Adresse1, crvAPF, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Adresse2, crvAPF, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.CodePostal, crvAPF, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseFournisseur);
            progressBar.PerformStep();

            //ANALYSE CLIENTÈLE
            dsAnalyseClientele dsc = new dsAnalyseClientele();
            CrAnalyseClientele crAnalyseClientele = new CrAnalyseClientele();

            GestionDb.ProcessusComplet(adapter, connection, crAnalyseClientele, dsc, crvC, requeteC);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseClientele, dsc, dsc.Date, crvC, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseClientele, dsc, dsc.NomEntreprise, crvC, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseClientele, dsc, dsc.Adresse1, crvC, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseClientele, dsc, dsc.Adresse2, crvC, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseClientele, dsc, dsc.CodePostal, crvC, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseClientele);
            progressBar.PerformStep();

            //ANALYSE TRANCHE
            dsAnalyseTranche dst = new dsAnalyseTranche();
            CrAnalyseTranche crAnalyseTranche = new CrAnalyseTranche();

            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.TrancheGlobale, crvTa, requeteTaG);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.TranchePeriode, crvTa, requeteTaP);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.Date, crvTa, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.NomEntreprise, crvTa, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.Adresse1, crvTa, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.Adresse2, crvTa, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.CodePostal, crvTa, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseTranche);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseTranche, dst, dst.TranchePeriodeLentille, crvTa, requeteTaLen);
            GestionRpt.LibererLeReport(crAnalyseTranche);
            progressBar.PerformStep();

            //ANALYSE NOTE CREDIT
            dsAnalyseNc dsncr = new dsAnalyseNc();
            CrAnalyseNc crAnalyseNc = new CrAnalyseNc();

            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.Donnees, crvNc, requeteNc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.Date, crvNc, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.NomEntreprise, crvNc, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.Adresse1, crvNc, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.Adresse2, crvNc, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseNc, dsncr, dsncr.CodePostal, crvNc, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseNc);
            progressBar.PerformStep();

        }

        /// <summary>
        /// Fonction de base pour exécuter les analyses de top vente
        /// </summary>
        /// <param name="progressBar">référence au contrôle si utilisé</param>
        /// <param name="connection">connexion à la base de données</param>
        /// <param name="crv">crystalReportViewer de l'analyse de top en question</param>
        /// <param name="requete">requete pour recherche les données</param>
        /// <param name="qryPeriode">string pour remplir le champ date du rpt</param>
        /// <param name="qrySoc">string pour remplir le champ nom entreprise du rpt</param>
        /// <param name="qryAd1">string pour remplir le champ adresse 1 du rpt</param>
        /// <param name="qryAd2">string pour remplir le champ adresse 2 du rpt</param>
        /// <param name="qryCp">string pour remplir le champ code postal du rpt</param>
        public static void FaireLesAnalysesTop(ProgressBar progressBar, OleDbConnection connection, CrystalReportViewer crv, string requete, string qryPeriode, string qrySoc, string qryAd1, string qryAd2, string qryCp)
        {
            OleDbDataAdapter adapter = null;

            // TOP VENTE MARQUE, MUTUELLE ET FOURNISSEUR
            dsAnalyseMarque ds = new dsAnalyseMarque();
            CrAnalyseMarque crAnalyseMarque = new CrAnalyseMarque();
            dsAnalyseMutuelle dsm = new dsAnalyseMutuelle();
            CrAnalyseMutuelle crAnalyseMutuelle = new CrAnalyseMutuelle();
            dsAnalyseFournisseur dsf = new dsAnalyseFournisseur();
            CrAnalyseFournisseur crAnalyseFournisseur = new CrAnalyseFournisseur();
            dsAnalysePrescripteur dsfpre = new dsAnalysePrescripteur();
            CrAnalysePrescripteur crAnalysePrescripteur = new CrAnalysePrescripteur();

            switch (crv.Name)
            {
                case "crvMarque":
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Marques, crv, requete);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Date, crv, qryPeriode);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.NomEntreprise, crv, qrySoc);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Adresse1, crv, qryAd1);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.Adresse2, crv, qryAd2);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMarque, ds, ds.CodePostal, crv, qryCp);
                    progressBar.PerformStep();
                    GestionRpt.LibererLeReport(crAnalyseMarque);
                    progressBar.PerformStep();
                    break;
                case "crvMutuelle":
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Mutuelle, crv, requete);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Date, crv, qryPeriode);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.NomEntreprise, crv, qrySoc);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Adresse1, crv, qryAd1);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.Adresse2, crv, qryAd2);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseMutuelle, dsm, dsm.CodePostal, crv, qryCp);
                    progressBar.PerformStep();
                    GestionRpt.LibererLeReport(crAnalyseMutuelle);
                    progressBar.PerformStep();
                    break;
                case "crvFournisseur":
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.AnalyseFournisseur, crv, requete);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Date, crv, qryPeriode);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.NomEntreprise, crv, qrySoc);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Adresse1, crv, qryAd1);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.Adresse2, crv, qryAd2);
                    progressBar.PerformStep();
                    GestionDb.ProcessusCompletCible(adapter, connection, crAnalyseFournisseur, dsf, dsf.CodePostal, crv, qryCp);
                    progressBar.PerformStep();
                    GestionRpt.LibererLeReport(crAnalyseFournisseur);
                    progressBar.PerformStep();
                    break;
            }
        }

        /// <summary>
        /// Fonction de base pour exécuter les analyses de top vente dont la requete provient de 2 bases de données différentes
        /// </summary>
        /// <param name="progressBar">référence au contrôle si utilisé</param>
        /// <param name="connectionS">connexion à la base de données silhouette</param>
        /// <param name="connectionW">connexion à la base de données wdoptisoft</param>
        /// <param name="crv">crystalReportViewer de l'analyse de top en question</param>
        /// <param name="requeteLun">requete pour recherche les données lunette</param>
        /// <param name="requeteLen">requete pour recherche les données lentilles</param>
        /// <param name="qryPeriode">string pour remplir le champ date du rpt</param>
        /// <param name="qrySoc">string pour remplir le champ nom entreprise du rpt</param>
        /// <param name="qryAd1">string pour remplir le champ adresse 1 du rpt</param>
        /// <param name="qryAd2">string pour remplir le champ adresse 2 du rpt</param>
        /// <param name="qryCp">string pour remplir le champ code postal du rpt</param>
        public static void FaireLesAnalysesTop(ProgressBar progressBar, OleDbConnection connectionS, OleDbConnection connectionW, CrystalReportViewer crv, string requeteLun, string requeteLen, string qryPeriode, string qrySoc, string qryAd1, string qryAd2, string qryCp)
        {
            OleDbDataAdapter adapter = new OleDbDataAdapter();

            //TOP VENTE FORMATEUR
            dsAnalysePrescripteur dsfpre = new dsAnalysePrescripteur();
            CrAnalysePrescripteur crAnalysePrescripteur = new CrAnalysePrescripteur();

            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalysePrescripteur, dsfpre, dsfpre.PrescripteurLun, crv, requeteLun);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalysePrescripteur, dsfpre, dsfpre.PrescripteurLen, crv, requeteLen);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.Date, crv, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.NomEntreprise, crv, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.Adresse1, crv, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.Adresse2, crv, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.CodePostal, crv, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalysePrescripteur);
            progressBar.PerformStep();
        }

        /// <summary>
        /// Fonction de base permettant d'exécuter les analyses détaillées depuis l'onglet de lunettes
        /// </summary>
        /// <param name="progressBar">référence au contrôle si utilisé</param>
        /// <param name="connectionS">connexion à la base de données silhouette</param>
        /// <param name="connectionW">connexion à la base de données wdoptisoft</param>
        /// <param name="crvDll">crystalReportViewer de l'analyse dll</param>
        /// <param name="crvDevis">crystalReportViewer de l'analyse devis</param>
        /// <param name="crvPres">crystalReportViewer de l'analyse prescripteur</param>
        /// <param name="requeteDevisLun">string pour requeter l'analyse des devis lunettes</param>
        /// <param name="requeteDevisDetail">string pour requeter l'analyse des devis détaillées</param>
        /// <param name="requeteDllPrincipaleLunette">string pour requeter l'analyse de la tranche cible de lunettes dans la page de lunettes</param>
        /// <param name="requeteDllPrincipaleComplet">string pour requeter l'analyse de la tranche cible de complet dans la page de lunettes</param>
        /// <param name="requeteDllPrincipalePlusCent">string pour requeter l'analyse de la tranche cible de lunettes > 100 euros dans la page de lunettes</param>
        /// <param name="requeteDllDetailMonture">string pour requeter l'analyse des monture sur plusieurs tranches dans la page de lunettes</param>
        /// <param name="requeteDllLentille">string pour requeter les lentilles dans la page de lunettes</param>
        /// <param name="requeteDllNbOffre">string pour requeter le nombre d'offre dans la page de lunettes</param>
        /// <param name="requeteDllEquip">string pour requeter les types d'équipement dans la page de lunettes</param>        
        /// <param name="requetePresLun">string pour requeter les formateurs de lunettes</param>
        /// <param name="requetePresLen">string pour requeter les formateurs de lentilles</param>
        /// <param name="qryPeriode">string pour remplir le champ date du rpt</param>
        /// <param name="qrySoc">string pour remplir le champ nom entreprise du rpt</param>
        /// <param name="qryAd1">string pour remplir le champ adresse 1 du rpt</param>
        /// <param name="qryAd2">string pour remplir le champ adresse 2 du rpt</param>
        /// <param name="qryCp">string pour remplir le champ code postal du rpt</param>
        public static void FaireUneAnalyseDetail(ProgressBar progressBar, OleDbConnection connectionS, OleDbConnection connectionW,
            CrystalReportViewer crvDll, CrystalReportViewer crvDevis, CrystalReportViewer crvPres, string requeteDevisLun, string requeteDevisDetail,
            string requeteDllPrincipaleLunette, string requeteDllPrincipaleComplet, string requeteDllPrincipalePlusCent, string requeteDllDetailMonture,
            string requeteDllLentille, string requeteDllNbOffre, string requeteDllEquip, string requetePresLun, string requetePresLen,
            string qryPeriode, string qrySoc, string qryAd1, string qryAd2, string qryCp)
        {
            OleDbDataAdapter adapter = null;

            //ANALYSE DEVIS DETAILLE DANS REPORT DEVIS
            CrAnalyseLunette crAnalyseLunette = new CrAnalyseLunette();
            dsDll dsdll = new dsDll();

            CrAnalyseDevis crAnalyseDevis = new CrAnalyseDevis();
            dsDevis ds = new dsDevis();

            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseDevis, ds, ds.DevisLunette, crvDevis, requeteDevisLun);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseDevis, ds, ds.Date, crvDevis, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseDevis, ds, ds.NomEntreprise, crvDevis, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseDevis, ds, ds.Adresse1, crvDevis, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseDevis, ds, ds.Adresse2, crvDevis, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseDevis, ds, ds.CodePostal, crvDevis, qryCp);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseDevis, ds, ds.DevisDetail, crvDevis, requeteDevisDetail);
            GestionRpt.LibererLeReport(crAnalyseDevis);
            progressBar.PerformStep();

            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.Lunette, crvDll, requeteDllPrincipaleLunette);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.Complet, crvDll, requeteDllPrincipaleComplet);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.PlusCent, crvDll, requeteDllPrincipalePlusCent);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.DetailMonture, crvDll, requeteDllDetailMonture);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.Lentille, crvDll, requeteDllLentille);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.OffreCo, crvDll, requeteDllNbOffre);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.TypeEquipement, crvDll, requeteDllEquip);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalyseLunette, dsdll, dsdll.Date, crvDll, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseLunette, dsdll, dsdll.NomEntreprise, crvDll, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseLunette, dsdll, dsdll.Adresse1, crvDll, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseLunette, dsdll, dsdll.Adresse2, crvDll, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalyseLunette, dsdll, dsdll.CodePostal, crvDll, qryCp);
            progressBar.PerformStep();
            GestionRpt.LibererLeReport(crAnalyseLunette);
            progressBar.PerformStep();

            CrAnalysePrescripteur crAnalysePrescripteur = new CrAnalysePrescripteur();
            dsAnalysePrescripteur dsfpre = new dsAnalysePrescripteur();

            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalysePrescripteur, dsfpre, dsfpre.PrescripteurLun, crvPres, requetePresLun);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalysePrescripteur, dsfpre, dsfpre.PrescripteurLen, crvPres, requetePresLen);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionS, crAnalysePrescripteur, dsfpre, dsfpre.Date, crvPres, qryPeriode);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.NomEntreprise, crvPres, qrySoc);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.Adresse1, crvPres, qryAd1);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.Adresse2, crvPres, qryAd2);
            progressBar.PerformStep();
            GestionDb.ProcessusCompletCible(adapter, connectionW, crAnalysePrescripteur, dsfpre, dsfpre.CodePostal, crvPres, qryCp);
            progressBar.PerformStep();
            FrmAnalyse.rptPres = crAnalysePrescripteur;
            GestionRpt.LibererLeReport(crAnalysePrescripteur);
            progressBar.PerformStep();
        }
    }
}

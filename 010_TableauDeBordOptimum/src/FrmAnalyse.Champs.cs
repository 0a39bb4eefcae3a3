/*
 * Static settings shared by FrmAnalyse: where the working and statistics Access databases live,
 * the OLE DB connection strings built from those paths, the top-N sizes and an SQL filter fragment
 * that excludes a fixed set of operation codes and deleted rows.
 */
using CrystalDecisions.Shared;
using System.IO;
using System.Windows.Forms;

namespace TableauDeBordOptimum
{
    public partial class FrmAnalyse : Form
    {
        private static string cheminDeNoeud = "/CLASSIC_II/requete/fonction/TabBord/donnees";
        private static string cheminXml= Application.StartupPath+@"\LORRONIX_Api_tabBord.xml";
        /// <summary>
        /// Static initializers run in textual order, so cheminXml and cheminDeNoeud must stay above
        /// this lookup, and this line must stay above the two strings derived from fileNameW.
        /// </summary>
        private static string fileNameW = CheminDb.TrouverLaBaseDeDonnees("WorkingDb", cheminXml, cheminDeNoeud);
        private static string fileNameDbs = Path.GetDirectoryName(fileNameW)+@"\DbStats.accdb";
        public static string workingDb = @"Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + fileNameW + ";Persist Security Info=False;";
        public static string dbStats = @"Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + fileNameDbs + ";Persist Security Info=False;";
        public static string requeteChiffreDaffaireOb = "SELECT Objectif FROM Paramètres";
        private static int topMarque = 10;
        private static int topMut = 10;
        private static int topFourn = 10;
        private static int topPres = 10;

        /// <summary>
        /// Begins with AND, so it can only be appended after an existing WHERE condition.
        /// </summary>
        private static string filtreRe = "AND ((Operations.CodePDT)<>'VAC' And (Operations.CodePDT)<>'REM' And (Operations.CodePDT)<>'OBS' And (Operations.CodePDT)<>'MUT' And (Operations.CodePDT)<>'AVM' And (Operations.CodePDT)<>'DEC' And (Operations.CodePDT)<>'EHA' And (Operations.CodePDT)<>'RMB' And (Operations.CodePDT)<>'ACV' And (Operations.CodePDT)<>'DEP' And (Operations.CodePDT)<>'PRF' And (Operations.CodePDT)<>'PRF')And (Operations.CodePDT)<>'ATa' And (Operations.CodePDT)<>'MSO' And (Operations.CodePDT)<>'ENC' And (Operations.CodePDT)<>'ESC' And (Operations.CodePDT)<>'SPE' And (Operations.CodePDT)<>'AVO' AND Flag_Supprime = 0 ";
        public static string objectifCA = "1";
        //gestion des tooltips
        private static ToolTip tool = new ToolTip();
    }
}

using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using System.Windows.Forms;

namespace TableauDeBordOptimum
{
    /// <summary>
    /// Libérer les rapports pour évité les erreurs sur des rapports charger en mémoire 
    /// </summary>
    public abstract class GestionRpt
    {
        /// <summary>
        /// Closing frees the loaded report so a later report does not fail on it.
        /// </summary>
        public static void LibererLeReport(ReportDocument rpt)
        {                   
            rpt.Close();                        
        }
    }
}

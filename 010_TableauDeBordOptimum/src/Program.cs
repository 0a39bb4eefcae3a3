/*
 * Starts the Windows Forms application on an STA thread with visual styles and runs FrmAnalyse
 * until that form closes.
 */
using System;
using System.Windows.Forms;

namespace TableauDeBordOptimum
{
    static class Program
    {
        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FrmAnalyse());
        }
    }
}

/*
 * Starts the Windows Forms app on an STA thread with visual styles, then runs the webServiceCRU
 * form, whose Load handler does all the work.
 */
using System;
using System.Windows.Forms;

namespace WebServiceRCU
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
            Application.Run(new webServiceCRU());
        }
        
    }
}

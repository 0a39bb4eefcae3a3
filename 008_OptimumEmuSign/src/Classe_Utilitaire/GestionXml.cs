/*
 * Reads the request file LORRONIX_Api_AtoutVue.xml and writes the reply file
 * LORRONIX_R_Api_AtoutVue.xml, both beside the executable. GetStringLbl returns the option5 text
 * and stores the methode text in a static field, which GenererRetour later echoes in the reply.
 * The request must therefore be read before a reply is written for the reply to name its method.
 * Each reply call also closes the given window, and each step appends a progress line to
 * fichierLOG.
 */
using System.Xml;
using System.IO;
using System.Windows.Controls;

namespace Optimum_EmuSign.Classe_Utilitaire
{
    public abstract class GestionXml
    {
        /// <summary>
        /// Set only by GetStringLbl and read by both GenererRetour overloads; it stays null when no
        /// AtoutVue node was read.
        /// </summary>
        private static string method;
        public static string GetStringLbl()
        {
            string strLbl = null;
            try
            {
                // Déclaration de l'objet
                XmlDocument xmlstr = new XmlDocument();

                // Lecture du fichier XML
                xmlstr.Load(System.Windows.Forms.Application.StartupPath + @"\LORRONIX_Api_AtoutVue.xml");

                // Indique le chemin d'accès à parcourir
                XmlNodeList nodelist = xmlstr.SelectNodes("CLASSIC_II/requete/fonction/AtoutVue");

                // Parcours de la liste puis assigne les valeurs trouvées
                foreach (XmlNode node in nodelist)
                {
                    // When several AtoutVue nodes match, each overwrites the previous values, so
                    // the last node wins; a node without option5 or methode throws and ends up in
                    // the catch below.
                    strLbl = node.SelectSingleNode("option5").InnerText;
                    method = node.SelectSingleNode("methode").InnerText;
                }
                StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                SW.WriteLine("Récupératon des données du xml...");
                SW.Close();
            }
            catch
            {
                // Any failure, not only a missing file, is logged here and swallowed, so the
                // caller gets null or whatever an earlier node had already set.
                StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                SW.WriteLine("XML introuvable...");
                SW.Close();
            }
            return strLbl;
        }

        public static void GenererRetour(ViewSign win, string message, int codeErr, string reponse)
        {
            // Both overloads write LORRONIX_R_Api_AtoutVue.xml.
            var toWrite = new StreamWriter(System.Windows.Forms.Application.StartupPath + @"\LORRONIX_R_Api_AtoutVue.xml");
            // The message and reply are XML-escaped before being concatenated into the output.
            // The methode is empty if the request was never read.
            toWrite.WriteLine("<Classic_II methode=\"" + GestionXml.method + "\"><title>" + GestionXml.method + "</title><resultat><libelleErreur>" + System.Security.SecurityElement.Escape(message) + "</libelleErreur><codeErreur>" + codeErr.ToString() + "</codeErreur></resultat><donnees><reponse>" + System.Security.SecurityElement.Escape(reponse) + "</reponse></donnees></Classic_II>");
            toWrite.Close();
            // The window is closed only after the reply file has been closed, so the reply is
            // complete on disk before the window goes away.
            win.Close();
            StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
            SW.WriteLine("Création du fichier XML de retour...");
            SW.Close();
        }

        public static void GenererRetour(ViewSign win, string message, int codeErr)
        {
            // A StreamWriter opened on a path creates or overwrites the file, so only the last
            // reply of a run remains.
            var toWrite = new StreamWriter(System.Windows.Forms.Application.StartupPath + @"\LORRONIX_R_Api_AtoutVue.xml");
            // This overload always writes an empty reponse element; in the shown code it serves
            // the cancel outcome, code 40.
            toWrite.WriteLine("<Classic_II methode=\"" + GestionXml.method + "\"><title>" + GestionXml.method + "</title><resultat><libelleErreur>" + message + "</libelleErreur><codeErreur>" + codeErr.ToString() + "</codeErreur></resultat><donnees><reponse></reponse></donnees></Classic_II>");
            toWrite.Close();
            win.Close();
            StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
            SW.WriteLine("Création du fichier XML de retour...");
            SW.Close();
        }
    }
}

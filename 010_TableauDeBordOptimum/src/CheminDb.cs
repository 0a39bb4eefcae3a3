namespace TableauDeBordOptimum
{
    using System.Windows.Forms;
    using System.Xml;

    /// <summary>
    /// Fonctions pour trouver la base de données dans les fichiers xml
    /// </summary>
    public abstract class CheminDb
    {
        /// <summary>
        /// Vérifie si le XML est existant
        /// </summary>
        /// <param name="document">Document Xml </param>
        /// <param name="cheminXml">string du chemin vers le fichier</param>
        private static void Initialisation(XmlDocument document, string cheminXml)
        {
            try
            {
                document.Load(cheminXml);
            }
            catch
            {
                // Any load failure lands here, whether the file is missing or the XML is
                // malformed.
                MessageBox.Show("fichier Xml introuvable");
                // Exit closes the forms but does not stop this method, so the caller carries on
                // with an unloaded document.
                Application.Exit();
            }
        }

        /// <summary>
        /// Recherche le chemin vers la base de donnée
        /// </summary>
        /// <param name="nodes">liste des noeuds à parcourir</param>
        /// <param name="nomDb">Nom de la base de donnée</param>
        /// <returns>le chemin vers la base de donnée</returns>
        private static string ChercherLeChemin(XmlNodeList nodes, string nomDb)
        {
            foreach (XmlNode Les_Donnees in nodes)
            {
                try
                {
                    // Returns the text of the first node that has a child named nomDb. A missing
                    // child gives a null node, so the exception is caught, a message is shown, and
                    // the next node is tried.
                    return Les_Donnees.SelectSingleNode(nomDb).InnerText;
                }
                catch
                {
                    MessageBox.Show("nous ne parvenons pas à trouver le noeud que vous cherchez");
                }
            }
            // Reached when the list is empty or no node has the child, so callers must handle
            // null.
            return null;
        }

        /// <summary>
        /// fonction de base permettant de trouver le chemin de la base de donnée
        /// </summary>
        /// <param name="nomDb">Nom de la base de donnée</param>
        /// <param name="cheminXml">string du chemin du fichier XML</param>
        /// <param name="cheminDeNoeud">string du chemin de noeud</param>
        /// <returns>le chemin de la base de données</returns>
        public static string TrouverLaBaseDeDonnees(string nomDb, string cheminXml, string cheminDeNoeud)
        {
            XmlDocument doc = new XmlDocument();
            XmlNodeList nodes = doc.SelectNodes(cheminDeNoeud);
            Initialisation(doc, cheminXml);
            return ChercherLeChemin(nodes, nomDb);
        }
    }
}

/*
 * Looks up a database path in the XML configuration. TrouverLaBaseDeDonnees selects the nodes at
 * wayOfNodes and loads the file through Initialisation; ChercherLeChemin then returns the inner
 * text of the first nomDb child it finds. A load failure only records code 21, and a node without
 * that child is skipped; null is returned when none matches.
 */
using System.Xml;

namespace PortabiliteRGPD.Classes_utilitaire
{
    public abstract class CheminDb
    {
        private static void Initialisation(XmlDocument document, string cheminXml)
        {
            try
            {
                document.Load(cheminXml);
            }
            catch
            {
                Program.codeErreur = 21;
            }
        }

        private static string ChercherLeChemin(XmlNodeList nodes, string nomDb)
        {
            foreach (XmlNode node in nodes)
            {
                try
                {
                    return node.SelectSingleNode(nomDb).InnerText;
                }
                catch
                {
                    // ignored
                }
            }

            return null;
        }

        public static string TrouverLaBaseDeDonnees(string nomDb, string cheminXml, string wayOfNodes)
        {
            var doc = new XmlDocument();
            XmlNodeList nodes = doc.SelectNodes(wayOfNodes);

            Initialisation(doc, cheminXml);
            return ChercherLeChemin(nodes, nomDb);
        }
    }
}

/*
 * Reads a setting from an XML file: the first node matched by the XPath gives the inner text of
 * its child named nomDb, or null when the path matches nothing.
 */
using System.Xml;

namespace ServiceWebCRMOptimum.Classes_utilitaire
{
    public abstract class CheminDb
    {

        public static string TrouverLaBaseDeDonnees (string nomDb , string cheminXml , string wayOfNodes)
        {
            var document = new XmlDocument();

            document.Load(cheminXml);

            XmlNodeList nodeDesBases = document.SelectNodes(wayOfNodes);

            foreach (XmlNode xNode in nodeDesBases)
            {
                return xNode.SelectSingleNode(nomDb).InnerText;
            }

            return null;
        }
    }
}

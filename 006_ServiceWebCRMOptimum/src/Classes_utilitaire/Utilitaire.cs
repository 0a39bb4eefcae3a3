/*
 * Holds the shared helpers for the web service and the settings file. ProcessCCRequest logs in
 * with the option2 and option3 credentials and returns the token that Magasin sends as a bearer
 * header. RecupdonneesXML reads the settings. CreerXmlRetour writes the result line through
 * Program.writerXml, which must already be open.
 */
using System;
using System.Net;
using System.IO;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Xml;
using System.Linq;
using ServiceWebCRMOptimum.Classes_objet;
using System.Windows.Forms;


namespace ServiceWebCRMOptimum.Classes_utilitaire
{

    internal class Utilitaire
    {

        public static string ProcessCCRequest()
        {
            // Values are URL encoded before being joined, so a credential containing '&' or '='
            // keeps the form fields intact.
            string Data = "_username=" + WebUtility.UrlEncode(RecupdonneesXML("option2")) + "&_password=" + WebUtility.UrlEncode(RecupdonneesXML("option3")) + "";
            WebRequest request = WebRequest.Create(RecupdonneesXML("option4"));


            request.ContentType = "application/x-www-form-urlencoded";
            request.Method = "POST";




            // ASCII is enough because URL encoding leaves only ASCII characters in the body.
            byte[] bytes = new ASCIIEncoding().GetBytes(Data);
            Stream os = request.GetRequestStream();
            os.Write(bytes, 0, bytes.Count());
            os.Close();

            ServicePointManager.Expect100Continue = true;
            ServicePointManager.SecurityProtocol = SecurityProtocolType.SystemDefault;

            var sr = new StreamReader(request.GetResponse().GetResponseStream());
            // The login reply must be a JSON object with a token field; otherwise an exception
            // reaches Program's catch block.
            var jsonObject = JObject.Parse(sr.ReadToEnd());
            sr.Close();
            return jsonObject["token"].ToString();

        }

        /// <summary>
        /// Reloads the settings file on every call and returns the inner text of the named child
        /// under the first RGPD node, or null if there is no RGPD node.
        /// </summary>
        public static string RecupdonneesXML(string node)
        {
            var document = new XmlDocument();

            document.Load(".\\LORRONIX_Api_MarketingALL.xml");

            foreach (XmlNode xNode in document.SelectNodes("/CLASSIC_II/requete/fonction/RGPD"))
            {
                return xNode.SelectSingleNode(node).InnerText;
            }

            return null;
        }


        public static void CreerXmlRetour(JObject objRetour, string path)
        {
            // A status of OK gives code 0 with the success label. Any other status keeps -1, puts
            // status_msg into the label and shows an error box, which waits for the user before
            // the XML line is written.
            int codeErreur = -1;
            string libelleErreur = "Operation reussie";
            if (objRetour["status"].ToString() == "OK")
                codeErreur = 0;
            else
            {
                libelleErreur = "Numero siret errone : " + objRetour["status_msg"].ToString();
                MessageBox.Show("erreur dans l'execution", "erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            Program.writerXml.WriteLine("<Portabilite><RGPD><resultat><libelleErreur>" + System.Security.SecurityElement.Escape(libelleErreur) + "</libelleErreur><codeErreur>" + codeErreur + "</codeErreur></resultat><donnees><path>" + path + "</path></donnees></RGPD></Portabilite>");
        }





    }
}

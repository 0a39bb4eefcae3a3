/*
 * Runs one export from start to finish. It recreates the result XML file and the log, builds a
 * Magasin from the database, gets a token, sends the store JSON, shows the counts from the saved
 * reply and then records the export date. Each log line opens the log in append mode and closes it
 * at once, so the file can be read during the run. Any exception stops the sequence and becomes
 * one result XML line whose code depends on connectivity and codeErr. The full exception then goes
 * to the log and an error box is shown.
 */
using System;
using System.IO;
using System.Windows.Forms;
using ServiceWebCRMOptimum.Classes_utilitaire;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using ServiceWebCRMOptimum.Classes_objet;

namespace ServiceWebCRMOptimum
{
    class Program
    {

        public const string pathLog = ".\\MarketingLog.txt";
        public static StreamWriter writer;
        /// <summary>
        /// Opened at start and shared with Utilitaire.CreerXmlRetour, which writes the success line
        /// into it. It must stay open until AfficherRetour returns.
        /// </summary>
        public static StreamWriter writerXml;
        private static string siret;
        public static int codeErr;


        static void Main(string[] args)
        {


            try
            {

                // The result file is created first, so both the success path and the catch block
                // have a writer. File.Delete then clears the previous run's log.
                writerXml = new StreamWriter("./LORRONIX_R_Api_MarketingAll.xml");
                File.Delete(pathLog);

                writer = new StreamWriter(pathLog, true);
                writer.WriteLine("Initialisation du processus...");
                writer.Close();

                Magasin unMagasin = new Magasin();
                siret = unMagasin.Siret;

                writer = new StreamWriter(pathLog, true);
                writer.WriteLine("recuperation du token...");
                writer.Close();

                var token = Utilitaire.ProcessCCRequest();



                writer = new StreamWriter(pathLog, true);
                writer.WriteLine("conversion des données magasin en Json...");
                writer.Close();

                var JsonMagasin = unMagasin.ToJson();

                var path = unMagasin.ProcessCCEnvoieInfos(token, JsonMagasin);


                AfficherRetour(path);
                writerXml.Close();



                writer = new StreamWriter(pathLog, true);
                writer.WriteLine("Process terminé !");
                writer.Close();

                // Runs only after the send and the summary box, so a failed export leaves the
                // previous date unchanged.
                unMagasin.MajDernMark();


            }
            catch (Exception ex)
            {
                try
                {
                    // Reopening truncates whatever the try block wrote. If reopening throws, the
                    // earlier writer stays in use.
                    writerXml = new StreamWriter("./LORRONIX_R_Api_MarketingAll.xml");

                }
                catch { }
                // Being offline gives code 01 with no JSON path, and codeErr 12 gives a database
                // access message. Any other failure gives code 6 with the path where the reply
                // file would be.
                if (!EstConnecte())
                    writerXml.WriteLine("<Portabilite><RGPD><resultat><libelleErreur>Pas de connection internet:"+System.Security.SecurityElement.Escape(ex.Message) + "</libelleErreur><codeErreur>01</codeErreur></resultat><donnees><path>Json Absent</path></donnees></RGPD></Portabilite>");


                else  if(codeErr == 12)
                    writerXml.WriteLine("<Portabilite><RGPD><resultat><libelleErreur> Probleme d'accees à la base de donnée" + System.Security.SecurityElement.Escape(ex.Message.ToString()) + "</libelleErreur><codeErreur>12</codeErreur></resultat><donnees><path>none</path></donnees></RGPD></Portabilite>");

                else
                    writerXml.WriteLine("<Portabilite><RGPD><resultat><libelleErreur>"+System.Security.SecurityElement.Escape(ex.Message) + "</libelleErreur><codeErreur>6</codeErreur></resultat><donnees><path>C:/ Optimum_Classic / Silmo_2016 / MarketingALL/" + DateTime.Now.ToString("yyyyMMdd") + "_" + siret + ".json</path></donnees></RGPD></Portabilite>");

                writerXml.Close();
                writer.Close();

                writer = new StreamWriter(pathLog, true);
                writer.WriteLine(ex.ToString());
                writer.Close();

                MessageBox.Show("erreur dans l'execution", "erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private static bool EstConnecte()
        {
            System.Net.NetworkInformation.Ping myPing = new System.Net.NetworkInformation.Ping();
            // A single ping to the AdressePing setting (a public DNS address) is the only test of connectivity; a blocked
            // ping counts as offline.
            System.Net.NetworkInformation.PingReply reply = myPing.Send(System.Configuration.ConfigurationManager.AppSettings["AdressePing"]);
            return reply.Status == System.Net.NetworkInformation.IPStatus.Success;
        }

        /// <summary>
        /// Reads the reply file saved by ProcessCCEnvoieInfos and shows its counters. Each listed
        /// key must exist; otherwise the lookup fails and the catch block in Main reports the
        /// error.
        /// </summary>
        private static void AfficherRetour(string path)
        {

            string json = new StreamReader(path).ReadToEnd();
            JObject objRetour = JObject.Parse(json);

            MessageBox.Show("Opération réussie : \n " +
            "\nNombre de clients traités : "+objRetour["total"].ToString() +
            "\nInformations manquantes : " + objRetour["missingInformation"].ToString() +
            "\nDoublons : " + objRetour["duplicate"].ToString() +
            "\nClient mineur : " + objRetour["belowMajority"].ToString() +
            "\nSous la date de vente : " + objRetour["belowSaleDate"].ToString() +
            "\nNombre de clients inséré : " + objRetour["inserted"].ToString() +
            "\nNombre de clients mis à jour : " + objRetour["updated"].ToString() +
            "\nNombre de clients ignoré : " + objRetour["skipped"].ToString() +
            "\nCode Opticien : " + objRetour["opticien"].ToString() +
            "\nStatus : " + objRetour["status"].ToString(),
            "MarketingAll", MessageBoxButtons.OK, MessageBoxIcon.Information);

        }




    }


}

/*
 * Gathers a store's siret and its customer list, turns them into JSON and posts the JSON to a web
 * service. The constructor reads the siret from the settings file and loads the customer table, so
 * the object is fully populated before ToJson is called. ProcessCCEnvoieInfos sends the JSON with
 * a bearer token, saves the service's JSON reply to disk and has Utilitaire write the result XML.
 * Program calls MajDernMark last, after the send has succeeded.
 */
using System;
using Newtonsoft.Json;
using System.Net;
using System.IO;
using System.Data.OleDb;
using System.Text;
using ServiceWebCRMOptimum.Classes_utilitaire;
using System.Linq;
using Newtonsoft.Json.Linq;
using System.Collections.ObjectModel;
using System.Net.Http;
using System.Threading;

namespace ServiceWebCRMOptimum.Classes_objet
{
    public class Magasin
    {
        private string siret;
        private Collection<Client> customers;

        public Magasin()
        {

            this.Siret = Utilitaire.RecupdonneesXML("option1");
            this.Customers = GetClients();
        }

        /// <summary>
        /// Runs the select on the TemporaryDb connection and adds one Client per row, in reader
        /// order. ToString on a null column gives an empty string, and both date columns are cut by
        /// RemoveTemps.
        /// </summary>
        private static Collection<Client> GetClients()
        {
            Program.writer = new StreamWriter(".\\MarketingLog.txt", true);
            Program.writer.WriteLine("Recupération des données client...");
            Program.writer.Close();

            var ObjClients = new Collection<Client>();

            var query = "SELECT Civilite, Prenom_client, nom_client, Email, Date_Naissance, DateDernVente, Numero_Mobile FROM T_Cli_Port ;";

            var connection = GestionDb.GetConnection("TemporaryDb");
            var command = new OleDbCommand(query, connection);
            connection.Open();
            var reader = command.ExecuteReader();
            while (reader.Read())
            {
                ObjClients.Add(new Client(reader["Civilite"].ToString(),
                reader["Prenom_client"].ToString(),
                reader["nom_client"].ToString(),
                reader["Email"].ToString(),
                RemoveTemps(reader["Date_Naissance"].ToString()),
                RemoveTemps(reader["DateDernVente"].ToString()),
                reader["Numero_Mobile"].ToString())
                );
            }

            return ObjClients;

        }

        /// <summary>
        /// Keeps the first ten characters, which is the date part of a text such as 01/02/2000
        /// 00:00:00, giving 01/02/2000. Inputs shorter than eight characters, including the empty
        /// text from a null column, give an empty string.
        /// </summary>
        public static string RemoveTemps(string date)
        {
            string removeDate = "";
            if (date.Length >= 8)
            {
                removeDate = date.Remove(10);
            }
            return removeDate;
        }






        // Getters and Setters
        public string Siret { get => siret; set => siret = value; }
        public Collection<Client> Customers { get => customers; set => customers = value; }


        /* Fonction ToJson
           Sérialise le magasin et sa liste de clients en string Json
           
        */
        public string ToJson()
        {

            // The resolver lowercases the first letter of each property name, so the body has
            // siret and customers keys, and each customer has keys such as civility and
            // mobilePhone.
            var resolver = new JsonSerializerSettings
            {
                ContractResolver = new LowercaseContractResolver()
            };

            return JsonConvert.SerializeObject(this, Newtonsoft.Json.Formatting.Indented, resolver);

        }


        /* 
         * Methode ProcessCCEnvoieInfos
         * Methode qui envoie le json contenant les infor du magasin et sa liste de clients
         * Retourne le chemin où est stocké le fichier Json de retour
         */
        public string ProcessCCEnvoieInfos(string token, string jsonMag)
        {
            Program.writer = new StreamWriter(".\\MarketingLog.txt", true);
            Program.writer.WriteLine("Envoie du token et des infos magasin...");
            Program.writer.Close();


            string jsonMagasin = string.Empty;
            jsonMagasin = jsonMag;

            // The target URL is the option5 setting. The timeout of 1200000 milliseconds gives the
            // service twenty minutes to answer.
            var request = WebRequest.Create(Utilitaire.RecupdonneesXML("option5"));
            var client = new HttpClient();
            request.ContentType = "application/json";
            request.Method = "POST";
            request.Headers.Add("Authorization", "Bearer " + token + "");
            request.Timeout = 1200000;


            // UTF-8 encoding keeps accented names intact in the sent JSON.
            var bytes = new UTF8Encoding(false).GetBytes(jsonMagasin);
            // The body is written and its stream closed before GetResponse, which sends the
            // request and blocks until the reply arrives.
            var os = request.GetRequestStream();
            os.Write(bytes, 0, bytes.Count());
            os.Close();

            ServicePointManager.Expect100Continue = true;
            ServicePointManager.SecurityProtocol =
            SecurityProtocolType.SystemDefault;

            var sr = new StreamReader(request.GetResponse().GetResponseStream());

            // The reply must be a JSON object. If it is not, parsing throws and Program's catch
            // block reports the error.
            var jsonObject = JObject.Parse(sr.ReadToEnd());
            sr.Close();
            Program.writer = new StreamWriter(".\\MarketingLog.txt", true);
            if (!Directory.Exists("C:/Optimum_Classic/Silmo_2016/MarketingALL"))
            {

                Program.writer.WriteLine("creation du dossier...");
                Directory.CreateDirectory("C:/Optimum_Classic/Silmo_2016/MarketingALL");
            }

            Program.writer.Close();

            // The file is named after the current day and the siret, so a second run on the same
            // day for the same store overwrites the earlier reply, because StreamWriter truncates
            // an existing file.
            string pathTouch = "C:/Optimum_Classic/Silmo_2016/MarketingALL/" + DateTime.Now.ToString("yyyyMMdd") + "_" + siret + ".json";
            StreamWriter writerJsonRecup = new StreamWriter(pathTouch);
            Program.writer = new StreamWriter(".\\MarketingLog.txt", true);

            Program.writer.WriteLine("creation fichier Json...");
            Program.writer.Close();
            writerJsonRecup.WriteLine(jsonObject.ToString());
            writerJsonRecup.Close();
            Program.writer = new StreamWriter(".\\MarketingLog.txt", true);
            Program.writer.WriteLine("création du fichier Xml de retour...");
            Program.writer.Close();


            // The reply's status and status_msg fields decide the result XML. Program later reads
            // the returned path back to show the counts.
            Utilitaire.CreerXmlRetour(jsonObject, pathTouch);
            return pathTouch;



        }
        /// <summary>
        /// Sets Dern_Marketing to today's date on the row where nu is 1 in WorkingDb. OleDb binds ?
        /// placeholders by position, so the parameter name is only a label.
        /// </summary>
        public void MajDernMark()
        {

            var query = "update paramètres set Dern_Marketing=? where nu =1 ;";
            var connection = GestionDb.GetConnection("WorkingDb");
            connection.Open();
            var command = new OleDbCommand(query, connection);
            command.Parameters.Add("@Dern_Marketing", OleDbType.Date).Value = DateTime.Today;
            command.ExecuteNonQuery();
            connection.Close();
        }




    }//Fin class Magasin
}

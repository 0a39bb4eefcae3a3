/*
 * Runs as a one-shot job when the form loads, then exits. It clears two log files, reads its
 * settings from an XML file beside the executable, opens a Db, and logs in by posting credentials
 * as a form, keeping the first cookie returned as the session. If methode is "PushFiles", it
 * uploads INDIV rows and then ACH rows plus lettrage rows as JSON, and adds up the counters from
 * each gzip reply. It always ends by writing a result XML holding an error code (0 success, 100
 * service errors, 101 parameters, 102 database, -1 other) and the totals. Every stage shares state
 * through static fields, so this order must hold: logs, parameters, Db, authentication, then
 * uploads.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Collections.Generic;
using System.Net;
using System.Text;
using System.Linq;
using Newtonsoft.Json;
using System.IO.Compression;
using FTP_Manager;

namespace WebServiceRCU
{
    public partial class webServiceCRU : Form
    {
        /// <summary>
        /// Null until Authentification sets it; MakeRequest adds it to each later request, so
        /// upload calls made before login go out without a session.
        /// </summary>
        private static Cookie session;
        private static string username;
        private static string password;
        /// <summary>
        /// Taken from the parameter file and used only to choose which uploads Load runs; the
        /// methods that declare a local of the same name use it for the URL path instead.
        /// </summary>
        private static string methode;
        /// <summary>
        /// Base URL read from option1; MakeRequest appends paths such as "/web/rcu" to it by plain
        /// concatenation.
        /// </summary>
        private static string host;
        private static string dbFile;
        private static Db db;
        private static Erreur erreur;
        /// <summary>
        /// Running totals across all uploads of this run, increased in LireCompteurs and written
        /// out by generateXMLResponse.
        /// </summary>
        private static int wsDEL = 0;
        private static int wsINS = 0;
        private static int wsUPD = 0;
        private static int wsRES = 0;
        private static int wsERR = 0;
        private static StreamWriter fsRetour;
        /// <summary>
        /// Receives every JSON body sent, one per line.
        /// </summary>
        private static StreamWriter fsEnvoi;

        public webServiceCRU()
        {
            InitializeComponent();
            // Starts with a null codeErreur; a null code later means no stage has recorded an
            // error, and Load then turns it into "0".
            erreur = new Erreur(null,null);
            // Set process-wide before any request is made, so every HTTPS call in this run uses
            // TLS 1.2.
            ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;
        }

        private void RecupParam()
        {
            try
            {
                XmlTextReader reader = new XmlTextReader(AppDomain.CurrentDomain.BaseDirectory + "\\LORRONIX_Api_CRMALL.xml");
                // For each element with a known name, the next node is read and its Value stored;
                // an empty element yields the end tag's empty Value, a repeated element overwrites
                // the earlier one, and a missing one leaves its field null.
                while (reader.Read())
                {
                    if (reader.NodeType == XmlNodeType.Element)
                    {
                        switch (reader.Name)
                        {
                            case "CRMAll":
                                reader.Read();//On passe on le prochain noeud
                                dbFile = reader.Value; break;
                            case "methode":
                                reader.Read();//On passe on le prochain noeud
                                methode = reader.Value; break;
                            case "option1":
                                reader.Read();//On passe on le prochain noeud
                                host = reader.Value; break;
                            case "option2":
                                reader.Read();//On passe on le prochain noeud
                                username = reader.Value; break;
                            case "option3":
                                reader.Read();//On passe on le prochain noeud
                                password = reader.Value; break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Code 101 is set before throwing so that Load's catch keeps it rather than
                // replacing it with -1.
                erreur.codeErreur = "101";
                throw new Exception("Erreur de récupération des paramètres d'entrée du fichier LORRONIX_Api_CRMALL");
            }
        }

        /// <summary>
        /// Builds the body, writes it to the request stream and returns the request with the body
        /// already sent; the caller must call GetResponse to get the reply.
        /// </summary>
        private HttpWebRequest MakeRequest(string url, Dictionary<string, string> paramDictionary,string contentType="application/json", List<Dictionary<string,string>> dataDictionary=null)
        {
            string postData = "";
            switch (contentType)
            {
                case "application/x-www-form-urlencoded":
                    foreach (var h in paramDictionary)
                    {
                        // Pairs are joined with '&', so j_username and j_password give
                        // "j_username=u&j_password=p". Values are escaped, so an '&' or '+' in
                        // them reaches the server as typed.
                        postData = postData + (postData == "" ? "" : "&");
                        postData = postData + h.Key + "=" + Uri.EscapeDataString(h.Value);
                    }
                    break;
                case "application/json":
                    // Each parameter becomes a "key": "value" pair, e.g. wsACTION=RL and wsSRC=PMS
                    // give {"wsACTION": "RL","wsSRC": "PMS"}, with the closing brace added later.
                    IEnumerable<string> ienuParam = paramDictionary.Select(d => string.Format("\"{0}\": \"{1}\"", d.Key, string.Join(",", d.Value)));
                    postData = "{" + string.Join(",", ienuParam);
                    if (dataDictionary != null)
                    {
                        // Rows go in as a JSON array of objects under wsDATA, each row dictionary
                        // becoming one object of string fields.
                        postData = postData + ", \"wsDATA\" : ";
                        postData += JsonConvert.SerializeObject(dataDictionary, Newtonsoft.Json.Formatting.Indented);
                    }
                    postData = postData + "}";
                    break;
            }

            var data = Encoding.UTF8.GetBytes(postData);
            // Only JSON bodies are logged, so the form body holding the credentials is kept out of
            // the send log.
            if (contentType != "application/x-www-form-urlencoded")
            {
                fsEnvoi.WriteLine(postData);
            }
            var u = new Uri(host + url);
            var request = WebRequest.Create(u) as HttpWebRequest;

            request.Method = "POST";
            request.ContentType = contentType;
            request.ContentLength = data.Length;
            request.Accept = "*/*";
            // Sends the body at once instead of waiting for a 100-Continue reply from the server.
            request.ServicePoint.Expect100Continue = false;
            // Automatic decompression is not enabled, so replies arrive still compressed; each
            // reader wraps the response stream in a GZipStream and so relies on a gzip reply.
            request.Headers.Add("Accept-Encoding", "gzip, deflate, br");
            // A fresh container per request; after the response it also holds the cookies the
            // server set, which Authentification reads.
            request.CookieContainer = new CookieContainer();
            if (session != null)
            {
                request.CookieContainer.Add(session);
            }
            // Getting the request stream opens the connection; the body must be written before
            // GetResponse is called.
            using (var stream = request.GetRequestStream())
            {
                stream.Write(data, 0, data.Length);
                stream.Close();
            }
            return request;
        }

        private void Authentification()
        {
            var requestParam = new Dictionary<string, string>()
            {
                { "j_username", username },
                { "j_password", password }
            };

            string methode = "/static/auth/j_spring_security_check";
            // Credentials go as j_username/j_password form fields, escaped by MakeRequest.
            var requete = MakeRequest(methode, requestParam, "application/x-www-form-urlencoded");

            requete.GetResponse(); 
            // Keeps the first cookie set for the login URL; if none came back, index 0 throws and
            // Load reports code -1.
            session = requete.CookieContainer.GetCookies(new Uri(host + methode))[0];

            this.status.Text = "Authentifié : " + session.Value; ;
        }

        //liste des tables en lecture
        private void listeTableReadable() 
        {

            var requestParam = new Dictionary<string, string>()
            {
                { "wsACTION", "RL" },
                { "wsSRC", "PMS"  }
            };

            // Each listing method posts a wsACTION code with wsSRC "PMS" to the same path and
            // reads the gzip reply into a local string.
            string methode = "/web/rcu";
            var requete = MakeRequest(methode, requestParam, "application/json");
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            Stream stream1 = new GZipStream(webstream, CompressionMode.Decompress);
            StreamReader sr = new StreamReader(stream1, Encoding.UTF8);
            string rep = sr.ReadToEnd();
            stream1.Close();
            webresp.Close();
        }

        //liste des tables en ecriture
        private void listeTableWritable()
        {

            var requestParam = new Dictionary<string, string>()
            {
                { "wsACTION", "WL" },
                { "wsSRC", "PMS"  }
            };

            string methode = "/web/rcu";
            var requete = MakeRequest(methode, requestParam, "application/json");
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            Stream stream1 = new GZipStream(webstream, CompressionMode.Decompress);
            StreamReader sr = new StreamReader(stream1, Encoding.UTF8);
            string rep = sr.ReadToEnd();
            stream1.Close();
            webresp.Close();
        }

        //recupération des champs cles d'une table (exemple : ACH)
        private void listeTabKey(string table)
        {
            var requestParam = new Dictionary<string, string>()
            {
                { "wsACTION", "KL" },
                { "wsTABLE", table },
                {"wsSRC", "PMS" }
            };

            string methode = "/web/rcu";
            var requete = MakeRequest(methode, requestParam, "application/json");
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            Stream stream1 = new GZipStream(webstream, CompressionMode.Decompress);
            StreamReader sr = new StreamReader(stream1, Encoding.UTF8);
            string rep = sr.ReadToEnd();
            stream1.Close();
            webresp.Close();
        }

        private void listeTabField(string table)
        {
            var requestParam = new Dictionary<string, string>()
            {
                { "wsACTION", "FL" },
                { "wsSRC", "PMS" },
                { "wsTABLE", table }
            };

            var data = new Dictionary<string, string>();
            // Here wsDATA travels as the string "true" inside the parameter object, not as a row
            // array through dataDictionary.
            requestParam.Add("wsDATA", "true");

            string methode = "/web/rcu";
            var requete = MakeRequest(methode, requestParam, "application/json");
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            Stream stream1 = new GZipStream(webstream, CompressionMode.Decompress);
            StreamReader sr = new StreamReader(stream1, Encoding.UTF8);
            string rep = sr.ReadToEnd();
            stream1.Close();
            webresp.Close();
        }

        private void WriteAchat()
        {
            var requestParam = new Dictionary<string, string>()
            {
                { "wsTABLE", "ACH" },
                { "wsACTION", "W" },
                { "wsSRC", "PMS" }
            };

            string methode = "/web/rcu";
            // Lettrage rows are appended after the purchase rows, so one upload tagged wsTABLE
            // "ACH" carries both; db must already be open.
            List<Dictionary<string,string>> dataDictionary = db.GetAllAchat();
            dataDictionary.AddRange(db.GetAllLettrage());
            var requete = MakeRequest(methode, requestParam,"application/json", dataDictionary);
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            LireCompteurs(webstream);

            // wsERR holds the total since the start of the run, so errors from WriteIndiv also
            // make this test true; both set the same code 100.
            if (wsERR > 0)
            {
                erreur.codeErreur = "100";
                erreur.libelleErreur = "Retour d'erreur du WebService";
            }
            webresp.Close();
        }

        private void WriteIndiv()
        {
            var requestParam = new Dictionary<string, string>()
            {
                { "wsTABLE", "INDIV" },
                { "wsACTION", "W" },
                { "wsSRC", "PMS" }
            };
            
            var contentType = "application/json";
            string methode = "/web/rcu";
            var requete = MakeRequest(methode, requestParam, contentType, db.GetAllIndiv());
            HttpWebResponse webresp = (HttpWebResponse)requete.GetResponse();
            Stream webstream = webresp.GetResponseStream();
            LireCompteurs(webstream);
            if (wsERR>0)
            {
                erreur.codeErreur = "100";
                erreur.libelleErreur = "Retour d'erreur du WebService";
            }
            webresp.Close();
        }
        /// <summary>
        /// Reads the service's gzip JSON reply to an upload and adds its counts to those of the
        /// earlier uploads of this run.
        /// </summary>
        private void LireCompteurs(Stream webstream)
        {
            // A key missing from the reply casts to null and counts as 0; e.g. a reply
            // {"wsINS":3,"wsERR":1} after an earlier wsINS of 2 leaves wsINS 5, wsERR 1 and the
            // other totals unchanged.
            Stream stream1 = new GZipStream(webstream, CompressionMode.Decompress);
            var rep = Newtonsoft.Json.Linq.JObject.Parse(new StreamReader(stream1, Encoding.UTF8).ReadToEnd());
            wsDEL += (int?)rep["wsDEL"] ?? 0;
            wsINS += (int?)rep["wsINS"] ?? 0;
            wsUPD += (int?)rep["wsUPD"] ?? 0;
            wsRES += (int?)rep["wsRES"] ?? 0;
            wsERR += (int?)rep["wsERR"] ?? 0;
            stream1.Close();
        }
        private void generateXMLResponse() 
        {
            // Creates or overwrites the result file each run; Close ends the still-open elements,
            // so the output ends up well formed.
            var xmlDocument = new XmlTextWriter(AppDomain.CurrentDomain.BaseDirectory +"\\LORRONIX_R_Api_CRMALL.xml", Encoding.UTF8);
            xmlDocument.WriteStartDocument();

            xmlDocument.WriteStartElement("WebServiceRCU");

            xmlDocument.WriteStartElement("resultat");
            xmlDocument.WriteElementString("libelleErreur", erreur.libelleErreur);
            xmlDocument.WriteElementString("codeErreur", erreur.codeErreur);
            xmlDocument.WriteElementString("wsDEL", wsDEL.ToString());
            xmlDocument.WriteElementString("wsINS", wsINS.ToString());
            xmlDocument.WriteElementString("wsUPD", wsUPD.ToString());
            xmlDocument.WriteElementString("wsRES", wsRES.ToString());
            xmlDocument.WriteElementString("wsERR", wsERR.ToString());
            xmlDocument.Flush();
            xmlDocument.Close();
        }

        private void WebServiceCRU_Load(object sender, EventArgs e)
        {
            try
            {
                // The logs are cleared and opened first because MakeRequest writes to fsEnvoi;
                // RecupParam must then run before the Db and the login, which need dbFile, host
                // and the credentials.
                File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "\\Histo_Rcu.log", string.Empty);
                fsRetour = new StreamWriter(AppDomain.CurrentDomain.BaseDirectory + "\\Histo_Rcu.log");
                File.WriteAllText(AppDomain.CurrentDomain.BaseDirectory + "\\Histo_json_Rcu.log", string.Empty);
                fsEnvoi = new StreamWriter(AppDomain.CurrentDomain.BaseDirectory + "\\Histo_json_Rcu.log");
                RecupParam();
                string connectionString;
                try
                {
                    connectionString = "Provider=Microsoft.ACE.OLEDB.12.0;" + "Data Source=" + dbFile + ";Persist Security Info=False;";
                    // Any failure building the Db is turned into code 102 with a fixed message.
                    db = new Db(connectionString);
                }
                catch (Exception exc)
                {
                    erreur.codeErreur = "102";
                    throw new Exception("Erreur base de données");
                }
                Authentification();
                // Only "PushFiles" triggers uploads, people first, then purchases; any other value
                // just logs in and reports success.
                switch (methode) 
                {
                    case "PushFiles":
                        WriteIndiv();
                        WriteAchat(); break;
                }
                if(erreur.codeErreur == null)
                {
                    erreur.codeErreur = "0";
                    erreur.libelleErreur = "Opération Réussie";
                }
                generateXMLResponse();
                fsRetour.Close();
                fsEnvoi.Close();
                System.Windows.Forms.Application.Exit();
            }
            catch (Exception exce)
            {
                // A code already set by a stage (100, 101 or 102) is kept, otherwise -1; the
                // message always comes from the exception, and the result file is still written
                // before exit.
                if (erreur.codeErreur == null){
                    erreur.codeErreur = "-1";
                }
                erreur.libelleErreur = exce.Message;
                generateXMLResponse();
                fsRetour.Close();
                fsEnvoi.Close();
                System.Windows.Forms.Application.Exit();
            }

        }

    }


}

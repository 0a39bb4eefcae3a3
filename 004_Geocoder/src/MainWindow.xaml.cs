/*
 * Reads its input parameters from an XML file next to the executable, then looks up coordinates
 * for addresses through a web address search API and saves them through Db. When the window has
 * rendered, the handler runs the whole job: read parameters, open the database, then geocode
 * either one client or the store plus every client, then close the window and write a result XML
 * file. The static fields filled by RecupParam are read by the later steps, so RecupParam must run
 * first. Failures travel as exception messages, and getCodeError turns each message into a numeric
 * code by exact text match.
 */
using System.Text;
using System.Windows;
using System.Net.Http;
using System.Xml;
using System.Windows.Threading;
using System.Threading;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;
using System;
using System.Data.OleDb;

namespace Geocoder
{
    /// <summary>
    /// Logique d'interaction pour MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Base query asking for one best match; the escaped address is appended after q=.
        /// </summary>
        private static string api = "https://api-adresse.data.gouv.fr/search/?limit=1&q=";

        /// <summary>
        /// Zero selects geocoding the store and all clients; any other value is the id of the
        /// single client to geocode.
        /// </summary>
        private static int id;
        private static string dbFile;
        private static string chaineConnection;
        /// <summary>
        /// The two address lines and the postal code are joined in GeocodeUnClient.
        /// </summary>
        private static string adresse1;
        private static string adresse2;
        private static string codepostal;
        private static Db db;

        public MainWindow()
        {  
            InitializeComponent();
        }

        /// <summary>
        /// Scans every element; for a known name it steps to the next node and takes its Value.
        /// Unknown elements are ignored, and missing ones leave the static field at its default, so
        /// a missing option1 leaves id at 0. Any failure, such as a missing file or a non-numeric
        /// option1, is replaced by one fixed message, which maps to code 3.
        /// </summary>
        private void RecupParam()
        {
            try
            {
                XmlTextReader reader = new
                XmlTextReader(AppDomain.CurrentDomain.BaseDirectory + "\\LORRONIX_API_Geocoder.xml");
                reader.DtdProcessing = DtdProcessing.Ignore;
                while (reader.Read())
                {
                    if (reader.NodeType == XmlNodeType.Element)
                    {
                        switch (reader.Name)
                        {
                            case "option1":
                                reader.Read();
                                id = Int32.Parse(reader.Value);
                                break;

                            case "WorkingDb":
                                reader.Read();
                                dbFile = reader.Value;
                                break;

                            case "option2":
                                reader.Read();
                                adresse1 = reader.Value;
                                break;

                            case "option3":
                                reader.Read();
                                adresse2 = reader.Value;
                                break;
                            case "option4":
                                reader.Read();
                                codepostal = reader.Value;
                                break;
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw new Exception("Erreur de récupération des paramètres d'entrée du fichier LORRONIX_API_Geocoder");
            }
        }

        /// <summary>
        /// The message starts as the success text and is replaced by the message of any exception,
        /// so the result file is written on both paths. The window is closed before the file is
        /// written.
        /// </summary>
        private void Fenetre_ContentRendered(object sender, EventArgs e)
        {
            string error = "Opération Réussie";
            string adresse = "";

            try
            {
                RecupParam();

                // Progress reaches 5 once the parameters are read; GeocodeAll continues from this
                // base.
                progressBar.Value = 5;
                UpdateUI();

                // Opens the database file named by WorkingDb through the ACE OLE DB provider.
                chaineConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + dbFile + ";Persist Security Info=False;";
                db = new Db(chaineConnection);

                if(id == 0)
                {
                    GeocodeAll();
                }else
                {
                    adresse = GeocodeUnClient();
                }

                progressBar.Value = 100;
                UpdateUI();
            }catch(Exception ex)
            {
                error = ex.Message;
            }

            fenetre.Close();

            string codeError = getCodeError(error);

            CreateXMLErrorFile(error, codeError,adresse);
        }

        /// <summary>
        /// Matches on the exact text, so a message changed elsewhere falls through to "-1", as does
        /// any message not listed here.
        /// </summary>
        private string getCodeError(string error)
        {
            switch (error)
            {
                case "Opération Réussie":
                    return "0";

                case "Erreur de géocodage client":
                    return "1";

                case "Erreur de géocodage mag":
                    return "2";

                case "Erreur de récupération des paramètres d'entrée du fichier LORRONIX_API_Geocoder":
                    return "3";

                case "Erreur insert données clients":
                    return "4";

                case "Erreur insert données magasin":
                    return "5";

                case "Erreur récupération adresse magasin":
                    return "6";

                case "Erreur de la récupération de l'adresse d'un seul client en base de données":
                    return "7";

                case "Erreur de la récupération des adresses de tous les clients en base de données":
                    return "8";

                case "Erreur de connexion avec la base de données":
                    return "9";
                default:
                    return "-1";
            }
        }

        /// <summary>
        /// Builds the query as "adresse1 adresse2, codepostal", for example "3 rue Haute Bât A,
        /// 57000". No match makes GetGeocodeClient return null, which becomes code 1. The returned
        /// text is the address label from the API, which is written to the result file.
        /// </summary>
        private string GeocodeUnClient()
        {
            Client client = new Client();
            client.Id = id;
            client.Adresse = adresse1 + " " + adresse2 +", "+ codepostal;

            client =  GetGeocodeClient(client);
            if (client == null)
                throw new Exception("Erreur de géocodage client");

            db.InsertUnGeocode(client);

            return client.Adresse;
        }

        /// <summary>
        /// The store is geocoded first; a failure there throws before any client is read.
        /// </summary>
        private void GeocodeAll()
        {
            db.InsertMagGeocode(GetGeocodeMag(db.GetMagAdresse()));

            List<Client> clients = new List<Client>();
            clients = db.GetAdresseAllClient(clients);

            InsertAllGeocodes(clients);
        }

        /// <summary>
        /// Clients with no match stay null in the list and are skipped without saving. A thrown
        /// error ends the loop and leaves the clients already saved in place.
        /// </summary>
        private void InsertAllGeocodes(List<Client> clients)
        {
            for (int i = 0; i < clients.Count; i++)
            {
                clients[i] = GetGeocodeClient(clients[i]);

                if (clients[i] != null) 
                {
                    db.InsertUnGeocode(clients[i]);

                    // Integer arithmetic; with 4 clients, i = 0 to 3 gives 5, 30, 55 and 80.
                    progressBar.Value = 5 + (i * 100 / clients.Count);
                    UpdateUI();
                }
            }
        }

        /// <summary>
        /// Invoking an empty delegate at Background priority waits until higher-priority dispatcher
        /// work, including rendering, has run, so the progress bar repaints while the UI thread
        /// stays busy.
        /// </summary>
        private void UpdateUI()
        {
            Application.Current.Dispatcher.Invoke(
                DispatcherPriority.Background, new ThreadStart(() => { }));
        }

        /// <summary>
        /// No match returns null rather than throwing; only exceptions are turned into the fixed
        /// client message.
        /// </summary>
        private Client GetGeocodeClient(Client client)
        {
            string adresse = client.Adresse;

            try
            {
                HttpClient http = new HttpClient();
                string content = http.GetStringAsync(new Uri(api + Uri.EscapeDataString(adresse ?? ""))).Result.ToString();

                if (((dynamic)JObject.Parse(content)).features.Count != 0)
                {
                    var features = ((dynamic)JObject.Parse(content)).features[0];

                    // GeoJSON stores longitude then latitude, so the first argument gets the
                    // latitude at index 1.
                    client.Point = new Point(double.Parse(features.geometry.coordinates[1].ToString()),
                                                       double.Parse(features.geometry.coordinates[0].ToString()));

                    // The stored address is replaced by the name the API returns, when one is
                    // present.
                    if (features.properties.name != null)
                        client.Adresse = features.properties.name;

                    return client;
                }
                else
                {
                    return null;
                }
            }catch(Exception)
            {
                throw new Exception("Erreur de géocodage client");
            }
        }

        /// <summary>
        /// Unlike the client lookup, no match here throws, because the store point is required
        /// before clients are processed.
        /// </summary>
        private Point GetGeocodeMag(string adresse)
        {
            try
            {
                HttpClient http = new HttpClient();
                string content = http.GetStringAsync(new Uri(api + Uri.EscapeDataString(adresse ?? ""))).Result.ToString();

                if (((dynamic)JObject.Parse(content)).features.Count != 0)
                {
                    var features = ((dynamic)JObject.Parse(content)).features[0];

                    return new Point(double.Parse(features.geometry.coordinates[1].ToString()),
                                                    double.Parse(features.geometry.coordinates[0].ToString()));
                }
                else
                {
                    throw new Exception("Erreur de géocodage mag");
                }
            }catch(Exception)
            {
                throw new Exception("Erreur de géocodage mag");
            }
        }

        /// <summary>
        /// Overwrites the result file next to the executable with a Geocoder root holding an RGPD
        /// element.
        /// </summary>
        private void CreateXMLErrorFile(string error,string codeError,string adresse)
        {
            XmlTextWriter writer = new
            XmlTextWriter(AppDomain.CurrentDomain.BaseDirectory + "\\LORRONIX_R_Api_Geocoder.xml", Encoding.UTF8);

            writer.WriteStartDocument();
            writer.WriteStartElement("Geocoder");

            writer.WriteStartElement("RGPD");
            writer.WriteStartElement("resultat");
            writer.WriteElementString("libelleErreur", error);
            writer.WriteElementString("codeErreur", codeError);
            writer.WriteEndElement();

            // Adresse sits beside resultat inside RGPD. It stays empty when all clients are
            // geocoded or when an error occurs.
            writer.WriteElementString("Adresse", adresse);

            writer.Flush();
            writer.Close();

        }
    }
}

/*
 * Static helpers that open OLE DB connections, run SQL on them and send the results to Crystal
 * Reports viewers, a generated map script or a list of Client objects. Report paths go through
 * Remplissage or RemplissageCible, which fill a table of a caller-supplied DataSet, then through
 * ConnectionReport, which binds that DataSet to a ReportDocument and viewer. The query helpers
 * expect an open connection, as ConnectionDb returns on success. Most helpers catch their own
 * errors, show a message box and carry on. RecupClientInfoFromPosition lets exceptions reach the
 * caller.
 */
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Windows.Forms;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.IO;
using System.Text;
using System.Globalization;
using System.Runtime.Remoting.Channels;
using CrystalDecisions.Shared;

namespace TableauDeBordOptimum
{
    /// <summary>
    /// Abstract with only static members, so it cannot be instantiated and serves as a holder for
    /// the helpers.
    /// </summary>
    public abstract class GestionDb
    {
        // messages d'erreur
        private static string BandeauErreur = "Erreur";
        private static string ErreurReport = "Erreur: Connexion à l'outil de Reporting";
        private static string ErreurDataSet = "Erreur: Nous ne trouvons pas de transaction sur la période données";
        private static string ErreurDB = "Erreur: Probleme de connexion à la base de données";

        // ouvrir le dialogue avec la base de données
        public static OleDbConnection ConnectionDb(OleDbConnection connection, string DbCon)
        {
            // If constructing from DbCon fails, the argument passed in is returned unchanged. If
            // Open fails, the new but closed connection is returned. No exception escapes, so the
            // connection's State is the only sign of failure.
            try
            {
                connection = new OleDbConnection(DbCon);
                connection.Open();
            }
            catch
            {
                MessageBox.Show(ErreurDB, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return connection;
        }

        // Exécuter les scripts Sql pour récupérer les données.
        private static DataSet Remplissage(OleDbDataAdapter adapter, OleDbConnection connection, DataSet ds, string requete)
        {
            // The adapter assignment does not change the caller's variable. The first table of ds
            // is filled, so ds must already hold at least one table. On error ds comes back as it
            // stood.
            try
            {
                adapter = new OleDbDataAdapter(requete, connection);
                adapter.Fill(ds.Tables[0]);
            }
            catch
            {
                MessageBox.Show(ErreurReport, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return ds;
        }

        /// <summary>
        /// Fills the table of ds whose name matches dt.TableName. dt supplies only the name, so if
        /// ds has no such table the lookup yields null, Fill fails and the no-transactions message
        /// is shown.
        /// </summary>
        private static DataSet RemplissageCible(OleDbDataAdapter adapter, OleDbConnection connection, DataSet ds, System.Data.DataTable dt, string requete)
        {
            try
            {
                adapter = new OleDbDataAdapter(requete, connection);
                adapter.Fill(ds.Tables[dt.TableName]);
            }
            catch
            {
                MessageBox.Show(ErreurDataSet, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return ds;
        }

        // Connection Report
        public static void ConnectionReport(ReportDocument rpt, DataSet ds, CrystalReportViewer crv)
        {
            // Binds the whole DataSet, hands the report to the viewer, then refreshes so the
            // viewer redraws with the new rows.
            try
            {
                rpt.SetDataSource(ds);
                crv.ReportSource = rpt;
                crv.RefreshReport();
            }
            catch
            {
                MessageBox.Show(ErreurReport, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Same as ConnectionReport without RefreshReport, so the viewer receives the bound report
        /// but is not redrawn here.
        /// </summary>
        public static void ConnectionReportPrint(ReportDocument rpt, DataSet ds, CrystalReportViewer crv)
        {
            try
            {
                rpt.SetDataSource(ds);
                crv.ReportSource = rpt;
            }
            catch
            {
                MessageBox.Show(ErreurReport, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        //Template Fonction Requête
        public static void ProcessusComplet(OleDbDataAdapter adapter, OleDbConnection connection, ReportDocument rpt, DataSet ds, CrystalDecisions.Windows.Forms.CrystalReportViewer crv, string requete)
        {
            // Reassigning ds only changes this parameter. Remplissage returns the same DataSet
            // object the caller passed in.
            ds = Remplissage(adapter, connection, ds, requete);
            ConnectionReport(rpt, ds, crv);
        }      

        //repertorier differents magasins
        public static void MapProcess(OleDbDataAdapter adapter, OleDbConnection connection, string requeteClient, string requeteMag)
        {
            // Writes script.js beside the executable, defining getMag, which returns the store
            // name and coordinates, and getData, which returns client triples or null. If the
            // store query has no rows, GetString throws before the file is touched, and the
            // reporting error is shown.
            try
            {
                OleDbCommand command;
                OleDbDataReader dataReader;
                command = new OleDbCommand(requeteMag, connection);
                dataReader = command.ExecuteReader();
                // Only the first row of requeteMag is used, and it must supply RaisonSociale, lat
                // and lng.
                dataReader.Read();

                // Coordinates use the invariant culture, so under a French locale 48.85 is not
                // written as 48,85, which JavaScript would read as two array elements.
                string all = "function getMag()\n" +
                             "{\n" +
                             "return [\"" +
                             dataReader.GetString(dataReader.GetOrdinal("RaisonSociale")) +
                             "\"," +
                             dataReader.GetDouble(dataReader.GetOrdinal("lat")).ToString(CultureInfo.InvariantCulture) +
                             "," +
                             dataReader.GetDouble(dataReader.GetOrdinal("lng")).ToString(CultureInfo.InvariantCulture) +
                             "];\n}\n";
                dataReader.Close();

                command = new OleDbCommand(requeteClient, connection);
                dataReader = command.ExecuteReader();
                all += "function getData()\n{\nreturn ";
                int temp = 0;

                // Rows are filtered by position: a row is skipped when column 1 is null or the
                // integer in column 0 is 0. Kept rows are then read by the names nb, lat and lng.
                while (dataReader.Read())
                {
                    if (!dataReader.IsDBNull(1))
                    {
                        if (dataReader.GetInt32(0) != 0)
                        {
                            // temp records whether any row has been written, so the opening
                            // bracket appears once, before the first triple. Rows (3, 48.85, 2.35)
                            // and (0, …) yield return [\n[3,48.85,2.35],\n]; where the trailing
                            // comma is accepted in JavaScript array literals.
                            if (temp == 0)
                            {
                                all += "[\n";
                            }
                            temp = 1;
                            all += "[" +
                                    dataReader.GetInt32(dataReader.GetOrdinal("nb")) + "," +
                                    dataReader.GetDouble(dataReader.GetOrdinal("lat")).ToString(CultureInfo.InvariantCulture) + "," +
                                    dataReader.GetDouble(dataReader.GetOrdinal("lng")).ToString(CultureInfo.InvariantCulture) + "],\n";
                        }
                    }
                }
                dataReader.Close();
                // When no row qualifies, getData returns null instead of an empty array.
                if (temp == 0)
                {
                    all += "null;\n}";
                }
                else
                {
                    all += "];\n}";
                }

                //remplacer les erreurs d'accent du Dataset
                all = all.Replace("?", " ");
                // These replacements run over the whole text built so far, not only names. That
                // generated code contains neither character, so only data values change.
                all = all.Replace("/", " ");
                // Appended after the replacements, so it keeps its text. When loaded, it calls
                // loadClients only if a script-level temp equals 1, then resets that temp to 0.
                all += "\nif(temp == 1){loadClients();temp = 0;}";

                //creation du fichier
                var fichier = Application.StartupPath + @"\script.js";
                if (File.Exists(fichier))
                {
                    File.Delete(fichier);
                }
                using (FileStream fs = File.Create(fichier))
                {
                    // The using block closes the file even if Write throws.
                    Byte[] info = new UTF8Encoding(true).GetBytes(all);
                    fs.Write(info, 0, info.Length);
                }
            }
            catch
            {
                MessageBox.Show(ErreurReport, BandeauErreur, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }


        //Template Fonction Requête avec table custom
        public static void ProcessusCompletCible(OleDbDataAdapter adapter, OleDbConnection connection, ReportDocument rpt, DataSet ds, System.Data.DataTable dt, CrystalDecisions.Windows.Forms.CrystalReportViewer crv, string requete)
        {
            ds = RemplissageCible(adapter, connection, ds, dt, requete);
            ConnectionReport(rpt, ds, crv);
        }

        //Template Fonction Requête avec table custom (enlever CRV)
        public static void ProcessusCompletCiblePrint(OleDbDataAdapter adapter, OleDbConnection connection, ReportDocument rpt, DataSet ds, System.Data.DataTable dt, CrystalDecisions.Windows.Forms.CrystalReportViewer crv, string requete)
        {
            // Only fills the named table. Binding the report is left to the caller.
            ds = RemplissageCible(adapter, connection, ds, dt, requete);
        }

        /// <summary>  
        /// Execute requete et renvoit le premier champ de la requête sql en string prêt pour être mis dans une fonction.
        /// Ex: SELECT Id FROM Prestations => 1
        /// </summary> 
        /// <param name="connection"></param>
        /// <param name="query"></param> 
        public static string ValeurDeLaRequete(OleDbConnection connection, string query)
        {
            OleDbCommand command = null;
            object obj = null;
            try 
            {
                // ExecuteScalar yields the first column of the first row. An empty result gives
                // null, whose ToString throws, so the message is shown and null is returned. A
                // DBNull value instead becomes an empty string.
                command = new OleDbCommand(query, connection);
                obj = command.ExecuteScalar();
                return obj.ToString();
            }
            catch 
            {
                MessageBox.Show("erreur: recuperations des valeurs dans la base de données");
                return null;
            }
        }

        /// <summary>  
        /// Effectue une requête Sql
        /// </summary> 
        /// <param name="connection"></param>
        /// <param name="query"></param> 
        /// <param name="varErreur"></param>
        public static void ExectionRequete(OleDbConnection connection, string query, string varErreur)
        {
            OleDbCommand command = null;
            try
            {
                // Runs query without reading rows. The affected-row count is discarded, and
                // varErreur names the failed step in the message.
                command = new OleDbCommand(query, connection);
                command.ExecuteNonQuery();
            }
            catch
            {
                MessageBox.Show("erreur: " + varErreur);
            }
        }

        /// <summary>  
        /// Effectue une requête Sql
        /// </summary> 
        /// <param name="connection"></param> 
        /// <param name="requete"></param>
        /// <param name="clients"></param>
        public static List<Client> RecupClientInfoFromPosition(String requete, OleDbConnection connection, List<Client> clients)
        {
            // Nothing is caught here, so a missing column name makes GetOrdinal throw to the
            // caller. The using covers the whole while loop, so the reader closes after the last
            // row.
            OleDbCommand command = new OleDbCommand(requete, connection);
            using (OleDbDataReader dataReader = command.ExecuteReader())
            
            while (dataReader.Read())
            {
                Client client = new Client();

                // Each field is set only when the column is not DBNull, so missing values keep the
                // Client defaults.
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Nom")))
                {
                    client.Nom = dataReader.GetString(dataReader.GetOrdinal("Nom"));
                }

                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Prénom")))
                {
                    client.Prenom = dataReader.GetString(dataReader.GetOrdinal("Prénom"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Adresse1")))
                {
                    client.Adresse1 = dataReader.GetString(dataReader.GetOrdinal("Adresse1"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Adresse2")))
                {
                    client.Adresse2 = dataReader.GetString(dataReader.GetOrdinal("Adresse2"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Ville")))
                {
                    client.Ville = dataReader.GetString(dataReader.GetOrdinal("Ville"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("CodePostal")))
                {
                    client.CodePostal = dataReader.GetString(dataReader.GetOrdinal("CodePostal"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("E_Mail")))
                {
                    client.Email = dataReader.GetString(dataReader.GetOrdinal("E_Mail"));
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Option")))
                {
                    // The Option column is read as an integer and stored as text in Portable.
                    client.Portable = dataReader.GetInt32(dataReader.GetOrdinal("Option")).ToString();
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Date Première Visite")))
                {
                    client.DatePremièreVisite = dataReader.GetDateTime(dataReader.GetOrdinal("Date Première Visite")).ToString("dd/MM/yyyy");
                }
                int numb1 = dataReader.GetOrdinal("Date Dernière Visite Optique");
                int numb2 = dataReader.GetOrdinal("Date Dernière Visite Lentille");
                // The last visit is the later of the optical and lens dates, or whichever one
                // exists. If both are null, it is an empty string.
                if (!dataReader.IsDBNull(numb1) && dataReader.IsDBNull(numb2))
                {
                    client.DateDernièreVisite = dataReader.GetDateTime(numb1).ToString("dd/MM/yyyy");
                }
                else if (!dataReader.IsDBNull(numb2) && dataReader.IsDBNull(numb1))
                {
                    client.DateDernièreVisite = dataReader.GetDateTime(numb2).ToString("dd/MM/yyyy");
                }
                else if (!dataReader.IsDBNull(numb1) && !dataReader.IsDBNull(numb2))
                {
                    // Compare is 1 only when the optical date is later. Equal dates take the lens
                    // date, which is the same value.
                    if (DateTime.Compare(dataReader.GetDateTime(numb1), dataReader.GetDateTime(numb2)) == 1)
                    {
                        client.DateDernièreVisite = dataReader.GetDateTime(numb1).ToString("dd/MM/yyyy");
                    }
                    else
                    {
                        client.DateDernièreVisite = dataReader.GetDateTime(numb2).ToString("dd/MM/yyyy");
                    }
                }
                else
                {
                    client.DateDernièreVisite = "";
                }
                if (!dataReader.IsDBNull(dataReader.GetOrdinal("Date Naissance")))
                {
                    client.DateDeNaissance = dataReader.GetDateTime(dataReader.GetOrdinal("Date Naissance")).ToString("dd/MM/yyyy");
                }

                // Rows are appended to the list passed in, which is also returned, so existing
                // entries are kept.
                clients.Add(client);
            }
            return (clients);
        }
    }
}

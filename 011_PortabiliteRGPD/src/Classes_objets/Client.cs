/*
 * Holds one client's personal and insurance data, along with the visits and files to export for
 * them. Building the object does all the loading: the client id comes from the option1 element of
 * the request configuration, and visits come from TemporaryDb. File attachments are read from
 * WorkingDb by that id, and TALNEVEX documents are read from SesamDb once per visit. Only files
 * that exist on disk at load time are kept. A failed SesamDb open records code 33 in
 * Program.codeErreur, and a configuration file that fails to load records 21.
 */
using System.Collections.ObjectModel;
using System.Data.OleDb;
using System.IO;
using PortabiliteRGPD.Classes_utilitaire;

namespace PortabiliteRGPD.Classes_objets
{
    public class Client
    {
        private string idClient;
        private string civilite;
        private string nomClient;
        private string prenomClient;
        private string adresse1;
        private string adresse2;
        private string codePostal;
        private string ville;
        private string dateNaissance;
        private string nir;
        private string caisseRo;
        private string numeroMobile;
        private string numeroDomicile;
        private string numeroProfessionnel;
        private string eMail;
        private string caisseRC1;
        private string adherentRC1;
        private string contratRC1;
        private string caisseRC2;
        private string adherentRC2;
        private string contratRC2;
        private Collection<Visite> visites;
        private Collection<Attachement> piecesJointes;
        /// <summary>
        /// TALNEVEX documents for every visit, with FullPath rebuilt under the SesamDb folder;
        /// Newtonsoft serializes them with the client in the export JSON.
        /// </summary>
        private Collection<AttachementTalnevex> attachementScors;

        /// <summary>
        /// Building a Client loads everything, in this order: IdClient from option1 in the
        /// configuration, then visits, then attachments, then TALNEVEX documents. Each later step
        /// depends on an earlier one.
        /// </summary>
        public Client(string civilite, string nomClient, string prenomClient, string adresse1, string adresse2, string codePostal, string ville,
             string dateNaissance, string nir, string caisseRo, string numeroMobile, string numeroDomicile, string numeroProfessionnel,
             string eMail, string caisseRC1, string adherentRC1, string contratRC1, string caisseRC2, string adherentRC2, string contratRC2)
        {
            // This id links the client to rows of Fichiers_attaches, and RecuperationDonneesAtt
            // uses it as its query parameter, so it must be set before that call; it is null when
            // no option1 element is found.
            this.IdClient = GetOptionXml("option1", @".\LORRONIX_Api_Portabilite.xml", "/CLASSIC_II/requete/fonction/RGPD");
            this.Civilite = civilite;
            this.NomClient = nomClient;
            this.PrenomClient = prenomClient;
            this.Adresse1 = adresse1;
            this.Adresse2 = adresse2;
            this.CodePostal = codePostal;
            this.Ville = ville;
            this.DateNaissance = dateNaissance;
            this.Nir = nir;
            this.CaisseRo = caisseRo;
            this.NumeroMobile = numeroMobile;
            this.NumeroDomicile = numeroDomicile;
            this.NumeroProfessionnel = numeroProfessionnel;
            this.EMail = eMail;
            this.CaisseRC1 = caisseRC1;
            this.AdherentRC1 = adherentRC1;
            this.ContratRC1 = contratRC1;
            this.CaisseRC2 = caisseRC2;
            this.AdherentRC2 = adherentRC2;
            this.ContratRC2 = contratRC2;
            // Must be loaded before RecuperationDonneesAttTalnevex runs, because that method iterates
            // the visits.
            this.Visites = Utilitaire.RecuperationDonneesVis();
            // Reads idClient, so it relies on the id already being assigned at the top of the
            // constructor.
            this.PiecesJointes = this.RecuperationDonneesAtt();
            this.AttachementScors = this.RecuperationDonneesAttTalnevex();
        }

        public string IdClient
        {
            get => idClient;
            set => idClient = value;
        }

        public string Civilite
        {
            get => civilite;
            set => civilite = value;
        }

        public string NomClient
        {
            get => nomClient;
            set => nomClient = value;
        }

        public string PrenomClient
        {
            get => prenomClient;
            set => prenomClient = value;
        }

        public string Adresse1
        {
            get => adresse1;
            set => adresse1 = value;
        }

        public string Adresse2
        {
            get => adresse2;
            set => adresse2 = value;
        }

        public string CodePostal
        {
            get => codePostal;
            set => codePostal = value;
        }

        public string Ville
        {
            get => ville;
            set => ville = value;
        }

        public string DateNaissance
        {
            get => dateNaissance;
            set => dateNaissance = value;
        }

        public string Nir
        {
            get => nir;
            set => nir = value;
        }

        public string CaisseRo
        {
            get => caisseRo;
            set => caisseRo = value;
        }

        public string NumeroMobile
        {
            get => numeroMobile;
            set => numeroMobile = value;
        }

        public string NumeroDomicile
        {
            get => numeroDomicile;
            set => numeroDomicile = value;
        }

        public string NumeroProfessionnel
        {
            get => numeroProfessionnel;
            set => numeroProfessionnel = value;
        }

        public string EMail
        {
            get => eMail;
            set => eMail = value;
        }

        public string CaisseRC1
        {
            get => caisseRC1;
            set => caisseRC1 = value;
        }

        public string AdherentRC1
        {
            get => adherentRC1;
            set => adherentRC1 = value;
        }

        public string ContratRC1
        {
            get => contratRC1;
            set => contratRC1 = value;
        }

        public string CaisseRC2
        {
            get => caisseRC2;
            set => caisseRC2 = value;
        }

        public string AdherentRC2
        {
            get => adherentRC2;
            set => adherentRC2 = value;
        }

        public string ContratRC2
        {
            get => contratRC2;
            set => contratRC2 = value;
        }

        public Collection<Visite> Visites
        {
            get => visites;
            set => visites = value;
        }

        public Collection<Attachement> PiecesJointes
        {
            get => piecesJointes;
            set => piecesJointes = value;
        }

        public Collection<AttachementTalnevex> AttachementScors
        {
            get => attachementScors;
            set => attachementScors = value;
        }

        /// <summary>
        /// Reads the WorkingDb rows of Fichiers_attaches whose LIEN_ETC equals idClient. Each date
        /// goes through Utilitaire.RemoveTemps, so '05/06/2020 10:00:00' is stored as '05/06/2020'.
        /// </summary>
        private Collection<Attachement> RecuperationDonneesAtt()
        {
            var accessConnection = GestionDb.getConnection("WorkingDb");
            var attachements = new Collection<Attachement>();
            // OleDb binds parameters by position, not by name, so the single @idClient placeholder
            // takes the one parameter declared here.
            OleDbCommand accessCommand = new OleDbCommand("SELECT NOM_FICHIER as nom,CATEGORIE, CHEMIN, DATE from Fichiers_attaches where LIEN_ETC = @idClient;", accessConnection)
            {
                Parameters =
                        {
                            {"@idClient", OleDbType.VarChar}
                        }
            };
            accessCommand.Parameters["@idClient"].Value = idClient;
            accessConnection.Open();
            OleDbDataReader lecteur = accessCommand.ExecuteReader();

            while (lecteur.Read())
            {
                Attachement attachementCourant = new Attachement(lecteur["nom"].ToString(),
                    lecteur["CATEGORIE"].ToString(),
                    lecteur["CHEMIN"].ToString(),
                    Utilitaire.RemoveTemps(lecteur["DATE"].ToString())
                );
                // Rows whose file has been moved or deleted are dropped without notice, so the
                // export can hold fewer files than the table lists.
                if (File.Exists(attachementCourant.Path))
                {
                    attachements.Add(attachementCourant);
                }
            }

            lecteur.Close();
            accessConnection.Close();
            return attachements;
        }

        /// <summary>
        /// For each visit already in Visites, in newest-first order, collects the T_InfosTalnevex
        /// rows whose idDossier equals that visit's IdVisiteDossier. Each visit opens and closes
        /// its own SesamDb connection. With no visits the result is an empty collection and no
        /// database is touched.
        /// </summary>
        public Collection<AttachementTalnevex> RecuperationDonneesAttTalnevex()
        {
            var attachementScors = new Collection<AttachementTalnevex>();

            int i = 0;
            foreach (Visite v in Visites)
            {
                var accessConnection = GestionDb.getConnection("SesamDb");
                OleDbCommand accessCommand = new OleDbCommand("select InfosTalnevex_Nature, InfosTalnevex_Chemin, InfosTalnevex_nom, InfosTalnevex_DateGeneration from T_InfosTalnevex where idDossier = @idDossier;", accessConnection);
                // i moves in step with the foreach, so Visites[i] is the same visit as v.
                string idDossier = Visites[i].IdVisiteDossier;
                // Counts the segments of the configured SesamDb path: 'D:\Base\Sesam\base.accdb'
                // splits into 4, so index 3 is the file name. cheminMag then strips '\' plus that
                // name from the connection's DataSource, which leaves 'D:\Base\Sesam', the folder
                // under which TALNEVEX paths are rebuilt.
                int sizeArray = CheminDb.TrouverLaBaseDeDonnees("SesamDb", @".\LORRONIX_Api_Portabilite.xml",
                    "/CLASSIC_II/requete/fonction/RGPD/donnees").Split('\\').Length;
                string cheminMag = accessConnection.DataSource.ToString()
                    .Replace("\\" + accessConnection.DataSource.ToString().Split('\\')[sizeArray - 1], "");


                accessCommand.Parameters.Add("@idDossier", OleDbType.VarChar);
                accessCommand.Parameters["@idDossier"].Value = idDossier;
                // A failed Open records code 33 and the loop goes on. The following ExecuteReader
                // then throws on the closed connection, and that exception reaches Program.Main,
                // which reports the recorded code.
                try
                {
                    accessConnection.Open();
                }
                catch
                {
                    Program.codeErreur = 33;
                }
                OleDbDataReader readerTalnevex = accessCommand.ExecuteReader();
                while (readerTalnevex.Read())
                {
                    string t = readerTalnevex["InfosTalnevex_Chemin"].ToString();
                    int sizeChemin = t.Split('\\').Length;
                    // Keeps the two folders above the file name: "X:\old\Talnevex\2019\f.pdf" gives
                    // "Talnevex\2019". These are rebased under cheminMag so the file resolves on this
                    // machine. A path with fewer than three segments throws.
                    string commonChemin = t.Split('\\')[sizeChemin - 3] + "\\" + t.Split('\\')[sizeChemin - 2];//c'est le même pour tous les pdf
                    // FullPath ends with the InfosTalnevex_nom column, not with the last segment
                    // of InfosTalnevex_Chemin.
                    AttachementTalnevex talnevexCourant = new AttachementTalnevex(readerTalnevex["InfosTalnevex_nom"].ToString(),
                        readerTalnevex["InfosTalnevex_Nature"].ToString(),
                        cheminMag + "\\" + commonChemin + "\\" + readerTalnevex["InfosTalnevex_nom"],
                        Utilitaire.RemoveTemps(readerTalnevex["InfosTalnevex_DateGeneration"].ToString())
                    );
                    // A file missing under the rebuilt path is skipped, not reported.
                    if (File.Exists(talnevexCourant.FullPath))
                    {
                        attachementScors.Add(talnevexCourant);
                    }
                }

                i++;
                accessConnection.Close();
            }

            return attachementScors;
        }

        /// <summary>
        /// Does the same lookup as CheminDb.TrouverLaBaseDeDonnees: it returns the inner text of
        /// the nomDb child under the first node matched by wayOfNodes that has one. When a node
        /// lacks that child, SelectSingleNode returns null and the resulting exception is
        /// swallowed, so the next node is tried. A load failure records code 21 and the lookup
        /// still runs; null is returned when nothing matches.
        /// </summary>
        private static string GetOptionXml(string nomDb, string cheminXml, string wayOfNodes)
        {
            var doc = new System.Xml.XmlDocument();
            System.Xml.XmlNodeList nodes = doc.SelectNodes(wayOfNodes);

            try
            {
                doc.Load(cheminXml);
            }
            catch
            {
                Program.codeErreur = 21;
            }

            foreach (System.Xml.XmlNode node in nodes)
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
    }
}

/*
 * Static helpers that read the export's source tables and tidy strings. RecuperationDonneesMag
 * reads the shop from WorkingDb and, through the Magasin constructor, triggers
 * RecuperationDonneesCli on TemporaryDb. That method's Client constructor then calls
 * RecuperationDonneesVis. RemoveTemps cuts date-time text down to its date, and getNomFichier
 * takes the file name out of a path.
 */
using System;
using System.Collections.ObjectModel;
using System.Data.OleDb;
using PortabiliteRGPD.Classes_objets;

namespace PortabiliteRGPD.Classes_utilitaire
{
    public abstract class Utilitaire
    {
        /// <summary>
        /// Each row of paramètres builds a new Magasin, so the last row wins and every row reloads
        /// the client; an empty table returns null.
        /// </summary>
        public static Magasin RecuperationDonneesMag()
        {
            var accessConnection = GestionDb.getConnection("WorkingDb");
            Magasin monMag = null;
            OleDbCommand accessCommand = new OleDbCommand("select RaisonSociale, [Adresse ligne 1] as adr1, [Adresse ligne 2] as adr2, Téléphone, Fax,Adresse_Email ,SIRET FROM paramètres;", accessConnection);
            try
            {
                accessConnection.Open();
            }
            catch
            {
                // Code 21 means the configuration file failed to load, which also explains the
                // failed Open, so it is kept rather than replaced by 31. The ExecuteReader below
                // then throws on the closed connection.
                if (Program.codeErreur != 21)
                {
                    Program.codeErreur = 31;
                }
            }

            OleDbDataReader lecteur = accessCommand.ExecuteReader();

            while (lecteur.Read())
            {
                monMag = new Magasin(lecteur["RaisonSociale"].ToString(),
                                       lecteur["adr1"].ToString(), lecteur["adr2"].ToString(),
                                       lecteur["Téléphone"].ToString(), lecteur["Fax"].ToString(),
                                       lecteur["Adresse_Email"].ToString(), lecteur["SIRET"].ToString());
            }

            lecteur.Close();
            accessConnection.Close();
            return monMag;
        }

        /// <summary>
        /// Reads T_Cli_Port from TemporaryDb. The last row builds the returned Client, each row
        /// runs the full Client load, and an empty table returns null. A failed Open records 32
        /// before ExecuteReader throws.
        /// </summary>
        public static Client RecuperationDonneesCli()
        {
            Client monClient = null;
            var accessConnection = GestionDb.getConnection("TemporaryDb");
            try
            {
                accessConnection.Open();
            }
            catch
            {
                Program.codeErreur = 32;
            }
            OleDbCommand accessCommand = new OleDbCommand("SELECT * FROM T_Cli_Port;", accessConnection);


            OleDbDataReader lecteur = accessCommand.ExecuteReader();
            
            while (lecteur.Read())
            {
                monClient = new Client(lecteur["Civilite"].ToString(),
                    lecteur["Nom_Client"].ToString(), lecteur["Prenom_Client"].ToString(),
                    lecteur["Adresse_1"].ToString(), lecteur["Adresse_2"].ToString(),
                    lecteur["Code_Postal"].ToString(), lecteur["Ville"].ToString(),
                    RemoveTemps(lecteur["Date_Naissance"].ToString()),
                    lecteur["Nir"].ToString(), lecteur["Caisse_Ro"].ToString(),
                    lecteur["Numero_Mobile"].ToString(), lecteur["Numero_Domicile"].ToString(),
                    lecteur["Numero_Professionnel"].ToString(), lecteur["Email"].ToString(),
                    lecteur["Caisse_RC_1"].ToString(), lecteur["Adherent_RC_1"].ToString(),
                    lecteur["Contrat_RC_1"].ToString(),
                    lecteur["Caisse_RC_2"].ToString(), lecteur["Adherent_RC_2"].ToString(),
                    lecteur["Contrat_RC_2"].ToString());
            }

            lecteur.Close();
            accessConnection.Close();
            return monClient;
        }

        /// <summary>
        /// Visits come newest first because of the ORDER BY on Date_Visite. This order is kept in
        /// the JSON and drives the TALNEVEX lookup.
        /// </summary>
        public static Collection<Visite> RecuperationDonneesVis()
        {
            Collection<Visite> visites = new Collection<Visite>();

            
            var accessConnection = GestionDb.getConnection("TemporaryDb");
            // A failed Open here is not caught locally; Main reports whatever code is already set,
            // or 666 if that code is not one it knows.
            accessConnection.Open();

            OleDbCommand accessCommand = new OleDbCommand("SELECT * FROM T_Visites_Port ORDER BY Date_Visite DESC;", accessConnection);


            OleDbDataReader lecteur = accessCommand.ExecuteReader();

            while (lecteur.Read())
            {
                Visite visiteCourante = new Visite(lecteur["Id_Visite"].ToString(),
                    RemoveTemps(lecteur["Date_Visite"].ToString()),
                    lecteur["Typ_Visite"].ToString(),
                    lecteur["Id_Visite_Dossier"].ToString(), lecteur["No_Facture"].ToString(),
                    RemoveTemps(lecteur["Date_Facture"].ToString()), lecteur["No_Devis"].ToString(),
                    lecteur["Conseiller"].ToString(),
                    RemoveTemps(lecteur["Date_Ordonnance"].ToString()),
                    lecteur["Prescripteur"].ToString(), lecteur["Acompte"].ToString(),
                    lecteur["Total_TTC"].ToString(), lecteur["Total_TP_RO"].ToString(),
                    lecteur["Total_TP_RC"].ToString(),
                    RemoveTemps(lecteur["Date_Livraison"].ToString()),
                    RemoveTemps(lecteur["Date_Encaissement"].ToString()), lecteur["Forfait_RC1"].ToString(),
                    lecteur["Forfait_RC2"].ToString());
                try{visites.Add(visiteCourante);}
                catch {}

            }
            lecteur.Close();
            accessConnection.Close();
            return visites;
        }

        /// <summary>
        /// Keeps the first ten characters of date-time text, so '05/06/2020 00:00:00' becomes
        /// '05/06/2020'. Text shorter than eight characters, such as the empty text of a database
        /// null, gives an empty string.
        /// </summary>
        public static string RemoveTemps(string date)
        {
            string resultat = "";
            if (date.Length >= 8)
            {
                resultat = date.Remove(10);
            }

            return resultat;
        }

        /// <summary>
        /// Returns the text after the last backslash, so 'D:\Docs\scan.pdf' gives 'scan.pdf'; a
        /// string with no backslash comes back whole.
        /// </summary>
        public static string getNomFichier(string originPath)
        {
            string[] nomComplet = originPath.Split('\\');
            int indexLastInTab = nomComplet.Length - 1;
            return nomComplet[indexLastInTab];
        }
    }
}

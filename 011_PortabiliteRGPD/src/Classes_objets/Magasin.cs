/*
 * Represents the shop whose parameters head the export, and runs the output steps. Each Magasin
 * built also builds its Client through Utilitaire.RecuperationDonneesCli, so every instance
 * reloads the client, its visits and its attachments. Program.Main calls ToJson, then
 * GenererLesFichier, which builds and zips the export folder, then EnvoieEmail, which prints the
 * report if needed and writes the result XML.
 */
using System.IO;
using System.IO.Compression;
using CrystalDecisions.Shared;
using Newtonsoft.Json;
using PortabiliteRGPD.Classes_utilitaire;

namespace PortabiliteRGPD.Classes_objets
{
    public class Magasin
    {
        private string raisonSociale;
        private string adr1;
        private string adr2;
        private string tel;
        private string fax;
        private string email;
        private string numSiret;
        private Client client;

        public Magasin(string raisonSociale, string adr1, string adr2, string tel, string fax, string email, string numSiret)
        {
            this.RaisonSociale = raisonSociale;
            this.Adr1 = adr1;
            this.Adr2 = adr2;
            this.Tel = tel;
            this.Fax = fax;
            this.Email = email;
            this.NumSiret = numSiret;
            // Runs the full client load, every query of the Client constructor included; a failure
            // there propagates out of this constructor.
            this.Client = Utilitaire.RecuperationDonneesCli();
        }

        public string RaisonSociale
        {
            get => raisonSociale;
            set => raisonSociale = value;
        }

        public string Adr1
        {
            get => adr1;
            set => adr1 = value;
        }

        public string Adr2
        {
            get => adr2;
            set => adr2 = value;
        }

        public string Tel
        {
            get => tel;
            set => tel = value;
        }

        public string Fax
        {
            get => fax;
            set => fax = value;
        }

        public string Email
        {
            get => email;
            set => email = value;
        }

        public string NumSiret
        {
            get => numSiret;
            set => numSiret = value;
        }

        public Client Client
        {
            get => client;
            set => client = value;
        }

        /// <summary>
        /// Serializes a newly built Magasin, not this instance, so the Client with its visits and
        /// attachments is read again from the databases. Newtonsoft includes every public property,
        /// so Client, Visites, PiecesJointes and AttachementScors are nested in the JSON.
        /// </summary>
        public string ToJson()
        {
            return JsonConvert.SerializeObject(new Magasin(RaisonSociale, Adr1, Adr2, Tel, Fax, Email, NumSiret), Formatting.Indented);
        }

        /// <summary>
        /// Prints the client report only when the client's e-mail is null or empty, and only after
        /// the user confirms the printer dialog. Whether or not it prints, it then overwrites the
        /// result file with code 0 and the zip path passed in attachement.
        /// </summary>
        public void EnvoieEmail(string attachement)
        {
            if (string.IsNullOrEmpty(this.Client.EMail))
            {//Imprimer le rapport si le client n'a pas d'adresse email
                ReportInfosClient report = new ReportInfosClient();
                System.Windows.Forms.PrintDialog printDialog = new System.Windows.Forms.PrintDialog();

                if (printDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // The report is loaded only after confirmation, then sent to the chosen
                    // printer with the dialog's copy count and page range.
                    report.Load();
                    report.PrintOptions.PrinterName = printDialog.PrinterSettings.PrinterName;
                    report.PrintToPrinter(printDialog.PrinterSettings.Copies, false,
                        printDialog.PrinterSettings.FromPage,
                        printDialog.PrinterSettings.ToPage);
                }

            }
            StreamWriter fichierSortie = new StreamWriter(@".\LORRONIX_R_Api_Portabilite.xml");
            fichierSortie.Write("" +
                "<Portabilite><RGPD>" +
                "<resultat>" +
                "<libelleErreur>Tout s'est bien deroulé</libelleErreur>" +
                "<codeErreur>0</codeErreur>" +
                "</resultat>" +
                "<donnees><path>" + attachement + "</path></donnees>" +
                "</RGPD></Portabilite>");
            fichierSortie.Close();

        }

        /// <summary>
        /// Builds the export in a working folder named folderName under the current directory: the
        /// JSON text as folderName.json, the attachments under 'pieces jointe', and the report as
        /// folderName.pdf. The folder is then zipped into the Tracabilite directory and deleted,
        /// and the zip path is returned. For example, 'NOM_PRENOM_42_01022020101500' gives
        /// C:\Optimum_Classic\Silmo_2016\Tracabilite\NOM_PRENOM_42_01022020101500.zip.
        /// </summary>
        public string GenererLesFichier(string folderName, string content)
        {
            string zipPath = @"C:\Optimum_Classic\Silmo_2016\Tracabilite\" + folderName + ".zip";
            string path = @".\\" + folderName;
            string json = path + "\\" + folderName + ".json";
            string rapport = path + "\\" + folderName + ".pdf";
            Directory.CreateDirectory(path);
            if (!Directory.Exists(@"C:\Optimum_Classic\Silmo_2016\Tracabilite"))
            {
                _ = Directory.CreateDirectory(@"C:\Optimum_Classic\Silmo_2016\Tracabilite");

            }
                StreamWriter fichierJson = new StreamWriter(json);
            fichierJson.WriteLine(content);
            fichierJson.Close();
            GetAttachement(path);
            ReportInfosClient report = new ReportInfosClient();
             report.ExportToDisk(ExportFormatType.PortableDocFormat, rapport);
            // ZipFile.CreateFromDirectory throws if the target file already exists, so an older
            // archive with the same name is deleted first.
            if (File.Exists(zipPath))
            {
                File.Delete(zipPath);
            }
            ZipFile.CreateFromDirectory(path, zipPath);
            // The recursive delete removes the JSON, the PDF and the copied files, so only the
            // archive remains.
            Directory.Delete(path, true);
            return zipPath;
            
        }
        
        /// <summary>
        /// Copies each loaded file into 'pieces jointe\&lt;category&gt;' inside the working folder
        /// and creates category folders as needed. Attachments use their Categorie text as the
        /// folder name, and TALNEVEX documents use the label from GetCategorie. Existence is
        /// checked again because a file can disappear between loading and copying. Copies
        /// overwrite, so when two sources share a file name in one category, the last one wins.
        /// </summary>
        private void GetAttachement(string path)
        {
            string dossierPiecesJointe = path + "\\pieces jointe";
            Directory.CreateDirectory(dossierPiecesJointe);
            var piecesJointes = this.Client.PiecesJointes;
            var attachementScors = this.Client.AttachementScors;

            //copie des pdf additionel
            foreach (Attachement attachment in piecesJointes)
            {
                string dossierCategorie = dossierPiecesJointe + "\\" + attachment.Categorie;
                if (!Directory.Exists(dossierCategorie))
                {
                    Directory.CreateDirectory(dossierCategorie);
                }

                string cheminOrigine = attachment.Path;
                if (File.Exists(cheminOrigine))
                {
                    // The destination keeps only the last backslash-separated segment of the
                    // source path.
                    string nomFichier = Utilitaire.getNomFichier(cheminOrigine);
                    string cheminDestination = dossierCategorie + "\\" + nomFichier;
                    File.Copy(cheminOrigine, cheminDestination, true);
                }
            }

            //copie des pdf talnevex
            foreach (AttachementTalnevex attTalnevex in attachementScors)
            {
                AttachementTalnevex att = attTalnevex;
                string categorieTalnevex = GetCategorie(att);

                string dossierCategorie = dossierPiecesJointe + "\\" + categorieTalnevex;
                if (!Directory.Exists(dossierCategorie))
                {
                    Directory.CreateDirectory(dossierCategorie);
                }
                string cheminOrigine = attTalnevex.FullPath;
                if (File.Exists(cheminOrigine))
                {
                    string nomFichier = Utilitaire.getNomFichier(cheminOrigine);
                    string cheminDestination = dossierCategorie + "\\" + nomFichier;
                    File.Copy(cheminOrigine, cheminDestination, true);
                }
            }
        }

        /// <summary>
        /// Maps a TALNEVEX nature code to a folder label. Unknown codes give null, which concatenates
        /// as empty, so those files land directly in "pieces jointe".
        /// </summary>
        private static string GetCategorie(AttachementTalnevex att)
        {
            string categorieTalnevex = null;
            switch (att.Categorie)
            {
                case "DAUD":
                    categorieTalnevex = "Devis Audiprothèses";
                    break;
                case "DAUT":
                    categorieTalnevex = "Devis autre";
                    break;
                case "DPFOF":
                    categorieTalnevex = "Devis prothèses oculaires et faciales";
                    break;
                case "DVIS":
                    categorieTalnevex = "Devis verres iséiconiques";
                    break;
                case "FAUT":
                    categorieTalnevex = "Facture autre";
                    break;
                case "FDAU":
                    categorieTalnevex = "Facture détaillée autre";
                    break;
                case "FSNC":
                    categorieTalnevex = "Feuille de soins papier";
                    break;
                case "ORBZ":
                    categorieTalnevex = "Ordonnance bizone";
                    break;
                case "ORDN":
                    categorieTalnevex = "Ordonnance";
                    break;
                case "AUTP":
                    categorieTalnevex = "PJ non prévue dans ce tableau";
                    break;
            }

            return categorieTalnevex;
        }
    }
}

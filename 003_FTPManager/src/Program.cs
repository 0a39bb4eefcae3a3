/*
 * Reads connection and file settings from an XML file beside the executable, then runs one SFTP
 * operation chosen by the "methode" setting: listing the regular files of a remote directory,
 * uploading a local file, or downloading remote files whose names contain a given text. The
 * operations share the static fields that RecupParam fills, so RecupParam must run first. A
 * failing step stores a numeric code in erreur and throws. Main catches the exception, keeps that
 * code or falls back to -1, and writes a result XML on success and on failure.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace FTP_Manager
{
    internal static class Program
    {
        /// <summary>
        /// Set by RecupParam from the element of the same name; a field stays null when its element
        /// is absent.
        /// </summary>
        static string methode;
        static string adresse;
        static string port;
        static string identifiant;
        static string password;
        static string fichierSource;
        static string fichierDestination;
        static string localPathLPP;
        static string lPPToFind;
        /// <summary>
        /// Filled only by enum_directory; while it is empty, generateXMLResponse writes no
        /// chaineFichier element.
        /// </summary>
        static string chaineFichier = "";
        /// <summary>
        /// Created in Main. A null codeErreur after the dispatch tells Main that no step recorded a
        /// failure.
        /// </summary>
        static Erreur erreur;

        /// <summary>
        /// Walks every node of the settings file. On a recognised element it advances one node and
        /// takes that node's Value, which is the element's text. For &lt;port&gt;&lt;/port&gt; the
        /// next node is the end tag, so the value is an empty string. When an element repeats, the
        /// last one wins, and unknown elements are ignored. Any failure, such as a missing file or
        /// malformed XML, becomes code 101 with a fixed message.
        /// </summary>
        static void RecupParam()
        {
            try
            {
                XmlTextReader textReader = new XmlTextReader(AppDomain.CurrentDomain.BaseDirectory + "\\LORRONIX_FTP_Manager.xml");
                // With no resolver, external DTDs and entities referenced by the file are not
                // fetched.
                textReader.XmlResolver = null;

                // Read method, address, and port name.
                while (textReader.Read())
                {
                    // Si ligne avec contenu n'est pas des sauts de ligne un \r et \n
                    if (textReader.NodeType == XmlNodeType.Element)
                    {
                        // The string switch is case-sensitive, so "Port" does not match "port".
                        switch (textReader.Name)
                        {
                            case ("methode"):
                                textReader.Read();
                                methode = textReader.Value;
                                break;
                            case ("adresse"):
                                textReader.Read();
                                adresse = textReader.Value;
                                break;
                            case ("port"):
                                textReader.Read();
                                port = textReader.Value;
                                break;
                            case ("identifiant"):
                                textReader.Read();
                                identifiant = textReader.Value;
                                break;
                            case ("password"):
                                textReader.Read();
                                password = textReader.Value;
                                break;
                            case ("fichierSource"):
                                textReader.Read();
                                fichierSource = textReader.Value;
                                break;
                            case ("fichierDestination"):
                                textReader.Read();
                                fichierDestination = textReader.Value;
                                break;
                            case ("localPathLPP"):
                                textReader.Read();
                                localPathLPP = textReader.Value;
                                break;
                            case ("LPPToFind"):
                                textReader.Read();
                                lPPToFind = textReader.Value;
                                break;
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                erreur.codeErreur = "101";
                throw new Exception("Erreur de récupération des paramètres d'entrées du fichier LORRONIX_FTP_Manager");
            }
        }

        /// <summary>
        /// Creates or overwrites the response file beside the executable, with a single
        /// FTP_Manager/resultat element holding the optional listing and the two error fields.
        /// </summary>
        static void generateXMLResponse()
        {
            XmlTextWriter writer = new XmlTextWriter(AppDomain.CurrentDomain.BaseDirectory + "\\LORRONIX_R_FTP_Manager.xml", System.Text.Encoding.UTF8);
            writer.WriteStartDocument();
            writer.WriteStartElement("FTP_Manager");
            writer.WriteStartElement("resultat");
            if (chaineFichier != "")
            {
                writer.WriteElementString("chaineFichier", chaineFichier);
            }
            writer.WriteElementString("libelleErreur", erreur.codeErreur);
            writer.WriteElementString("codeErreur", erreur.libelleErreur);
            writer.Flush();
            writer.Close();
        }

        /// <summary>
        /// Downloads every remote entry whose name contains the last segment of lPPToFind. The
        /// entries are looked up in the directory part of lPPToFind. Int32.Parse runs before any
        /// try, so a non-numeric port sets no code here and Main reports -1.
        /// </summary>
        static void get_lpp()
        {
            using (var client = new Renci.SshNet.SftpClient(adresse,Int32.Parse(port), identifiant, password))
            {
                bool found = false;
                try
                {
                    client.Connect();
                }
                catch (Exception ex)
                {
                    erreur.codeErreur = "103";
                    throw new Exception("Erreur de connection au SFTP " + adresse);
                }
                try
                {
                    // For "/data/in/LPP_" the last '/' is at index 8, so pos is 9, directory is
                    // "/data/in/" and the search text is "LPP_". Without any '/', pos is 0,
                    // directory is "" and the whole value is the search text.
                    int pos = lPPToFind.LastIndexOf("/") + 1;
                    string directory = lPPToFind.Substring(0, pos);
                    string lppAFind = lPPToFind.Substring(pos);

                    var files = client.ListDirectory(directory);
                    foreach (var file in files)
                    {
                        // The match is case-sensitive. The name filter matters because the name is
                        // joined directly onto the local path.
                        if (file.Name.Contains(lppAFind) && IsPlainFileName(file.Name))
                        {
                            found = true;
                            // The local path is plain concatenation, so localPathLPP must end with
                            // a separator. File.Create truncates, so an existing local file is
                            // fully replaced.
                            using (Stream file1 = System.IO.File.Create(localPathLPP + file.Name))
                            {
                                // The remote path concatenation works because directory keeps its
                                // trailing '/' from the split.
                                client.DownloadFile(directory + file.Name, file1);
                            }
                        }
                    }
                    client.Disconnect();
                }
                catch (Exception e)
                {
                    // Listing, local file creation and download errors all end up as code 106.
                    client.Disconnect();
                    erreur.codeErreur = "106";
                    throw new Exception("Erreur lors de la récupération des fichiers LPP " + lPPToFind);
                }
                // This check is outside the try, so an empty match reaches Main as 107 and is not
                // turned into 106.
                if (found == false)
                {
                    erreur.codeErreur = "107";
                    throw new Exception("Erreur aucun fichier trouvé " + lPPToFind);
                }
            }
        }

        /// <summary>
        /// Rejects empty names, the "." and ".." entries, and names with characters invalid in a
        /// local file name. On Windows those characters include '\\' and '/', so a name cannot
        /// point outside localPathLPP.
        /// </summary>
        private static bool IsPlainFileName(string name)
        {
            return !string.IsNullOrEmpty(name)
                && name != "."
                && name != ".."
                && name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0;
        }

        /// <summary>
        /// The local file is opened before connecting, so a missing source file yields code 102
        /// without any network traffic.
        /// </summary>
        static void send_file()
        {
            //Prep File
            FileStream fileToUpload; 
            try
            {
                fileToUpload = new FileStream(fichierSource, FileMode.Open);
            }
            catch (Exception ex)
            {
                erreur.codeErreur = "102";
                throw new Exception("Erreur de récupération du fichier" + fichierSource);
            }

            using (var client = new Renci.SshNet.SftpClient(adresse, Int32.Parse(port), identifiant, password))
            {
                //connect and send
                try
                {
                    client.Connect();
                }
                catch (Exception ex)
                {
                    erreur.codeErreur = "103";
                    throw new Exception("Erreur de connection au SFTP " +adresse);
                }
                try
                {
                    client.BufferSize = 4 * 1024; // bypass Payload error large files
                    // The remote name is taken as is from fichierDestination. Both upload and
                    // disconnect errors map to code 104.
                    client.UploadFile(fileToUpload, fichierDestination);
                    client.Disconnect();
                }
                catch (Exception ex)
                {
                    client.Disconnect();
                    erreur.codeErreur = "104";
                    throw new Exception("Erreur lors de l'envoi du fichier vers " +fichierDestination);
                }
            }
        }

        /// <summary>
        /// Treats the whole of lPPToFind as a directory and joins the names of its regular files,
        /// each followed by '|'. For example, a.txt and b.txt give "a.txt|b.txt|". Subdirectories
        /// and other non-regular entries are skipped.
        /// </summary>
        static void enum_directory()
        {
            using (var client = new Renci.SshNet.SftpClient(adresse, Int32.Parse(port), identifiant, password))
            {
                bool found = false;
                try
                {
                    client.Connect();
                }
                catch (Exception ex)
                {
                    erreur.codeErreur = "103";
                    throw new Exception("Erreur de connection au SFTP " + adresse);
                }
                try
                {
                    var directory = lPPToFind;
                    var files = client.ListDirectory(directory);
                    foreach (var file in files)
                    {
                        if (file.IsRegularFile)
                        {
                            found = true;
                            chaineFichier += file.Name + "|";
                        }                           
                    }
                    client.Disconnect();
                }
                catch (Exception e)
                {
                    client.Disconnect();
                    erreur.codeErreur = "106";
                    throw new Exception("Erreur lors de la récupération des fichiers LPP " + lPPToFind);
                }
                // A directory holding no regular files is reported as 107, even if it has other
                // entries.
                if (found == false)
                {
                    erreur.codeErreur = "107";
                    throw new Exception("Erreur aucun fichier trouvé " + lPPToFind);
                }
            }
        }

        /// <summary>
        /// Runs exactly one operation per launch and always ends by writing the response file.
        /// </summary>
        [STAThread]
        static void Main()
        {
            erreur = new Erreur(null, null);
            try
            {
                // Read parameters
                RecupParam();

                // A null methode, from a missing element, falls to default like any unknown value
                // and gives code 105.
                switch (methode)
                {
                    case "enumDirectory":
                        enum_directory();
                        break;
                    case "envoyer":
                        send_file();
                        break;
                    case "getLPP":
                        get_lpp();
                        break;
                    default:
                        erreur.codeErreur = "105";
                        throw new Exception("Erreur méthode Inconnu" + methode);
                }
                // Only a run where no step set a code is reported as success, with code 0.
                if (erreur.codeErreur == null)
                {
                    erreur.codeErreur = "0";
                    erreur.libelleErreur = "Opération Réussie";
                }

                generateXMLResponse();
                Application.Exit();
            }
            catch (Exception e)
            {
                // Keeps the code recorded by the failing step. Exceptions raised before any code
                // is set, such as a bad port number, become -1.
                if (erreur.codeErreur == null)
                    erreur.codeErreur = "-1";
                erreur.libelleErreur = e.Message;
                generateXMLResponse();
                Application.Exit();
            }
        }
    }
}

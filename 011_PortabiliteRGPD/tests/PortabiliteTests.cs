using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

namespace PortabiliteRGPD.Tests
{
    public class PortabiliteTests
    {
        static string Repo()
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(d.FullName, "databases"))) d = d.Parent;
            return d.FullName;
        }

        // Copies the built program's folder into a fresh folder, as a user installs it, with the three databases.
        static string Install()
        {
            string built = AppDomain.CurrentDomain.BaseDirectory.Replace(
                Path.DirectorySeparatorChar + "tests" + Path.DirectorySeparatorChar,
                Path.DirectorySeparatorChar + "src" + Path.DirectorySeparatorChar);
            string dir = Path.Combine(Path.GetTempPath(), "rgpd_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(built))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            // The shop's traceability folder; under Mono "C:\\..." is a folder "C:" in the working directory.
            Directory.CreateDirectory(Path.Combine(dir, "C:", "Optimum_Classic", "Silmo_2016", "Tracabilite"));
            string db = Path.Combine(Repo(), "databases");
            AccessEngine.Database.Create(Path.Combine(dir, "Donnee.accdb"), Path.Combine(db, "Donnee.sql"));
            AccessEngine.Database.Create(Path.Combine(dir, "Temporaire.accdb"), Path.Combine(db, "Temporaire.sql"));
            AccessEngine.Database.Create(Path.Combine(dir, "SV140.accdb"), Path.Combine(db, "SV140.sql"));
            AccessEngine.Database.Run(Path.Combine(dir, "Donnee.accdb"),
                "INSERT INTO Paramètres (RaisonSociale, [Adresse ligne 1], [Adresse ligne 2], Téléphone, Fax, Adresse_Email, SIRET) " +
                "VALUES ('Optique du Port', '2 quai Est', '', '0102030405', '', 'port@example.org', '12345678900011');");
            AccessEngine.Database.Run(Path.Combine(dir, "Temporaire.accdb"),
                "INSERT INTO T_Cli_Port (Civilite, Nom_Client, Prenom_Client, Ville, Date_Naissance, Email) " +
                "VALUES ('M', 'Martin', 'Paul', 'Brest', '1980-05-04 00:00:00', 'paul@example.org');" +
                "INSERT INTO T_Visites_Port (Id_Visite, Date_Visite, Typ_Visite, Id_Visite_Dossier, Total_TTC) VALUES " +
                "(1, '2024-01-10 00:00:00', 'O', 'D1', 150), (2, '2025-02-11 00:00:00', 'L', 'D2', 80);" +
                "INSERT INTO T_Visites_Port_DET (Id_Visite_FK, no_Ligne, Designation, Prix_Unit_TTC) VALUES " +
                "('1', 1, 'Monture acier', 100), ('1', 2, 'Verre unifocal', 50), ('2', 1, 'Lentilles mensuelles', 80);");
            return dir;
        }

        static XElement Run(string dir, string temporaryDb = @".\Temporaire.accdb")
        {
            new XElement("CLASSIC_II", new XElement("requete", new XElement("fonction", new XElement("RGPD",
                new XElement("donnees", new XElement("WorkingDb", @".\Donnee.accdb"),
                    new XElement("TemporaryDb", temporaryDb), new XElement("SesamDb", @".\SV140.accdb")),
                new XElement("option1", "42"))))).Save(Path.Combine(dir, "LORRONIX_Api_Portabilite.xml"));
            for (int attempt = 1; ; attempt++)
            {
                XElement result = Start(dir);
                // Mono now and then fails to reach the fresh X server of xvfb-run on its first connection (code 666).
                if ((string)result.Descendants("codeErreur").Single() != "666" || attempt == 3) return result;
                Thread.Sleep(1000);
            }
        }

        static XElement Start(string dir)
        {
            var psi = new ProcessStartInfo("mono", "PortabiliteRGPD.exe") { WorkingDirectory = dir, UseShellExecute = false };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
            {
                // A customer without e-mail gets the print dialog: the test presses its OK button.
                for (int i = 0; i < 240 && !p.WaitForExit(500); i++)
                    Xdotool("search --onlyvisible --name ^OK$ mousemove --window %1 5 5 click 1");
                Assert.True(p.WaitForExit(1000), "PortabiliteRGPD.exe did not end");
            }
            return XElement.Load(Path.Combine(dir, "LORRONIX_R_Api_Portabilite.xml"));
        }

        [Fact]
        public void ExportZipsJsonReportAndAttachment()
        {
            string dir = Install();
            Directory.CreateDirectory(Path.Combine(dir, "docs"));
            File.WriteAllText(Path.Combine(dir, "docs", "ordonnance.pdf"), "%PDF-1.4 ordonnance");
            AccessEngine.Database.Run(Path.Combine(dir, "Donnee.accdb"),
                "INSERT INTO Fichiers_attaches (NOM_FICHIER, CATEGORIE, CHEMIN, DATE, LIEN_ETC) VALUES " +
                "('ordonnance', 'Ordonnances', '.\\docs\\ordonnance.pdf', '2024-01-10 00:00:00', '42')," +
                "('perdu', 'Ordonnances', '.\\docs\\absent.pdf', '2024-01-10 00:00:00', '42');");

            // An insurance document of the first visit, found again under the SESAM database's folder.
            Directory.CreateDirectory(Path.Combine(dir, "Talnevex", "2024"));
            File.WriteAllText(Path.Combine(dir, "Talnevex", "2024", "ord_D1.pdf"), "%PDF-1.4 talnevex");
            AccessEngine.Database.Run(Path.Combine(dir, "SV140.accdb"),
                "INSERT INTO T_InfosTalnevex (idDossier, InfosTalnevex_Nature, InfosTalnevex_Chemin, InfosTalnevex_nom, InfosTalnevex_DateGeneration) " +
                "VALUES ('D1', 'ORDN', 'X:\\Sesam\\Talnevex\\2024\\ord_D1.pdf', 'ord_D1.pdf', '2024-01-10 00:00:00');");

            XElement result = Run(dir);

            Assert.Equal("0", (string)result.Descendants("codeErreur").Single());
            string zip = (string)result.Descendants("path").Single();
            Assert.StartsWith(@"C:\Optimum_Classic\Silmo_2016\Tracabilite\Martin_Paul_42_", zip);
            string zipFile = Path.Combine(dir, zip.Replace('\\', '/'));
            using (ZipArchive a = ZipFile.OpenRead(zipFile))
            {
                var names = a.Entries.Select(e => e.FullName.Replace('\\', '/')).ToList();
                ZipArchiveEntry json = a.Entries.Single(e => e.FullName.EndsWith(".json"));
                JObject mag = JObject.Parse(new StreamReader(json.Open()).ReadToEnd());
                Assert.Equal("Optique du Port", (string)mag["RaisonSociale"]);
                Assert.Equal("Martin", (string)mag["Client"]["NomClient"]);
                var visites = (JArray)mag["Client"]["Visites"];
                Assert.Equal(new[] { "2", "1" }, visites.Select(v => (string)v["Id"]));   // newest first
                Assert.Equal(2, ((JArray)visites[1]["VisitesDET"]).Count);
                Assert.Single(names, n => n.EndsWith("pieces jointe/Ordonnances/ordonnance.pdf"));
                Assert.Single(names, n => n.EndsWith("pieces jointe/Ordonnance/ord_D1.pdf"));
                ZipArchiveEntry pdf = a.Entries.Single(e => e.FullName.EndsWith(".pdf") && !e.FullName.Contains("pieces jointe"));
                var head = new byte[5];
                pdf.Open().Read(head, 0, 5);
                Assert.Equal("%PDF-", System.Text.Encoding.ASCII.GetString(head));
            }
            // The working folder is removed once zipped.
            Assert.Empty(Directory.GetDirectories(dir, "Martin_Paul_*"));
        }

        static void Xdotool(string args)
        {
            using (Process x = Process.Start(new ProcessStartInfo("xdotool", args) { UseShellExecute = false, RedirectStandardError = true }))
                x.WaitForExit(5000);
        }

        [Fact]
        public void CustomerWithoutEmailGetsTheReportPrinted()
        {
            string dir = Install();
            AccessEngine.Database.Run(Path.Combine(dir, "Temporaire.accdb"), "UPDATE T_Cli_Port SET Email = NULL;");
            XElement result = Run(dir);
            Assert.Equal("0", (string)result.Descendants("codeErreur").Single());
            string printed = Directory.GetFiles(Path.Combine(dir, "impressions"), "ReportInfosClient_*.pdf").Single();
            Assert.StartsWith("%PDF-", File.ReadAllText(printed));
        }

        [Fact]
        public void MissingTemporaryDatabaseGivesCode32()
        {
            string dir = Install();
            XElement result = Run(dir, @".\absente.accdb");
            Assert.Equal("32", (string)result.Descendants("codeErreur").Single());
            Assert.Equal("", (string)result.Descendants("path").Single());
        }
    }
}

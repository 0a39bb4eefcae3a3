using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

namespace ServiceWebCRMOptimum.Tests
{
    public class ServiceWebCRMOptimumTests : IDisposable
    {
        const string Siret = "12345678900012";
        static readonly string Tests = FindTestsDir();
        static readonly string Root = Path.GetDirectoryName(Tests);
        static readonly string Output = AppDomain.CurrentDomain.BaseDirectory.Substring(Tests.Length + 1);
        readonly string dir = Path.Combine(Path.GetTempPath(), "crmopt_" + Guid.NewGuid().ToString("N"));
        readonly string service;
        Process marketing;

        static string FindTestsDir()
        {
            string d = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(d, "ServiceWebCRMOptimum.Tests.csproj"))) d = Path.GetDirectoryName(d);
            return d;
        }

        public ServiceWebCRMOptimumTests()
        {
            // The built program's folder, copied as a user installs it; the ping goes to 127.0.0.1.
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(Path.Combine(Root, "src", Output)))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            string config = Path.Combine(dir, "ServiceWebCRMOptimum.exe.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("8.8.8.8", "127.0.0.1"));

            string databases = Path.Combine(Path.GetDirectoryName(Root), "databases");
            AccessEngine.Database.Create(Path.Combine(dir, "Temporaire.mdb"), Path.Combine(databases, "Temporaire.sql"));
            AccessEngine.Database.Run(Path.Combine(dir, "Temporaire.mdb"),
                "INSERT INTO T_Cli_Port (Civilite, Prenom_Client, Nom_Client, Email, Date_Naissance, DateDernVente, Numero_Mobile) VALUES " +
                "('M', 'Jean', 'Dupont', 'jean.dupont@exemple.fr', '1980-05-03 00:00:00', '2024-01-15 00:00:00', '0601020304'), " +
                "('Mme', 'Hélène', 'Durand', NULL, '1990-12-25 00:00:00', '2024-02-01 00:00:00', '0605060708'), " +
                "('M', 'Paul', 'Martin', 'paul.martin@exemple.fr', NULL, NULL, NULL);");
            AccessEngine.Database.Create(Path.Combine(dir, "Donnee.mdb"), Path.Combine(databases, "Donnee.sql"));
            AccessEngine.Database.Run(Path.Combine(dir, "Donnee.mdb"), "INSERT INTO Paramètres (nu, Dern_Marketing) VALUES (1, '2020-01-01 00:00:00');");

            // The marketing service stand-in, started with the user and password it accepts.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            service = "http://127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            Directory.CreateDirectory(Path.Combine(dir, "service"));
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(Root, "..", "stubs", "MarketingService", Output, "MarketingService.exe") + "\" "
                + service.Split(':')[2] + " opticien secret")
            { WorkingDirectory = Path.Combine(dir, "service"), UseShellExecute = false, RedirectStandardOutput = true };
            marketing = Process.Start(psi);
            Assert.Equal("listening", marketing.StandardOutput.ReadLine());
        }

        public void Dispose()
        {
            marketing.Kill();
            marketing.WaitForExit();
            Directory.Delete(dir, true);
        }

        // Writes the request file, runs the exe under Mono (French culture, as in the shop) and closes
        // its message boxes, then reads the result file back.
        XElement Run(string siret, string password)
        {
            new XElement("CLASSIC_II", new XElement("requete", new XElement("fonction", new XElement("RGPD",
                new XElement("option1", siret), new XElement("option2", "opticien"), new XElement("option3", password),
                new XElement("option4", service + "/api/login_check"), new XElement("option5", service + "/api/customers/import"),
                new XElement("donnees", new XElement("TemporaryDb", Path.Combine(dir, "Temporaire.mdb")),
                    new XElement("WorkingDb", Path.Combine(dir, "Donnee.mdb")))))))
                .Save(Path.Combine(dir, "LORRONIX_Api_MarketingALL.xml"));
            var psi = new ProcessStartInfo("mono", "ServiceWebCRMOptimum.exe") { WorkingDirectory = dir, UseShellExecute = false };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            psi.EnvironmentVariables["LANG"] = "fr_FR.UTF-8";
            using (Process p = Process.Start(psi))
            {
                var end = DateTime.Now.AddSeconds(60);
                while (!p.WaitForExit(500))
                {
                    Assert.True(DateTime.Now < end, "ServiceWebCRMOptimum.exe did not end");
                    using (Process x = Process.Start(new ProcessStartInfo("xdotool",
                        "search --name \"^(MarketingAll|erreur)$\" windowfocus --sync key Return") { UseShellExecute = false }))
                        if (!x.WaitForExit(5000)) x.Kill();
                }
            }
            return XElement.Load(Path.Combine(dir, "LORRONIX_R_Api_MarketingAll.xml"));
        }

        object DernMarketing()
        {
            using (var cn = new AccessEngine.AccessConnection("Data Source=" + Path.Combine(dir, "Donnee.mdb")))
            {
                cn.Open();
                var cmd = cn.CreateCommand();
                cmd.CommandText = "SELECT Dern_Marketing FROM Paramètres WHERE nu = 1";
                return cmd.ExecuteScalar();
            }
        }

        [Fact]
        public void PushesTheCustomersAndSavesTheReply()
        {
            XElement result = Run(Siret, "secret");

            Assert.Equal("0", (string)result.Descendants("codeErreur").Single());
            string saved = "C:/Optimum_Classic/Silmo_2016/MarketingALL/" + DateTime.Now.ToString("yyyyMMdd") + "_" + Siret + ".json";
            Assert.Equal(saved, (string)result.Descendants("path").Single());
            // What the service received: the SIRET and the three customers, dates cut to their day.
            JObject sent = JObject.Parse(File.ReadAllText(Path.Combine(dir, "service", "import_1.json")));
            Assert.Equal(Siret, (string)sent["siret"]);
            Assert.Equal(new[] { "Dupont", "Durand", "Martin" }, sent["customers"].Select(c => (string)c["lastName"]));
            Assert.Equal("{\"civility\":\"M\",\"firstName\":\"Jean\",\"lastName\":\"Dupont\",\"email\":\"jean.dupont@exemple.fr\",\"birthDate\":\"03/05/1980\",\"sellDate\":\"15/01/2024\",\"mobilePhone\":\"0601020304\"}",
                sent["customers"][0].ToString(Newtonsoft.Json.Formatting.None));
            Assert.Equal("", (string)sent["customers"][2]["birthDate"]);
            Assert.Equal("Hélène", (string)sent["customers"][1]["firstName"]);
            // The reply, saved under the day and SIRET (a relative C: folder under Mono).
            JObject reply = JObject.Parse(File.ReadAllText(Path.Combine(dir, saved)));
            Assert.Equal(new[] { 3, 1, 2 }, new[] { (int)reply["total"], (int)reply["missingInformation"], (int)reply["inserted"] });
            Assert.Equal(DateTime.Today, DernMarketing());
        }

        [Fact]
        public void MalformedSiretGivesTheServiceMessage()
        {
            XElement result = Run("123", "secret");

            Assert.Equal("-1", (string)result.Descendants("codeErreur").Single());
            Assert.Equal("Numero siret errone : SIRET 123 invalide", (string)result.Descendants("libelleErreur").Single());
            // The run itself went through, so the last-send date moves on.
            Assert.Equal(DateTime.Today, DernMarketing());
        }

        [Fact]
        public void RefusedLoginGivesErrorResult()
        {
            XElement result = Run(Siret, "wrong");

            // The ping to 127.0.0.1 answers, so the failure is code 6 and nothing was sent.
            Assert.Equal("6", (string)result.Descendants("codeErreur").Single());
            Assert.Contains("401", (string)result.Descendants("libelleErreur").Single());
            Assert.Contains("WebException", File.ReadAllText(Path.Combine(dir, "MarketingLog.txt")));
            Assert.False(File.Exists(Path.Combine(dir, "service", "import_1.json")));
            Assert.Equal(new DateTime(2020, 1, 1), DernMarketing());
        }
    }
}

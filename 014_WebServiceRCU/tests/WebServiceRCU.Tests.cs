using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Xml.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

namespace WebServiceRCU.Tests
{
    public class WebServiceRCUTests : IDisposable
    {
        static readonly string Tests = FindTestsDir();
        static readonly string Root = Path.GetDirectoryName(Tests);
        static readonly string Output = AppDomain.CurrentDomain.BaseDirectory.Substring(Tests.Length + 1);
        readonly string dir = Path.Combine(Path.GetTempPath(), "rcu_" + Guid.NewGuid().ToString("N"));
        readonly string host;
        readonly Process rcu;

        static string FindTestsDir()
        {
            string d = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(d, "WebServiceRCU.Tests.csproj"))) d = Path.GetDirectoryName(d);
            return d;
        }

        public WebServiceRCUTests()
        {
            // The built program's folder, copied as a user installs it, with a CRMAll database.
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(Path.Combine(Root, "src", Output)))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            string crm = Path.Combine(dir, "CRMAll.mdb");
            AccessEngine.Database.Create(crm, Path.Combine(Path.GetDirectoryName(Root), "databases", "CRMAll.sql"));
            AccessEngine.Database.Run(crm,
                "INSERT INTO INDIV (CODEINDIV, CIVILITE, NOM, PRENOM, CODEPOSTAL, EMAIL) VALUES " +
                "('C1', 'M', 'Dupont', 'Jean', '75001', 'jean.dupont@exemple.fr'), ('C2', 'Mme', 'Durand', 'Marie', '69001', NULL); " +
                "INSERT INTO ACH (CODEINDIV, NUMACH, TYPEACH, LIBELLE, QUANTITE, MONTANTTTC) VALUES ('C1', 'F100', 'VTE', 'Monture', 1, 120.5); " +
                "INSERT INTO LETTRAGE (CODEINDIV, NUMACH, TYPEACH, LIBELLE, MONTANTTTC) VALUES ('C1', 'F100', 'REG', 'Reglement CB', 120.5);");

            // The RCU service stand-in, started with the credentials it accepts; the password holds form characters.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            host = "http://127.0.0.1:" + port;
            Directory.CreateDirectory(Path.Combine(dir, "service"));
            rcu = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Root, "..", "stubs", "RcuService", Output, "RcuService.exe") + "\" " + port + " magasin \"se+cr&t\"")
            { WorkingDirectory = Path.Combine(dir, "service"), UseShellExecute = false, RedirectStandardOutput = true });
            Assert.Equal("listening", rcu.StandardOutput.ReadLine());
        }

        public void Dispose()
        {
            rcu.Kill();
            rcu.WaitForExit();
            Directory.Delete(dir, true);
        }

        void Request(string crmAll, string password)
        {
            new XElement("CLASSIC_II", new XElement("CRMAll", crmAll), new XElement("methode", "PushFiles"),
                new XElement("option1", host), new XElement("option2", "magasin"), new XElement("option3", password))
                .Save(Path.Combine(dir, "LORRONIX_Api_CRMALL.xml"));
        }

        // Runs WebServiceRCU.exe under Mono and reads the result file back as (code, label).
        Tuple<string, string> Run()
        {
            var psi = new ProcessStartInfo("mono", "WebServiceRCU.exe") { WorkingDirectory = dir, UseShellExecute = false };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
                Assert.True(p.WaitForExit(60000), "WebServiceRCU.exe did not end");
            XElement result = XElement.Load(Path.Combine(dir, "LORRONIX_R_Api_CRMALL.xml"));
            return Tuple.Create((string)result.Descendants("codeErreur").Single(), (string)result.Descendants("libelleErreur").Single());
        }

        [Fact]
        public void PushFilesSendsCustomersThenPurchasesAndLettrage()
        {
            Request(Path.Combine(dir, "CRMAll.mdb"), "se+cr&t");

            Assert.Equal(Tuple.Create("0", "Opération Réussie"), Run());
            // The service's counts of both uploads reach the result file.
            XElement result = XElement.Load(Path.Combine(dir, "LORRONIX_R_Api_CRMALL.xml"));
            Assert.Equal("4|0|4|0", string.Join("|", new[] { "wsINS", "wsUPD", "wsRES", "wsERR" }.Select(n => (string)result.Descendants(n).Single())));
            JArray indiv = JArray.Parse(File.ReadAllText(Path.Combine(dir, "service", "INDIV.json")));
            Assert.Equal(new[] { "Dupont", "Durand" }, indiv.Select(r => (string)r["NOM"]));
            Assert.Equal(JTokenType.Null, indiv[1]["EMAIL"].Type);
            JArray ach = JArray.Parse(File.ReadAllText(Path.Combine(dir, "service", "ACH.json")));
            Assert.Equal(new[] { "VTE", "REG" }, ach.Select(r => (string)r["TYPEACH"]));
            Assert.Equal("120.5", (string)ach[0]["MONTANTTTC"]);
            // Both JSON bodies are logged, not the login form.
            string log = File.ReadAllText(Path.Combine(dir, "Histo_json_Rcu.log"));
            Assert.StartsWith("{\"wsTABLE\": \"INDIV\",\"wsACTION\": \"W\",\"wsSRC\": \"PMS\", \"wsDATA\" : [", log);
            Assert.Contains("{\"wsTABLE\": \"ACH\",\"wsACTION\": \"W\"", log);
            Assert.DoesNotContain("j_password", log);
        }

        [Fact]
        public void WrongPasswordGivesErrorResult()
        {
            Request(Path.Combine(dir, "CRMAll.mdb"), "wrong");

            Tuple<string, string> result = Run();
            Assert.Equal("-1", result.Item1);
            Assert.Contains("401", result.Item2);
            Assert.False(File.Exists(Path.Combine(dir, "service", "INDIV.json")));
        }

        [Fact]
        public void MissingRequestFileGives101()
        {
            Assert.Equal(Tuple.Create("101", "Erreur de récupération des paramètres d'entrée du fichier LORRONIX_Api_CRMALL"), Run());
        }

        [Fact]
        public void MissingDatabaseGives102()
        {
            Request(Path.Combine(dir, "Absent.mdb"), "se+cr&t");

            Assert.Equal(Tuple.Create("102", "Erreur base de données"), Run());
        }
    }
}

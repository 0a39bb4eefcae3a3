using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Optimum_Sign;
using Optimum_Sign.Classes_objet;
using Xunit;

namespace OptimumSign.Tests
{
    /// <summary>Starts stubs/SignatureServer (under mono) on a free 127.0.0.1 port; signs a request on its 2nd check.</summary>
    public sealed class SignatureServerFixture : IDisposable
    {
        readonly Process server;
        readonly List<string> log = new List<string>();
        public string Url { get; }

        public SignatureServerFixture()
        {
            int port = FreePort();
            Url = "ws://127.0.0.1:" + port + "/ID_LOGICIEL";
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SignatureServer.exe");
            server = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + port + " 2")
                { UseShellExecute = false, RedirectStandardOutput = true });
            server.OutputDataReceived += (s, e) => { if (e.Data != null) lock (log) log.Add(e.Data); };
            server.BeginOutputReadLine();
            for (int i = 0; ; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) break; }
                catch (SocketException) when (i < 100) { Thread.Sleep(100); }
            }
        }

        /// <summary>A loopback port that nothing listens on.</summary>
        public static int FreePort()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        public string Log { get { lock (log) return string.Join("\n", log); } }

        public void Dispose()
        {
            if (!server.HasExited) server.Kill();
            server.Dispose();
        }
    }

    public class OptimumSignTests : IClassFixture<SignatureServerFixture>
    {
        const string Tablette = "/5d2348fda8c7c";        // connected device of shop MAG001 in the stand-in
        const string TabletteHorsLigne = "/5d2348fda8c7d"; // offline device of shop MAG001
        readonly SignatureServerFixture server;

        public OptimumSignTests(SignatureServerFixture server) { this.server = server; }

        [Fact]
        public void SignatureRequest_GivesIdAndStatus()
        {
            var sig = new Signature(Tablette, server.Url, "un devis");
            Assert.True(sig.IdSignature > 0);
            Assert.Equal(1, sig.Status);
            Assert.Equal(0, sig.Result);
        }

        [Fact]
        public void EnvoieSignature_PollsUntilDocumentIsSigned()
        {
            int id = new Signature(Tablette, server.Url, "bon de commande").IdSignature;
            string document = new Signature(id, server.Url).EnvoieSignature();
            Assert.Contains("bon de commande", Encoding.UTF8.GetString(Convert.FromBase64String(document)));
            // The stand-in signs on the 2nd check, so the client polled twice.
            Thread.Sleep(200);
            Assert.Equal(2, server.Log.Split(new[] { "\"historique_signature_id\":\"" + id + "\"" }, StringSplitOptions.None).Length - 1);
        }

        [Fact]
        public void Magasin_ListsAllAndConnectedRessources()
        {
            var magasin = new Magasin("MAG001", server.Url);
            Assert.Equal(0, magasin.Result);
            Assert.Equal(magasin.AllRessources.Count, magasin.NbRessources);
            Assert.Contains(magasin.AllRessources, r => r.Id == TabletteHorsLigne && !r.EstCo);
            Assert.Contains(magasin.RessourcesCo, r => r.Id == Tablette);
            Assert.All(magasin.RessourcesCo, r => Assert.True(r.EstCo));
        }

        [Fact]
        public void AjoutRessource_AddsDeviceToShop()
        {
            string id = new Magasin().AjoutRessource("MAG001", server.Url, "Tablette vitrine");
            Assert.Contains(new Magasin("MAG001", server.Url).AllRessources, r => r.Id == id && r.Libelle == "Tablette vitrine");
        }

        [Fact]
        public void EditRess_RenamesDevice()
        {
            Assert.Equal("0", new Magasin().EditRess("MAG001", server.Url, TabletteHorsLigne, "Tablette \"atelier\" 2"));
            Assert.Contains(new Magasin("MAG001", server.Url).AllRessources, r => r.Id == TabletteHorsLigne && r.Libelle == "Tablette \"atelier\" 2");
        }

        [Fact]
        public void SignatureRequest_UnknownDevice_GivesServerError()
        {
            var sig = new Signature("/inconnu", server.Url, "un devis");
            Assert.Equal(1, sig.Result);
            Assert.Equal(0, sig.IdSignature);
        }

        [Fact]
        public void SignatureRequest_ServerDown_ReturnsInsteadOfWaitingForever()
        {
            int port = SignatureServerFixture.FreePort();
            var call = System.Threading.Tasks.Task.Run(() => new Signature(Tablette, "ws://127.0.0.1:" + port + "/ID_LOGICIEL", "un devis"));
            Assert.Equal(0, System.Threading.Tasks.Task.WaitAny(new[] { call }, TimeSpan.FromSeconds(30)));
        }

        [Fact]
        public void Main_SendsRequestToConfiguredUrl()
        {
            string dir = Path.Combine(Path.GetTempPath(), "OptimumSign_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            try
            {
                string bin = AppDomain.CurrentDomain.BaseDirectory;
                foreach (string f in new[] { "OptimumSign.exe", "Newtonsoft.Json.dll", "WebSocket4Net.dll", "SuperSocket.ClientEngine.dll" })
                    File.Copy(Path.Combine(bin, f), Path.Combine(dir, f));
                string config = File.ReadAllText(Path.Combine(bin, "OptimumSign.exe.config"));
                File.WriteAllText(Path.Combine(dir, "OptimumSign.exe.config"), config.Replace("ws://203.0.113.10:45000/ID_LOGICIEL", server.Url));
                int before = server.Log.Length;
                using (var p = Process.Start(new ProcessStartInfo("mono", "OptimumSign.exe")
                    { WorkingDirectory = dir, UseShellExecute = false, RedirectStandardInput = true }))
                {
                    p.StandardInput.Write("x"); // the key Main waits for at its end
                    p.StandardInput.Close();
                    Assert.True(p.WaitForExit(30000));
                }
                Thread.Sleep(200);
                Assert.Contains("\"libelle_document\":\"un devis\"", server.Log.Substring(before));
            }
            finally { Directory.Delete(dir, true); }
        }
    }
}

using System;
using System.Diagnostics;
using System.IO;
using Optimum_EmuSign.Classe_Utilitaire;
using Xunit;

namespace OptimumEmuSign.Tests
{
    // The window (WPF) cannot open under Mono, and GenererRetour cannot load here either (its
    // ViewSign parameter needs PresentationFramework). GetStringLbl, the window's reading of
    // LORRONIX_Api_AtoutVue.xml, loads: it is run in this exe copied with OptimumEmuSign.exe into a
    // fresh folder, as the request file sits beside the running exe.
    public class GestionXmlTests : IDisposable
    {
        readonly string dossier = Path.Combine(Path.GetTempPath(), "emusign_" + Guid.NewGuid().ToString("N"));

        public static int Main(string[] args)
        {
            Console.Write(GestionXml.GetStringLbl() ?? "(null)");
            return 0;
        }

        public GestionXmlTests()
        {
            Directory.CreateDirectory(dossier);
            string sortie = AppDomain.CurrentDomain.BaseDirectory;
            foreach (var f in new[] { "OptimumEmuSign.exe", "OptimumEmuSign.Tests.exe" })
                File.Copy(Path.Combine(sortie, f), Path.Combine(dossier, f));
        }

        public void Dispose() => Directory.Delete(dossier, true);

        string Lire()
        {
            var psi = new ProcessStartInfo("mono", "OptimumEmuSign.Tests.exe") { WorkingDirectory = dossier, UseShellExecute = false, RedirectStandardOutput = true };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var p = Process.Start(psi))
            {
                string sortie = p.StandardOutput.ReadToEnd();
                Assert.True(p.WaitForExit(30000));
                return sortie;
            }
        }

        [Fact]
        public void Open_ReadsCaptionFromLastAtoutVue()
        {
            File.WriteAllText(Path.Combine(dossier, "LORRONIX_Api_AtoutVue.xml"),
                "<CLASSIC_II><requete><fonction><AtoutVue><methode>M1</methode><option5>Premier</option5></AtoutVue>" +
                "<AtoutVue><methode>Signer</methode><option5>Signature du client</option5></AtoutVue></fonction></requete></CLASSIC_II>");
            Assert.Equal("Signature du client", Lire());
            Assert.Contains("Récupératon des données du xml", File.ReadAllText(Path.Combine(dossier, "fichierLOG")));
        }

        [Fact]
        public void Open_RequestWithoutOption5_GivesNoCaptionAndLogsIt()
        {
            File.WriteAllText(Path.Combine(dossier, "LORRONIX_Api_AtoutVue.xml"),
                "<CLASSIC_II><requete><fonction><AtoutVue><methode>Signer</methode></AtoutVue></fonction></requete></CLASSIC_II>");
            Assert.Equal("(null)", Lire());
            Assert.Contains("XML introuvable", File.ReadAllText(Path.Combine(dossier, "fichierLOG")));
        }
    }
}

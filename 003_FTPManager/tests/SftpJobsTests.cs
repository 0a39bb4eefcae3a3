using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using Xunit;

namespace FTP_Manager.Tests
{
    /// <summary>
    /// Debian's sshd (openssh-server) on a free 127.0.0.1 port with a config of its own: internal-sftp,
    /// password login for the throwaway user "ftpmtest" (created here if missing; needs root).
    /// </summary>
    public sealed class SshdFixture : IDisposable
    {
        public const string User = "ftpmtest";
        public readonly string Password = "Pw-" + Guid.NewGuid().ToString("N").Substring(0, 12);
        public readonly string Root = Path.Combine(Path.GetTempPath(), "sshd_" + Guid.NewGuid().ToString("N"));
        public readonly int Port;
        readonly Process sshd;
        readonly StringBuilder log = new StringBuilder();

        public SshdFixture()
        {
            Directory.CreateDirectory(Path.Combine(Root, "remote"));
            if (Exec("id", "-u " + User) != 0)
                Check(Exec("/usr/sbin/useradd", "-M -d /nonexistent -s /usr/sbin/nologin " + User));
            Check(Exec("/usr/sbin/chpasswd", "", User + ":" + Password + "\n"));
            Check(Exec("chown", User + " \"" + Path.Combine(Root, "remote") + "\""));
            Directory.CreateDirectory("/run/sshd");
            string key = Path.Combine(Root, "hostkey");
            Check(Exec("ssh-keygen", "-q -t ed25519 -N \"\" -f \"" + key + "\""));
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            string config = Path.Combine(Root, "sshd_config");
            File.WriteAllText(config, "Port " + Port + "\nListenAddress 127.0.0.1\nHostKey " + key +
                "\nPidFile " + Path.Combine(Root, "sshd.pid") + "\nUsePAM no\nPasswordAuthentication yes\n" +
                "KbdInteractiveAuthentication no\nPubkeyAuthentication no\nAllowUsers " + User +
                "\nStrictModes no\nSubsystem sftp internal-sftp\nForceCommand internal-sftp\n");
            sshd = Process.Start(new ProcessStartInfo("/usr/sbin/sshd", "-D -e -f \"" + config + "\"")
                { UseShellExecute = false, RedirectStandardError = true });
            sshd.ErrorDataReceived += (s, e) => { lock (log) log.AppendLine(e.Data); };
            sshd.BeginErrorReadLine();
            for (int i = 0; ; i++)
            {
                try { using (new TcpClient("127.0.0.1", Port)) break; }
                catch (SocketException) when (i < 100 && !sshd.HasExited) { Thread.Sleep(100); }
            }
        }

        static int Exec(string file, string args, string input = null)
        {
            var psi = new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardInput = input != null };
            using (Process p = Process.Start(psi))
            {
                if (input != null) { p.StandardInput.Write(input); p.StandardInput.Close(); }
                p.WaitForExit();
                return p.ExitCode;
            }
        }

        static void Check(int exitCode)
        {
            if (exitCode != 0) throw new InvalidOperationException("sshd fixture set-up failed (run as root)");
        }

        public void Dispose()
        {
            if (!sshd.HasExited) sshd.Kill();
            sshd.Dispose();
            Directory.Delete(Root, true);
        }
    }

    public class SftpJobsTests : IClassFixture<SshdFixture>
    {
        readonly SshdFixture sshd;

        public SftpJobsTests(SshdFixture sshd) { this.sshd = sshd; }

        XElement Request(string methode, string password, params XElement[] rest)
        {
            return new XElement("FTP_Manager", new XElement("methode", methode), new XElement("adresse", "127.0.0.1"),
                new XElement("port", sshd.Port), new XElement("identifiant", SshdFixture.User),
                new XElement("password", password), rest);
        }

        // Makes a remote folder (readable by the SFTP user) holding the given files.
        string RemoteFolder(string name, params string[] files)
        {
            string folder = Path.Combine(sshd.Root, "remote", name);
            Directory.CreateDirectory(folder);
            foreach (string f in files) File.WriteAllText(Path.Combine(folder, f), "contenu " + f);
            return folder;
        }

        static string Code(XElement result) { return (string)result.Descendants("libelleErreur").Single(); }

        [Fact]
        public void Envoyer_UploadsSourceFile()
        {
            string dir = FTPManagerTests.CopyProgram();
            string source = Path.Combine(dir, "envoi.txt");
            File.WriteAllText(source, "facture 42");
            string destination = Path.Combine(sshd.Root, "remote", "envoi.txt");
            XElement result = FTPManagerTests.Run(dir, Request("envoyer", sshd.Password,
                new XElement("fichierSource", source), new XElement("fichierDestination", destination)));
            Assert.Equal("0", Code(result));
            Assert.Equal("facture 42", File.ReadAllText(destination));
        }

        [Fact]
        public void GetLPP_DownloadsFilesWhoseNameContainsThePart()
        {
            string remote = RemoteFolder("lpp", "LPP_2026_01.txt", "LPP_2026_02.txt", "autre.txt");
            string dir = FTPManagerTests.CopyProgram();
            string local = Path.Combine(dir, "recus");
            Directory.CreateDirectory(local);
            // A longer copy from an earlier run is replaced whole.
            File.WriteAllText(Path.Combine(local, "LPP_2026_01.txt"), "ancienne version plus longue du fichier");
            XElement result = FTPManagerTests.Run(dir, Request("getLPP", sshd.Password,
                new XElement("localPathLPP", local + "/"), new XElement("LPPToFind", remote + "/LPP_2026")));
            Assert.Equal("0", Code(result));
            Assert.Equal(new[] { "LPP_2026_01.txt", "LPP_2026_02.txt" }, Directory.GetFiles(local).Select(Path.GetFileName).OrderBy(n => n));
            Assert.Equal("contenu LPP_2026_01.txt", File.ReadAllText(Path.Combine(local, "LPP_2026_01.txt")));
        }

        [Fact]
        public void EnumDirectory_ListsRegularFiles()
        {
            string remote = RemoteFolder("liste", "a.txt", "b.txt");
            Directory.CreateDirectory(Path.Combine(remote, "sous_dossier"));
            XElement result = FTPManagerTests.Run(FTPManagerTests.CopyProgram(), Request("enumDirectory", sshd.Password,
                new XElement("LPPToFind", remote)));
            Assert.Equal("0", Code(result));
            string chaine = (string)result.Descendants("chaineFichier").Single();
            Assert.EndsWith("|", chaine);
            Assert.Equal(new[] { "a.txt", "b.txt" }, chaine.TrimEnd('|').Split('|').OrderBy(n => n));
        }

        [Fact]
        public void WrongPassword_Gives103()
        {
            XElement result = FTPManagerTests.Run(FTPManagerTests.CopyProgram(), Request("enumDirectory", "mauvais",
                new XElement("LPPToFind", RemoteFolder("refus", "a.txt"))));
            Assert.Equal("103", Code(result));
        }

        [Fact]
        public void GetLPP_NoMatchingName_Gives107()
        {
            string remote = RemoteFolder("sans", "LPP_2026_01.txt");
            string dir = FTPManagerTests.CopyProgram();
            XElement result = FTPManagerTests.Run(dir, Request("getLPP", sshd.Password,
                new XElement("localPathLPP", dir + "/"), new XElement("LPPToFind", remote + "/LPP_1999")));
            Assert.Equal("107", Code(result));
        }
    }
}

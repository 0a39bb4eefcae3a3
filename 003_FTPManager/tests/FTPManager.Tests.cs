using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Xunit;

namespace FTP_Manager.Tests
{
    public class FTPManagerTests
    {
        // Copies the built program's folder into a fresh folder, as a user installs it.
        internal static string CopyProgram()
        {
            string built = AppDomain.CurrentDomain.BaseDirectory.Replace(
                Path.DirectorySeparatorChar + "tests" + Path.DirectorySeparatorChar,
                Path.DirectorySeparatorChar + "src" + Path.DirectorySeparatorChar);
            string dir = Path.Combine(Path.GetTempPath(), "ftpm_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(built))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            return dir;
        }

        // Writes the request file, runs FTPManager.exe under Mono and reads the result file back.
        internal static XElement Run(string dir, XElement request)
        {
            request.Save(Path.Combine(dir, "LORRONIX_FTP_Manager.xml"));
            var psi = new ProcessStartInfo("mono", "FTPManager.exe") { WorkingDirectory = dir, UseShellExecute = false };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
                Assert.True(p.WaitForExit(60000), "FTPManager.exe did not end");
            return XElement.Load(Path.Combine(dir, "LORRONIX_R_FTP_Manager.xml"));
        }

        [Fact]
        public void UnknownMethodeGives105()
        {
            string dir = CopyProgram();
            XElement result = Run(dir, new XElement("FTP_Manager", new XElement("methode", "inconnue"),
                new XElement("adresse", "127.0.0.1"), new XElement("port", "22")));
            // The code is written in libelleErreur and the message in codeErreur (crossed on purpose).
            Assert.Equal("105", (string)result.Descendants("libelleErreur").Single());
        }
    }
}

using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TableauDeBordOptimum.Tests
{
    public class DashboardTests
    {
        // The program's folder copied into a fresh folder with the shop, plus this assembly (the jobs' runner).
        static string Install()
        {
            string built = AppDomain.CurrentDomain.BaseDirectory.Replace(
                Path.DirectorySeparatorChar + "tests" + Path.DirectorySeparatorChar,
                Path.DirectorySeparatorChar + "src" + Path.DirectorySeparatorChar);
            string dir = Path.Combine(Path.GetTempPath(), "tdb_" + Guid.NewGuid().ToString("N"));
            foreach (string f in Directory.GetFiles(built, "*", SearchOption.AllDirectories))
            {
                string to = Path.Combine(dir, f.Substring(built.Length).TrimStart(Path.DirectorySeparatorChar));
                Directory.CreateDirectory(Path.GetDirectoryName(to));
                File.Copy(f, to);
            }
            foreach (string f in new[] { "TableauDeBordOptimum.Tests.exe", "xunit.assert.dll", "xunit.core.dll", "xunit.abstractions.dll" })
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), Path.Combine(dir, f), true);
            Shop.Make(dir);
            return dir;
        }

        static void Run(string job, string culture = "")
        {
            string dir = Install();
            for (int attempt = 1; ; attempt++)
            {
                string error = Start(dir, (job + " " + culture).Trim());
                // Mono now and then fails to reach the fresh X server of xvfb-run on its first connection.
                if (error != null && error.Contains("Could not open display") && attempt < 3) { Thread.Sleep(1000); continue; }
                Assert.True(error == null, job + ": " + error);
                return;
            }
        }

        static string Start(string dir, string job)
        {
            var psi = new ProcessStartInfo("mono", "TableauDeBordOptimum.Tests.exe " + job)
            { WorkingDirectory = dir, UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            psi.EnvironmentVariables["CRYSTAL_PRINT_DIR"] = Path.Combine(dir, "impressions");
            using (Process p = Process.Start(psi))
            {
                var err = p.StandardError.ReadToEndAsync();
                p.StandardOutput.ReadToEndAsync();
                bool ended = p.WaitForExit(120000);
                if (!ended) p.Kill();
                if (!ended) return "did not end (a message box?)";
                return p.ExitCode == 0 ? null : err.Result;
            }
        }

        [Fact]
        public void ExeStartsOnTheShopDatabase()
        {
            string dir = Install();
            var psi = new ProcessStartInfo("mono", "TableauDeBordOptimum.exe") { WorkingDirectory = dir, UseShellExecute = false };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            for (int attempt = 1; attempt <= 3; attempt++)
                using (Process p = Process.Start(psi))
                {
                    string window = "";
                    for (int i = 0; i < 120 && window == "" && !p.HasExited; i++)
                    {
                        Thread.Sleep(500);
                        window = Shop.Xdotool("search --onlyvisible --name ^Tableau.de.bord$").Trim();
                    }
                    if (p.HasExited && attempt < 3) continue;   // Mono could not reach the X server (see Run)
                    Assert.NotEqual("", window);
                    Assert.Equal("", Shop.Xdotool("search --onlyvisible --name ^Erreur$").Trim());
                    Assert.Contains("Optique Centrale", File.ReadAllText(Path.Combine(dir, "script.js")));
                    p.Kill();
                    return;
                }
        }

        [Fact] public void LoadFillsEveryViewerForTheLastYear() => Run(nameof(LoadFillsEveryViewerForTheLastYear));
        [Fact] public void NewPeriodReloadsEveryViewer() => Run(nameof(NewPeriodReloadsEveryViewer));
        [Fact] public void NewPeriodAfterATopChange() => Run(nameof(NewPeriodAfterATopChange));
        [Fact] public void ObjectiveIsSavedAndAnEmptiedBoxTakesBackThePreviousValue() => Run(nameof(ObjectiveIsSavedAndAnEmptiedBoxTakesBackThePreviousValue));
        // The objective multiplier is pasted into SQL: on a French machine too it is written with a dot.
        [Fact] public void ObjectiveOnAFrenchMachine() => Run(nameof(ObjectiveIsSavedAndAnEmptiedBoxTakesBackThePreviousValue), "fr-FR");
        // The map's coordinates are script numbers: on a French machine too they are written with a dot.
        [Fact] public void LoadOnAFrenchMachine() => Run(nameof(LoadFillsEveryViewerForTheLastYear), "fr-FR");
        [Fact] public void TopComboBoxesRebuildTheirRanking() => Run(nameof(TopComboBoxesRebuildTheirRanking));
        [Fact] public void PrintWindowAndPrintButtonsWriteTheReports() => Run(nameof(PrintWindowAndPrintButtonsWriteTheReports));
        [Fact] public void MapButtonSwitchesViews() => Run(nameof(MapButtonSwitchesViews));
        [Fact] public void SelectedAreaListsItsNewClients() => Run(nameof(SelectedAreaListsItsNewClients));
    }
}

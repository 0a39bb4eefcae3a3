using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using Xunit;

namespace DRAVOVIA.Tests
{
    public class StartTests
    {
        private static readonly string BuiltFolder = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "bin",
            new DirectoryInfo(AppContext.BaseDirectory).Parent.Name, "net48"));

        // Mono's report of a native crash, written to the program's standard output.
        private const string NativeCrash = "Native Crash Reporting";

        /// <summary>"DRAVOVIA.exe -?" shows the help page in MainForm and ends with code 2 once the window is closed.</summary>
        [Fact]
        public void HelpSwitchShowsHelpAndExitsWithTwo()
        {
            Assert.Equal(2, RunUntilClosed("-?", "Logon Assistant", null));
        }

        /// <summary>"-SW:logon" chooses the software and the validation still runs: an order outside the schema ends with code 2
        /// after its message box, where a failed switch ends in an error box with code 0.</summary>
        [Fact]
        public void SoftwareSwitchKeepsTheValidation()
        {
            Assert.Equal(2, RunUntilClosed("-SW:logon -VALB2B -FI:order.xml", "^Logon$", "<b2bOptic><unknown/></b2bOptic>"));
        }

        /// <summary>An accented name passes the validation unchanged (the schema leaves "experimental" open), so the run
        /// goes on past it and ends with code 0.</summary>
        [Fact]
        public void AccentedOrderPassesTheValidation()
        {
            Assert.Equal(0, RunUntilClosed("-SW:logon -VALB2B -FI:order.xml", "^Logon$", "<b2bOptic><experimental><pr\u00E9nom/></experimental></b2bOptic>"));
        }

        /// <summary>Runs the program until the window of that title is closed, and returns its exit code.</summary>
        private static int RunUntilClosed(string arguments, string title, string order)
        {
            // The test stays connected to the display: Xvfb resets when its last client leaves, and a program
            // connecting during the reset ends at once with "Could not open display".
            IntPtr display = XOpenDisplay(IntPtr.Zero);
            Assert.NotEqual(IntPtr.Zero, display);
            try
            {
                // The program builds its two UI threads at once, and Mono's text measuring (libgdiplus/pango) is
                // not thread-safe: a start can die, or hang in Mono's crash report, inside a Form constructor.
                // One CPU makes that rare, not impossible, so only a start ending in that report is made again.
                for (int attempt = 1; ; attempt++)
                {
                    string output = Run(display, arguments, title, order, out string window, out int? exitCode);
                    if (output.Contains(NativeCrash) && attempt < 5)
                    {
                        continue;
                    }
                    Assert.True(window != null, "no window " + title + "\n" + output);
                    Assert.True(exitCode.HasValue, "the program did not end\n" + output);
                    return exitCode.Value;
                }
            }
            finally
            {
                XCloseDisplay(display);
            }
        }

        /// <summary>Starts the program, closes the window of that title and waits for its end; returns its output.</summary>
        private static string Run(IntPtr display, string arguments, string title, string order, out string window, out int? exitCode)
        {
            string folder = CopyProgram();
            if (order != null)
            {
                File.WriteAllText(Path.Combine(folder, "order.xml"), order);
            }
            StringBuilder output = new StringBuilder();
            window = null;
            exitCode = null;
            // One CPU: the crash above comes at random, far more often on several CPUs.
            using (Process program = Start("taskset", "-c 0 mono DRAVOVIA.exe " + arguments, folder, output))
            {
                try
                {
                    window = WaitForWindow(title, program, output);
                    if (window != null)
                    {
                        // A message box is the active window: Return closes it (the help window after it).
                        Run("xdotool", "key Return");
                        if (order == null)
                        {
                            CloseWindow(display, ulong.Parse(window));
                        }
                    }
                    if (program.WaitForExit(window != null ? 60000 : 0))
                    {
                        program.WaitForExit();
                        exitCode = program.ExitCode;
                    }
                }
                finally
                {
                    if (!program.HasExited)
                    {
                        program.Kill();
                        program.WaitForExit();
                    }
                }
            }
            Directory.Delete(folder, true);
            lock (output)
            {
                return output.ToString();
            }
        }

        private static string CopyProgram()
        {
            string folder = Path.Combine(Path.GetTempPath(), "dravovia-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            foreach (string file in Directory.GetFiles(BuiltFolder))
            {
                File.Copy(file, Path.Combine(folder, Path.GetFileName(file)));
            }
            return folder;
        }

        private static Process Start(string file, string arguments, string folder, StringBuilder output)
        {
            ProcessStartInfo info = new ProcessStartInfo(file, arguments);
            info.WorkingDirectory = folder;
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            Process process = new Process();
            process.StartInfo = info;
            DataReceivedEventHandler add = (sender, e) => { lock (output) { output.AppendLine(e.Data); } };
            process.OutputDataReceived += add;
            process.ErrorDataReceived += add;
            process.Start();
            process.BeginOutputReadLine();
            process.BeginErrorReadLine();
            return process;
        }

        private static string Run(string file, string arguments)
        {
            ProcessStartInfo info = new ProcessStartInfo(file, arguments);
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            using (Process process = Process.Start(info))
            {
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }

        private static string WaitForWindow(string title, Process program, StringBuilder output)
        {
            for (int i = 0; i < 60 && !program.HasExited && !Contains(output, NativeCrash); i++)
            {
                string[] ids = Run("xdotool", "search --name \"" + title + "\"").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
                if (ids.Length > 0)
                {
                    return ids[0].Trim();
                }
                Thread.Sleep(1000);
            }
            return null;
        }

        private static bool Contains(StringBuilder output, string text)
        {
            lock (output)
            {
                return output.ToString().Contains(text);
            }
        }

        // The window is closed the way a window manager closes it: a WM_DELETE_WINDOW message.
        private static void CloseWindow(IntPtr display, ulong window)
        {
            XClientMessageEvent message = new XClientMessageEvent();
            message.type = 33;
            message.window = window;
            message.format = 32;
            message.message_type = XInternAtom(display, "WM_PROTOCOLS", false);
            message.data0 = (long)XInternAtom(display, "WM_DELETE_WINDOW", false);
            XSendEvent(display, window, false, 0, ref message);
            XFlush(display);
        }

        [StructLayout(LayoutKind.Sequential)]
        private struct XClientMessageEvent
        {
            public int type;
            public ulong serial;
            public int send_event;
            public IntPtr display;
            public ulong window;
            public ulong message_type;
            public int format;
            public long data0, data1, data2, data3, data4;
            public long pad0, pad1, pad2, pad3, pad4, pad5, pad6, pad7, pad8, pad9, pad10, pad11, pad12;
        }

        [DllImport("libX11.so.6")]
        private static extern IntPtr XOpenDisplay(IntPtr name);

        [DllImport("libX11.so.6")]
        private static extern ulong XInternAtom(IntPtr display, string name, bool onlyIfExists);

        [DllImport("libX11.so.6")]
        private static extern int XSendEvent(IntPtr display, ulong window, bool propagate, long mask, ref XClientMessageEvent message);

        [DllImport("libX11.so.6")]
        private static extern int XFlush(IntPtr display);

        [DllImport("libX11.so.6")]
        private static extern int XCloseDisplay(IntPtr display);
    }
}

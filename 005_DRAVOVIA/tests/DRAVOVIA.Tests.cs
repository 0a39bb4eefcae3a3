using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using Xunit;

namespace DRAVOVIA.Tests
{
    public class StartTests
    {
        private static readonly string BuiltFolder = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src", "bin",
            new DirectoryInfo(AppContext.BaseDirectory).Parent.Name, "net48"));

        /// <summary>"DRAVOVIA.exe -?" shows the help page in MainForm and ends with code 2 once the window is closed.</summary>
        [Fact]
        public void HelpSwitchShowsHelpAndExitsWithTwo()
        {
            string folder = CopyProgram();
            // One CPU: the program builds its two UI threads at once, and Mono's text measuring
            // (libgdiplus/pango) is not thread-safe; on several CPUs the start crashes at random.
            using (Process program = Start("taskset", "-c 0 mono DRAVOVIA.exe -?", folder))
            {
                string window = WaitForWindow("Logon Assistant", program);
                Assert.NotNull(window);
                // A message box (error) would be the active window: Return closes it first.
                Run("xdotool", "key Return");
                CloseWindow(ulong.Parse(window));
                Assert.True(program.WaitForExit(60000), "the program did not end");
                Assert.Equal(2, program.ExitCode);
            }
            Directory.Delete(folder, true);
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

        private static Process Start(string file, string arguments, string folder)
        {
            ProcessStartInfo info = new ProcessStartInfo(file, arguments);
            info.WorkingDirectory = folder;
            info.UseShellExecute = false;
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            return Process.Start(info);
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

        private static string WaitForWindow(string title, Process program)
        {
            for (int i = 0; i < 60 && !program.HasExited; i++)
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

        // The window is closed the way a window manager closes it: a WM_DELETE_WINDOW message.
        private static void CloseWindow(ulong window)
        {
            IntPtr display = XOpenDisplay(IntPtr.Zero);
            XClientMessageEvent message = new XClientMessageEvent();
            message.type = 33;
            message.window = window;
            message.format = 32;
            message.message_type = XInternAtom(display, "WM_PROTOCOLS", false);
            message.data0 = (long)XInternAtom(display, "WM_DELETE_WINDOW", false);
            XSendEvent(display, window, false, 0, ref message);
            XFlush(display);
            XCloseDisplay(display);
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

using System;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

/// <summary>Start class wich uses the forms to display the interactive mode</summary>
internal static class Startup
{
    /// <summary>Program protected by a mutex to prevent a second launch</summary>
    private static Mutex instanceMutex = null;

    private static string easyPlugFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + @"\Carl Zenlelio Vision\EasyPlug\";

    /// <summary>Main method which launches the interactive mode</summary>
    /// <returns>Exit code of the main form, 2 if the application is already running.</returns>
    [STAThread]
    public static int RunAssistant()
    {
        // Locks program execution, returns true if the mutex is signaled
        instanceMutex = new Mutex(true, "LogonAssistant", out bool locker);

        // locker is true only when this call created the named mutex and owns it. The static field
        // keeps the handle open for the life of the process, so a second launch lands in the
        // message below.
        if (locker)
        {
            //Required for resolving referenced assemblies
            AppDomain.CurrentDomain.AssemblyResolve += ResolveAssembly;

            //Mise en place de la configuration des plugins
            String dataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\EasyPlug\";
            // Applied only when the file exists. Its whole text is taken as the private probing
            // path.
            if (Directory.Exists(dataPath) && File.Exists(dataPath + "ep.config"))
            {
                using (StreamReader stream = new StreamReader(dataPath + "ep.config"))
                    AppDomain.CurrentDomain.AppendPrivatePath(stream.ReadToEnd());
            }

            int ret = 2;

            // Must run before any window is created, including the information form on the other
            // thread.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            Thread threadForm = new Thread(new ThreadStart(ThreadProcForm));
            // The apartment state can only be set before Start, and Windows Forms needs STA.
            threadForm.TrySetApartmentState(ApartmentState.STA);
            // This is a foreground thread, so the process keeps running until its message loop
            // ends, even after RunAssistant returns.
            threadForm.Start();

            //Form launching
            MainForm frmLogonAssistant = new MainForm(Environment.GetCommandLineArgs());
            frmLogonAssistant.Show();
            ret = frmLogonAssistant.GetExitCode();
            frmLogonAssistant.Close();

            return ret;
        }

        MessageBox.Show("L'application est déjà lancée");

        return 2;
    }

    private static void ThreadProcForm()
    {
        Application.Run(DRAVOVIA.Assistant.FrmShowInformation.GetInstance());
    }

    private static Assembly ResolveAssembly(object sender, ResolveEventArgs e)
    {
        try
        {
            Assembly appAssembly = null;
            string name = string.Empty;

            Assembly currentAssembly = Assembly.GetExecutingAssembly();
            AssemblyName assemblyName = Array.Find(currentAssembly.GetReferencedAssemblies(), delegate (AssemblyName assembly) { return assembly.Name == e.Name; });
            if (assemblyName != null)
            {
                appAssembly = Assembly.LoadFrom(assemblyName.CodeBase);
            }
            else
            {
                // e.Name is a full display name, and the text before the first comma is the simple
                // name. A name without a comma throws here, and the catch returns null. The .exe
                // is tried before the .dll.
                name = Path.Combine(easyPlugFolder, e.Name.Substring(0, e.Name.IndexOf(",")) + ".exe"); //Lib is excluded need to load it from EasyPlug folder...

                if (!string.IsNullOrEmpty(name))
                {
                    if (File.Exists(name))
                    {
                        appAssembly = Assembly.LoadFrom(name);
                    }
                    else
                    {
                        name = Path.Combine(easyPlugFolder, e.Name.Substring(0, e.Name.IndexOf(",")) + ".dll"); //Lib is excluded need to load it from EasyPlug folder...

                        if (!string.IsNullOrEmpty(name))
                        {
                            if (File.Exists(name))
                            {
                                appAssembly = Assembly.LoadFrom(name);
                            }
                        }
                    }
                }
            }

            //If not in the directory
            if (appAssembly == null)
            {
                Stream stream = null;

                // Embedded copies are looked up by resource name, .exe before .dll, and only after
                // the install folder fails.
                stream = currentAssembly.GetManifestResourceStream("DRAVOVIA.Assistant.Resources." + e.Name.Substring(0, e.Name.IndexOf(",")) + ".exe");
                if (stream == null)
                {
                    stream = currentAssembly.GetManifestResourceStream("DRAVOVIA.Assistant.Resources." + e.Name.Substring(0, e.Name.IndexOf(",")) + ".dll");
                }

                if (stream != null)
                {
                    byte[] block = new byte[stream.Length];
                    stream.Read(block, 0, block.Length);

                    // Loaded from bytes, so the assembly has no file location.
                    appAssembly = Assembly.Load(block);
                }
            }

            return appAssembly;
        }
        catch
        {
            // Returning null leaves the runtime to report the load failure.
            return null;
        }

    }
}

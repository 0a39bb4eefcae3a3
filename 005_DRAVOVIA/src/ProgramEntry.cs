using System;

/// <summary>Classe de démarrage</summary>
internal static class ProgramEntry
{
    /// <summary>Le point d'entrée principal de l'application.</summary>
    [STAThread]
    private static int Main()
    {
        // RunAssistant's result becomes the process exit code. 2 means another instance already
        // holds the mutex.
        return Startup.RunAssistant();
    }
}

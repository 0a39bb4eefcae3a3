using System;
using System.Diagnostics;
using System.IO;

/// <summary>Class that manages log files</summary>
internal sealed class ErrorReporter
{
    /// <summary>
    /// Both file branches share this lock, so threads of this process never interleave lines in a
    /// file. Other processes are not coordinated by it.
    /// </summary>
    private static readonly Object logLock = new Object();

    /// <summary>
    /// The default files sit under the common application data folder, in a folder named after this
    /// assembly, then Log.
    /// </summary>
    private static string debugFilePath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + @"\Log\debug.log";
    private static string errorFilePath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + @"\Log\error.log";

    #region Debug

    /// <summary>Records a debug log</summary>
    /// <param name="message">Message to register</param>
    internal static void LogInfo(string message)
    {
        // Frame 1 is the direct caller of this method. Routing the call through another helper
        // would log the helper's name instead.
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        // Without the file flag, an info entry goes to Trace only.
        WriteLog(method.DeclaringType.Name, method.Name, "INFO", message, false, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a debug log with option to activate logging log file</summary>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogInfoOptionalFile(string message, bool logFileActivate)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        WriteLog(method.DeclaringType.Name, method.Name, "INFO", message, false, logFileActivate, debugFilePath, errorFilePath);
    }

    /// <summary>Records a debug log with an option to activate the logging log file. Specify the path of the log file if you want to change it</summary>
    /// <param name="message">Message to register</param>
    /// <param name="debugFile">Path and name debug file</param>
    internal static void LogInfoToPath(string message, string debugFile)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        // This overload always writes to a file. A blank path falls back to the default debug
        // file.
        WriteLog(method.DeclaringType.Name, method.Name, "INFO", message, false, true, debugFile, errorFilePath);
    }

    /// <summary>Records a debug log</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    internal static void LogInfoWithSource(string classeName, string methodName, string message)
    {
        WriteLog(classeName, methodName, "INFO", message, false, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a debug log with option to activate logging log file</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogInfoWithSourceFlag(string classeName, string methodName, string message, bool logFileActivate)
    {
        WriteLog(classeName, methodName, "INFO", message, false, logFileActivate, debugFilePath, errorFilePath);
    }

    /// <summary>Records a debug log with an option to activate the logging log file. Specify the path of the log file if you want to change it</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    /// <param name="debugFile">Path and name debug file</param>
    internal static void LogInfoWithSourcePath(string classeName, string methodName, string message, string debugFile)
    {
        WriteLog(classeName, methodName, "INFO", message, false, true, debugFile, errorFilePath);
    }

    #endregion

    #region Fatal

    /// <summary>Records a log error</summary>
    /// <param name="message">Message to register</param>
    internal static void LogFatal(string message)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        // A fatal entry still reaches the error file even though the file flag is false, because
        // WriteLog checks only isError for errors.
        WriteLog(method.DeclaringType.Name, method.Name, "FATAL", message, true, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a log error with option to activate logging log file</summary>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogFatalFlag(string message, bool logFileActivate)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        WriteLog(method.DeclaringType.Name, method.Name, "FATAL", message, true, logFileActivate, debugFilePath, errorFilePath);
    }

    /// <summary>Records a log error with an option to activate the logging log file. Specify the path of the log file if you want to change it</summary>
    /// <param name="message">Message to register</param>
    /// <param name="errorFile">Path and name error file</param>
    internal static void LogFatalToPath(string message, string errorFile)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        WriteLog(method.DeclaringType.Name, method.Name, "FATAL", message, true, true, debugFilePath, errorFile);
    }

    /// <summary>Records a log error</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    internal static void LogFatalWithSource(string classeName, string methodName, string message)
    {
        WriteLog(classeName, methodName, "FATAL", message, true, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a log error with option to activate logging log file</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogFatalWithSourceFlag(string classeName, string methodName, string message, bool logFileActivate)
    {
        WriteLog(classeName, methodName, "FATAL", message, true, logFileActivate, debugFilePath, errorFilePath);
    }

    /// <summary>Records a log error with an option to activate the logging log file. Specify the path of the log file if you want to change it</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    /// <param name="errorFile">Path and name error file</param>
    internal static void LogFatalWithSourcePath(string classeName, string methodName, string message, string errorFile)
    {
        WriteLog(classeName, methodName, "FATAL", message, true, true, debugFilePath, errorFile);
    }

    #endregion

    #region Warning

    /// <summary>Records a warning log</summary>
    /// <param name="message">Message to register</param>
    internal static void LogWarning(string message)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        // Warnings turn null into empty. Info and fatal overloads pass message unchanged, and
        // WriteLog reads message.Length, so a null message there throws.
        WriteLog(method.DeclaringType.Name, method.Name, "WARNING", message ?? string.Empty, false, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a warning log with option to activate logging log file</summary>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogWarningFlag(string message, bool logFileActivate)
    {
        StackFrame sf = new StackFrame(1);
        System.Reflection.MethodBase method = sf.GetMethod();

        WriteLog(method.DeclaringType.Name, method.Name, "WARNING", message ?? string.Empty, false, logFileActivate, debugFilePath, errorFilePath);
    }

    /// <summary>Records a warning log</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    internal static void LogWarningWithSource(string classeName, string methodName, string message)
    {
        WriteLog(classeName, methodName, "WARNING", message ?? string.Empty, false, false, debugFilePath, errorFilePath);
    }

    /// <summary>Records a warning log with option to activate logging log file</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="message">Message to register</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    internal static void LogWarningWithSourceFlag(string classeName, string methodName, string message, bool logFileActivate)
    {
        WriteLog(classeName, methodName, "WARNING", message ?? string.Empty, false, logFileActivate, debugFilePath, errorFilePath);
    }

    #endregion

    /// <summary>Writes a message in the debug log file and errors</summary>
    /// <param name="classeName">Class name</param>
    /// <param name="methodName">Method name</param>
    /// <param name="levelLog">Level log (info, error...)</param>
    /// <param name="message">Message to register</param>
    /// <param name="isError">Displays the message in the error file rather than the debug file</param>
    /// <param name="logFileActivate">Write in the file activated</param>
    /// <param name="debugFileLog">Path and name debug file</param>
    /// <param name="errorFileLog">Path and name error file</param>
    private static void WriteLog(string classeName, string methodName, string levelLog, string message, bool isError, bool logFileActivate, string debugFileLog, string errorFileLog)
    {
        // The level is padded to 8, the class to 12 and the method to 30, joined by " - ".
        // PadRight never truncates, so longer names push the later columns right.
        string messageFormated = levelLog.PadRight(8, ' ') + " - " + classeName.PadRight(12, ' ') + " - " + methodName.PadRight(30, ' '); //Message principal

        DateTime date = DateTime.Now;
        // "/" and ":" in the format become the current culture's separators. With one-character
        // separators the stamp is 20 characters long.
        string dateLog = date.ToString("dd/MM/yyyy-HH:mm:ss:"); //Date du log

        Trace.WriteLine(messageFormated);

        if (!message.Length.Equals(0))
            Trace.WriteLine(string.Empty.PadLeft(11, ' ') + message);

        // Debug entries need the file flag. Error entries below ignore it.
        if (!isError && logFileActivate)
        {
            lock (logLock)
            {
                // A blank path falls back to the default file.
                if (debugFileLog.Trim().Length.Equals(0))
                    debugFileLog = debugFilePath;

                // The folder is created on the first write. StreamWriter in append mode creates
                // the file if it is missing.
                if (!string.IsNullOrEmpty(Path.GetDirectoryName(debugFileLog)) && !Directory.Exists(Path.GetDirectoryName(debugFileLog)))
                    Directory.CreateDirectory(Path.GetDirectoryName(debugFileLog));

                using (StreamWriter sw = new StreamWriter(debugFileLog, true))
                {
                    sw.WriteLine(dateLog + messageFormated);

                    if (!message.Length.Equals(0))
                        sw.WriteLine(string.Empty.PadLeft(dateLog.Length + 8 + 3, ' ') + message);

                    sw.Flush();
                    sw.Close();
                }
            }
        }

        // Error entries go to the error file whatever logFileActivate says, and never to the debug
        // file.
        if (isError)
        {
            lock (logLock)
            {
                if (errorFileLog.Trim().Length.Equals(0))
                    errorFileLog = errorFilePath;

                if (!string.IsNullOrEmpty(Path.GetDirectoryName(errorFileLog)) && !Directory.Exists(Path.GetDirectoryName(errorFileLog)))
                    Directory.CreateDirectory(Path.GetDirectoryName(errorFileLog));

                using (StreamWriter sw = new StreamWriter(errorFileLog, true))
                {
                    sw.WriteLine(dateLog + messageFormated);

                    if (!message.Length.Equals(0))
                        sw.WriteLine(string.Empty.PadLeft(dateLog.Length + 8 + 3, ' ') + message);

                    sw.Flush();
                    sw.Close();
                }
            }
        }
    }
}

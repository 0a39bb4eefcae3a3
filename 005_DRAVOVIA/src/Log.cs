using System;
using System.Collections.Generic;
//To use StackTrace Class
using System.Diagnostics;
using System.Reflection;
//To use ILog log4net.ILog
using log4net;
using log4net.Appender;
using log4net.Config;
using log4net.Repository;
using log4net.Repository.Hierarchy;
using log4net.Layout;
using log4net.Core;

internal sealed class Log {
    /// <summary>
    /// Log Initialize Flg
    /// </summary>
    static private bool initializeFlg = false;
    /// <summary>
    /// This switch gates only the info logging; fatal and error logging ignore it.
    /// </summary>
    static private bool LogOutputFlg = true;
    // Create logger
    static private ILog log = null;
    /// <summary>
    /// Maps "DeclaringType.Method" of each caller to its display name, and is filled by TraceEntry.
    /// </summary>
    static private Dictionary<String, String> LogKeys = new Dictionary<String, String>();

    static internal void SetLoggingEnabled(bool BoolData) {
        LogOutputFlg = BoolData;
    }

    /// <summary>
    /// Log Initialize
    /// </summary>
    static internal void ConfigureLogging(Type GetType, String DataRoot) {
        try {
            // Create logger
            log = LogManager.GetLogger(GetType);

            // Get CurrentY Hierarchy
            Hierarchy h = (Hierarchy)LogManager.GetRepository();
            // Remove all appenders from the ROOT logger.
            h.Root.RemoveAllAppenders();

            //This Pattern is using log file and OutputDebugString
            PatternLayout patternLayout = new PatternLayout();
            // The Name property is set per call from LogKeys before each log write.
            patternLayout.ConversionPattern = "%date %-5level %-60property{Name}%newline" +
                            "                        %message%newline";
            patternLayout.ActivateOptions();

            // Using log file
            RollingFileAppender appenderFatal = new RollingFileAppender();
            appenderFatal.AppendToFile = true;
            appenderFatal.File = DataRoot + @"Log\Fatal.txt";
            appenderFatal.Layout = patternLayout;
            appenderFatal.MaxSizeRollBackups = 5;
            // Set Roll file size(Byte)
            appenderFatal.MaximumFileSize = "1MB";
            
            // RollingMode.Size          is Max size each file. 
            // RollingMode.Date          is Max date each file.
            // RollingMode.Once          is once per the application is executed
            appenderFatal.RollingStyle = RollingFileAppender.RollingMode.Date;
            appenderFatal.StaticLogFileName = true;
            appenderFatal.ImmediateFlush = true;
            // Add Threshold
            appenderFatal.Threshold = log4net.Core.Level.Fatal;
            // ActivateOptions must run after all properties are set, or the settings do not take
            // effect.
            appenderFatal.ActivateOptions();

            // Using ODT
            OutputDebugStringAppender ODTappender = new OutputDebugStringAppender();
            ODTappender.Layout = patternLayout;
            // To output DebugString, add Threshold
            ODTappender.Threshold = log4net.Core.Level.All;
            ODTappender.ActivateOptions();

            // Configure h
            h.Configured = true;

            // Using log file
            RollingFileAppender appenderALL = new RollingFileAppender();
            appenderALL.AppendToFile = true;
            appenderALL.File = DataRoot + @"Log\Log.txt";
            appenderALL.Layout = patternLayout;
            appenderALL.MaxSizeRollBackups = 5;
            // Set Roll file size(Byte)
            appenderALL.MaximumFileSize = "1MB";

            // RollingMode.Size          is Max size each file. 
            // RollingMode.Date          is Max date each file.
            // RollingMode.Once          is once per the application is executed
            appenderALL.RollingStyle = RollingFileAppender.RollingMode.Date; 
            appenderALL.StaticLogFileName = true;
            appenderALL.ImmediateFlush = true;
            // Add Threshold
            appenderALL.Threshold = log4net.Core.Level.All;
            appenderALL.ActivateOptions();

            // Add Appender to Logger
            BasicConfigurator.Configure(
                appenderFatal,
                appenderALL,
                ODTappender);

            // Logging stays disabled unless this line is reached; any exception while setting up
            // leaves every log method a no-op.
            initializeFlg = true;
        } catch {
            // When Logger occur the Exception , Don't output this log.
            initializeFlg = false;
            return;
        }
    }

    /// <summary>
    /// Information Log
    /// </summary>
    /// <param name="Message">Message</param>
    /// <param name="ex">Exception</param>
    /// <returns>None</returns>
    static internal void LogInfoException(String Message, Exception ex) {
        //Is initializeFlg?
        if (initializeFlg && LogOutputFlg && log.IsInfoEnabled) {
            // StackFrame(1) is the caller. The lookup throws KeyNotFoundException if that caller
            // never called TraceEntry first; the same applies to every method below.
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
            log.Info(Message, ex);
        }
    }
    /// <summary>
    /// Information Log
    /// </summary>
    /// <param name="Message">Message</param>
    /// <returns>None</returns>
    static internal void LogInfo(String Message) {
        //Is initializeFlg?
        if (initializeFlg && LogOutputFlg && log.IsInfoEnabled) {
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
            log.Info(Message);
        }
    }
    /// <summary>
    /// Fatal Log
    /// </summary>
    /// <param name="Message">Message</param>
    /// <param name="ex">Exception</param>
    /// <returns>None</returns>
    static internal void LogFatalException(String Message , Exception ex) {
        //Is initializeFlg?
        if (initializeFlg && log.IsFatalEnabled) {
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
            log.Fatal(Message, ex);
        }
    }
    /// <summary>
    /// Fatal Log
    /// </summary>
    /// <param name="ex">Exception</param>
    /// <returns>None</returns>
    static internal void LogError(Exception ex) {
        //Is initializeFlg?
        if (initializeFlg && log.IsFatalEnabled) {
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
            log.Fatal("Error", ex);
        }
    }
    /// <summary>
    /// Fatal Log
    /// </summary>
    /// <param name="Message">Message</param>
    /// <returns>None</returns>
    static internal void LogFatal(String Message) {
        //Is initializeFlg?
        if (initializeFlg && log.IsFatalEnabled) {
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
            log.Fatal(Message);
        }
    }
    /// <summary>
    /// TraceEntry
    /// </summary>
    /// <param name="Message">Message</param>
    /// <returns>None</returns>
    static internal void TraceEntry(String Message) {
        // The check is on keys, so each calling method registers its own entry even when
        // another method traces the same message.
        MethodBase caller = new System.Diagnostics.StackFrame(1).GetMethod();
        if (!LogKeys.ContainsKey(caller.DeclaringType.FullName + "." + caller.Name)) {
            LogKeys[caller.DeclaringType.FullName + "." + caller.Name] = Message;
        }

        //Is initializeFlg?
        if (initializeFlg && LogOutputFlg && log.IsInfoEnabled) {
            // Frame 1 is the caller of TraceEntry, the same method whose key was registered above.
            MethodBase m = new System.Diagnostics.StackFrame(1).GetMethod();
            if (LogKeys.ContainsKey(m.DeclaringType.FullName + "." + m.Name)) {
                GlobalContext.Properties["Name"] = LogKeys[m.DeclaringType.FullName + "." + m.Name];
                log.Info("Start.");
            } else {
                GlobalContext.Properties["Name"] = Message + " => " + m.DeclaringType.FullName + "." + m.Name;
                log.Fatal("Error on key.");
            }
        }
    }
}

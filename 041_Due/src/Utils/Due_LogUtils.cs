/*
 * Writes plain-text startup, shutdown, error and missing-resource lines to files beside the
 * executing assembly, and changes log4net levels at run time. Every text line goes through
 * WriteOnFile. The Safe variants catch any exception and print it to the console, so a logging
 * failure does not reach the caller. SetLogThreshold applies a level to each repository's
 * threshold, to each current logger and to the default repository's root logger.
 */
using System;
using System.IO;
using log4net.Core;
using log4net.Repository;
using log4net.Repository.Hierarchy;
using log4net;
using log4net.Appender;

namespace Due.Utils
{
    public static class Due_LogUtils
    {
        public static FileInfo GetLastErrorLogLocation()
        {
            return new FileInfo(Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, "LastError.txt"));
        }

        public static FileInfo GetLastStartupLogLocation()
        {
            return new FileInfo(Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, "StartupShutdown.txt"));
        }

        public static void LogShutdown()
        {
            FileInfo fi = Due_LogUtils.GetLastStartupLogLocation();

            // Ticks is logged next to the formatted time, so entries can be ordered regardless of
            // the culture's date format.
            DateTime now = DateTime.Now;
            string msg = String.Format("Shutdown: {0} (Ticks={1})", now, now.Ticks);

            Due_LogUtils.WriteOnFile(fi, msg);
        }

        public static void LogErrorSafe(Exception exc0)
        {
            try
            {
                FileInfo fi = Due_LogUtils.GetLastErrorLogLocation();

                DateTime now = DateTime.Now;
                // {2} formats the exception through its ToString, which includes the type, message
                // and stack trace.
                string msg = String.Format("Error on {0} (Ticks={1}): {2}", now, now.Ticks, exc0);

                Due_LogUtils.WriteOnFile(fi, msg);
            }
            catch (Exception exc)
            {
                Console.WriteLine(exc);
            }
        }

        private static void WriteOnFile(FileInfo fi, string msg)
        {
            // A missing file is created and an existing one is appended to. Each writer is
            // disposed at once, so the file is closed after every line.
            if (!fi.Exists)
            {
                using (var swShutDown = fi.CreateText())
                {
                    swShutDown.WriteLine(msg);
                }
            }
            else
            {
                using (var swShutDown = fi.AppendText())
                {
                    swShutDown.WriteLine(msg);
                }
            }
        }

        public static void LogShutdownSafe()
        {
            try
            {
                Due_LogUtils.LogShutdown();
            }
            catch (Exception exc)
            {
                Console.WriteLine(exc);
            }
        }

        public static void LogStartup()
        {
            FileInfo fi = Due_LogUtils.GetLastStartupLogLocation();

            DateTime now = DateTime.Now;
            string msg = String.Format("Startup: {0} (Ticks={1})", now, now.Ticks);

            Due_LogUtils.WriteOnFile(fi, msg);
        }

        public static void LogStartupSafe()
        {
            try
            {
                Due_LogUtils.LogStartup();
            }
            catch (Exception exc)
            {
                Console.WriteLine(exc);
            }
        }

        public static void SetLogThreshold(Due_LogLevels level)
        {
            // Levels outside the four mapped cases are ignored and leave every threshold
            // unchanged.
            switch (level)
            {
                case Due_LogLevels.Debug:
                    Due_LogUtils.SetLogThreshold("DEBUG");
                    break;
                case Due_LogLevels.Info:
                    Due_LogUtils.SetLogThreshold("INFO");
                    break;
                case Due_LogLevels.Warning:
                    Due_LogUtils.SetLogThreshold("WARN");
                    break;
                case Due_LogLevels.Error:
                    Due_LogUtils.SetLogThreshold("ERROR");
                    break;
                default:
                    break;
            }
        }

        public static ILoggerRepository GetCurrentRollingLogFileAppender()
        {
            ILoggerRepository[] arrayRepositories = log4net.LogManager.GetAllRepositories();

            // Returns the first repository that log4net reports; an empty array makes the index
            // throw.
            ILoggerRepository firstAppenderRepository = arrayRepositories[0];

            return firstAppenderRepository;
        }

        public static void SetLogThreshold(String level)
        {
            ILoggerRepository[] arrayRepositories = log4net.LogManager.GetAllRepositories();

            foreach (ILoggerRepository repository in arrayRepositories)
            {
                // LevelMap resolves the name, such as "WARN", to the repository's Level object.
                repository.Threshold = repository.LevelMap[level];

                // The cast requires each repository to be a log4net Hierarchy; any other type
                // throws InvalidCastException.
                Hierarchy hier = (Hierarchy)repository;
                ILogger[] arrayLoggers = hier.GetCurrentLoggers();

                foreach (Logger logger in arrayLoggers)
                {
                    // Each existing logger gets the level explicitly, so loggers configured with
                    // their own level are overridden too; loggers created later are not touched.
                    logger.Level = hier.LevelMap[level];
                }
            }

            Hierarchy hierRoot = (Hierarchy)log4net.LogManager.GetRepository();
            // The root logger of the default repository is set last, so loggers without their own
            // level inherit it.
            Logger loggerRoot = hierRoot.Root; loggerRoot.Level = hierRoot.LevelMap[level];
        }

        public static void LogMissingResource(String key, String cultureName)
        {
            String folder = Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName;
            // One file per culture; for example, cultureName "it-IT" gives
            // MissingResources.it-IT.txt.
            String fileName = "MissingResources." + cultureName + ".txt";

            FileInfo fi = new FileInfo(Path.Combine(folder, fileName));
            // Each line is a resx data entry whose value repeats the key; for example, key Save
            // gives <data name="Save" xml:space="preserve"><value>Save</value></data>.
            string msg = String.Format("<data name=\"" + key + "\" xml:space=\"preserve\"><value>" + key + "</value></data>", key);
            Due_LogUtils.WriteOnFile(fi, msg);
        }

        public static String GetLogContent()
        {
            ILoggerRepository[] arrayRepositories = log4net.LogManager.GetAllRepositories();

            foreach (ILoggerRepository repository in arrayRepositories)
            {
                Hierarchy hier = (Hierarchy)repository;
                ILogger[] arrayLoggers = hier.GetCurrentLoggers();

                foreach (Logger logger in arrayLoggers)
                {
                }
            }

            Hierarchy hierRoot = (Hierarchy)log4net.LogManager.GetRepository();
            Logger loggerRoot = hierRoot.Root;
            

            return String.Empty;
        }
    }
}

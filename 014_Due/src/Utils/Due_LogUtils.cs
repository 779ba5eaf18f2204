/*
 * Writes plain-text records into files next to the executing assembly: the last error, startup and
 * shutdown stamps, and resource keys with no translation. It also changes log4net levels at
 * runtime and formats a call to the calling method for debug logging. Every file write goes
 * through WriteOnFile, which creates the file or appends to it. The Safe variants catch any
 * exception and print it to the console instead.
 */
using System;
using System.IO;
using System.Linq;
using System.Diagnostics;
using System.Reflection;

using log4net;
using log4net.Core;
using log4net.Repository;
using log4net.Repository.Hierarchy;

namespace Due.Utils
{
  /// <summary>
  /// <appender name="RollingLogFileAppender" type="log4net.Appender.RollingFileAppender">
	///  <file value="log.txt" />
	///  <appendToFile value="false" />
	///  <maximumFileSize value="500KB" />
	///  <maxSizeRollBackups value="2" />
  ///
	///  <layout type="log4net.Layout.PatternLayout">
	///    <conversionPattern value="%level %logger - %message%newline" />
	///  </layout>
  /// </appender>
  /// </summary>
  public static class Due_LogUtils
  {
    #region Attributes

    #endregion

    #region Methods

    public static FileInfo GetLastErrorLogLocation()
    {
      // The folder is the directory of the assembly that Due_ReflectionUtils reports.
      return new FileInfo(Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, "LastError.txt"));
    }
    
    public static FileInfo GetLastStartupLogLocation()
    {
      return new FileInfo(Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, "StartupShutdown.txt"));
    }

    public static void LogShutdown()
    {
      //write the shutdown chunk on StartupShutdown.txt
      FileInfo fileLocation = Due_LogUtils.GetLastStartupLogLocation();
      DateTime now = DateTime.Now;
      // The local time uses current-culture formatting, and the tick count records the same moment
      // as an exact number.
      string msg = string.Format("Shutdown: {0} (Ticks={1})", now, now.Ticks);
      WriteOnFile(fileLocation, msg);
    }

    public static void LogErrorSafe(Exception exc0)
    {
      try
      {
        FileInfo fi = GetLastErrorLogLocation();
        DateTime now = DateTime.Now;
        string msg = string.Format("Error on {0} (Ticks={1}): {2}", now, now.Ticks, exc0);
        WriteOnFile(fi, msg);
      }
      catch (Exception exc)
      {
        Console.WriteLine(exc);
      }
    }

    private static void WriteOnFile(FileInfo fi, String msg)
    {
      // A new file is created with this line. Otherwise the line is appended, and the file is
      // opened and closed on each call.
      if (fi.Exists == false)
      {
        using (StreamWriter sw = fi.CreateText())
        {
          sw.WriteLine(msg);
        }
      }
      else
      {
        using (StreamWriter sw = fi.AppendText())
        {
          sw.WriteLine(msg);
        }
      }
    }

    public static void LogShutdownSafe()
    {
      try
      {
        LogShutdown();
      }
      catch (Exception exc)
      {
        Console.WriteLine(exc);
      }
    }

    public static void LogStartup()
    {
      //write the startup chunk on StartupShutdown.txt
      FileInfo fileLocation = Due_LogUtils.GetLastStartupLogLocation();
      DateTime now = DateTime.Now;
      string msg = string.Format("Startup: {0} (Ticks={1})", now, now.Ticks);
      WriteOnFile(fileLocation, msg);
    }

    public static void LogStartupSafe()
    {
      try
      {
        LogStartup();
      }
      catch (Exception exc)
      {
        Console.WriteLine(exc);
      }
    }

    public static void SetLogThreshold(Due_LogLevels level)
    {
      // Fatal and any other value match no case, so the levels stay as they are.
      switch (level)
      {
        case Due_LogLevels.Debug:
          SetLogThreshold("DEBUG");
          break;
        case Due_LogLevels.Info:
          SetLogThreshold("INFO");
          break;
        case Due_LogLevels.Warning:
          SetLogThreshold("WARN");
          break;
        case Due_LogLevels.Error:
          SetLogThreshold("ERROR");
          break;
      }
    }

    public static ILoggerRepository GetCurrentRollingLogFileAppender()
    {
      var repos = LogManager.GetAllRepositories();
      // Returns the first log4net repository without looking up any appender. An empty repository
      // list makes this index throw.
      return repos[0];
    }

    public static void SetLogThreshold(String level)
    {
      var repos = LogManager.GetAllRepositories();
      foreach (ILoggerRepository repo in repos)
      {
        // Sets the level on each repository and on each logger that already exists. Each
        // repository is cast to Hierarchy, so another repository type throws InvalidCastException.
        repo.Threshold = repo.LevelMap[level];
        Hierarchy htry = (Hierarchy)repo;
        var logs = htry.GetCurrentLoggers();
        foreach (ILogger l in logs)
        {
          Logger log = (Logger)l;
          log.Level = htry.LevelMap[level];
        }
      }

      Hierarchy hierarchy = (Hierarchy)LogManager.GetRepository();
      Logger rootLogger = hierarchy.Root;
      // The root of the default repository is set as well, so loggers with no level of their own
      // inherit the new level.
      rootLogger.Level = hierarchy.LevelMap[level];
    }

    public static void LogMissingResource(string key, string cultureName)
    {
      String path = Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName;
      String missingResourcesFile = "MissingResources." + cultureName + ".txt";
      FileInfo logFile = new FileInfo(Path.Combine(path, missingResourcesFile));
      if (logFile.Exists == true)
      {
        var lines = File.ReadLines(logFile.FullName);
        // The key is skipped if any line already contains it in double quotes, so a key is
        // recorded once per culture file.
        if (lines.Any(l => l.Contains("\"" + key + "\"")) == true)
        {
          return;
        }
      }
      
      // Writes a resx-style data element that uses the key as both name and value. For key "Save"
      // and culture "it-IT", the line goes to MissingResources.it-IT.txt.
      string line = string.Format("<data name=\"" + key + "\" xml:space=\"preserve\"><value>" + key + "</value></data>", key);
      WriteOnFile(logFile, line);
    }

    /// <summary>
    /// Writes the given patters to the log
    /// </summary>
    /// <param name="log"></param>
    /// <returns>The written log.</returns>
    public static String LogMethodCall(this ILog log, params object[] values)
    {
      //SKIP calls without the caller logging service.
      //SKIP calls with the debug option off
      if (log == null) return null;
      if (log.IsDebugEnabled == false) return null;

      //http://stackoverflow.com/questions/171970/how-to-find-out-which-function-has-called-the-current-function
      //The trace needs System.Diagnostics
      StackTrace stackTrace = new StackTrace(true);
      // Frame 1 is the method that called LogMethodCall. Its parameters are matched with the
      // values by position.
      StackFrame sFrame = stackTrace.GetFrame(1);
      MethodBase method = sFrame.GetMethod();

      String methodName = method.Name;
      methodName += "(\r\n";

      var parameters = method.GetParameters();
      for (int i=0; i<parameters.Length; i++)
      {
        ParameterInfo p = parameters[i];
        // Parameters with no matching value are shown as "[UNKNOWN]".
        object v = ((values == null) || (values.Length <= i)) ? "[UNKNOWN]" : values[i];

        String valueRepresentation = String.Empty;
        if (v == null)
        {
          valueRepresentation = "null";
        }
        else if (p.ParameterType == typeof(string))
        {
          // Strings are shown as C# verbatim literals. For example, a call Foo("x", 5) on a method
          // Foo(string name, int n) logs the name, @"x", and then the number 5, each on its own
          // line.
          valueRepresentation = "@\"" + v + "\"";
        }
        else if (p.ParameterType.IsEnum || p.ParameterType.IsPrimitive)
        {
          valueRepresentation = Due_StringUtils.ToString(v, String.Empty);
        }
        else
        {
          // Other values are described through reflection with the depth argument set to 3.
          valueRepresentation = Due_ReflectionUtils.GetReflectionDescription(v, false, String.Empty, Environment.NewLine, 3);
        }

        methodName = methodName + p.Name + ": " + valueRepresentation;
        if (i < parameters.Length - 1)
        {
          methodName += ",\r\n";
        }

      }

      methodName += "\r\n)";
      log.Debug(methodName);      
      return methodName;
    }

    public static bool CanLog(this ILog log, Due_LogLevels logLevel)
    {
      // True when any level up to the requested one is enabled. For example, Warning with only
      // Info enabled returns true, and Fatal or an unknown level always returns true.
      switch (logLevel)
      {
        case Due_LogLevels.Debug:
          return log.IsDebugEnabled;
        case Due_LogLevels.Info:
          return log.IsDebugEnabled || log.IsInfoEnabled;
        case Due_LogLevels.Warning:
          return log.IsDebugEnabled || log.IsInfoEnabled || log.IsWarnEnabled;
        case Due_LogLevels.Error:
          return log.IsDebugEnabled || log.IsInfoEnabled || log.IsWarnEnabled || log.IsErrorEnabled;
        case Due_LogLevels.Fatal:
          return true;
        default:
          return true;
      }
    }

    public static string GetLogContent()
    {
      var repos = LogManager.GetAllRepositories();
      foreach (ILoggerRepository repo in repos)
      {
        Hierarchy htry = (Hierarchy)repo;
        var logs = htry.GetCurrentLoggers();
        foreach (ILogger l in logs)
        {
        }
      }

      Hierarchy hierarchy = (Hierarchy)LogManager.GetRepository();
      Logger rootLogger = hierarchy.Root;

      return string.Empty;
    }

    #endregion

  }
}

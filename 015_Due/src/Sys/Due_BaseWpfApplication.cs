/*
 * Application-wide plumbing for a WPF desktop host. Three small commands load backed-up settings
 * or maximize or minimize the main window through the static environment. The static environment
 * keeps process-wide state: queues for errors, messages and tray handlers, a locked list of traced
 * background operations, and shutdown flags. Exclusive entries in that list disable the main
 * window's ribbon. Callers trace work with TraceStartWorkingThread and TraceStopWorkingThread
 * under the same key and check SafeVisualCheckForWorkingThreadsRunning before starting new work.
 * Errors are forwarded through the current application, and a restart launches a delayed starter
 * process before the main window closes.
 */
using System.Collections;
using System.Collections.Generic;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Linq;
using System.Text;
using System.Threading;
using System.IO;
using System.Diagnostics;
using Due.Utils;
using Due.Globalization;
using Due.Windows.Forms;
using log4net;

namespace Due.Sys
{
    /// <summary>
    /// Describes one traced background operation: Key identifies it for lookup and removal, Value
    /// supplies its description text, and IsExclusive decides whether it disables the ribbon.
    /// </summary>
    public class Due_WorkingThreadTracking
    {
        public string Key { set; get; }
        public Due_BaseManager Value { set; get; }
        public bool IsExclusive { set; get; }
    }

    /// <summary>
    /// This class loads the most recent settings from the backup folder
    /// </summary>
    public sealed class Due_WpfApplicationLoadMostRecentSettingsCommand : Due_ICommand<Hashtable>
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_WpfApplicationLoadMostRecentSettingsCommand));

        #region Implementation of Due_ICommand
        public void Execute(Hashtable parameters)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Loading most recent settings from backup folder...");
            }

            // GetCurrentApplication returns null when Application.Current is not a
            // Due_BaseWpfApplication, and the call below then throws.
            var app = Due_ApplicationStaticEnvironment.GetCurrentApplication();

            app.LoadSettingsFromMostRecentBackupFile();
        }
        #endregion
    }

    public sealed class Due_WpfApplicationMaximizeCommand : Due_ICommand<Hashtable>
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_WpfApplicationMaximizeCommand));

        #region Implementation of Due_ICommand
        public void Execute(Hashtable parameters)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Maximizing application...");
            }

            // When no main window is registered, this logs an error instead of throwing.
            var mainWindow = Due_ApplicationStaticEnvironment.GetMainWindow();
            if (mainWindow != null)
            {
                mainWindow.WindowState = WindowState.Maximized;
                _log.Debug("Application maximized");
            }
            else
            {
                _log.Error("Cannot find the main window !");
            }
        }
        #endregion
    }

    public sealed class Due_WpfApplicationMinimizeCommand : Due_ICommand<Hashtable>
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_WpfApplicationMinimizeCommand));

        #region Implementation of Due_ICommand
        public void Execute(Hashtable parameters)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Minimizing application...");
            }

            // Same lookup and failure handling as the maximize command.
            var mainWindow = Due_ApplicationStaticEnvironment.GetMainWindow();
            if (mainWindow != null)
            {
                mainWindow.WindowState = WindowState.Minimized;
                _log.Debug("Application minimized");
            }
            else
            {
                _log.Error("Cannot find the main window !");
            }
        }
        #endregion
    }

    /// <summary>
    /// Allows plugin to manage entities which live inside the plugin's core engine, and this class
    /// can manage static environment orchestration without recalling entities from the base application
    /// all the time.
    /// </summary>
    public static class Due_ApplicationStaticEnvironment
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_ApplicationStaticEnvironment));

        #region Exceptions Queue
        /// <summary>
        /// The three queues are created once and exposed directly; nothing in this class enqueues
        /// or dequeues, so their draining is decided by the callers.
        /// </summary>
        private static Queue<Due_ErrorDescriptor> _exceptionsQueue = new Queue<Due_ErrorDescriptor>();

        public static Queue<Due_ErrorDescriptor> ExceptionsQueue
        {
            get { return _exceptionsQueue; }
        }

        private static Queue<Due_ErrorDescriptor> _messagesQueue = new Queue<Due_ErrorDescriptor>();

        public static Queue<Due_ErrorDescriptor> MessagesQueue
        {
            get { return _messagesQueue; }
        }

        private static Queue<Due_NotifyIconHandlerDescriptor> _notifyIconHandlerQueue = new Queue<Due_NotifyIconHandlerDescriptor>();

        public static Queue<Due_NotifyIconHandlerDescriptor> NotifyIconHandlerQueue
        {
            get { return _notifyIconHandlerQueue; }
        }

        /// <summary>
        /// A plain flag with no behavior attached in this class.
        /// </summary>
        public static bool IsExceptionsQueueMonitored { set; get; }
        #endregion

        #region Working threads management

        /// <summary>
        /// Holds every traced operation. Additions and removals lock the list itself, and lookups
        /// iterate over a ToArray snapshot.
        /// </summary>
        private static List<Due_WorkingThreadTracking> _workingThreads = new List<Due_WorkingThreadTracking>();

        public static bool TraceStartWorkingThread(string key, Due_BaseManager val)
        {
            return TraceStartWorkingThread(key, val, false);
        }

        /// <summary>
        /// Keys are unique, so a repeated key updates the existing entry in place. The method
        /// returns true when an entry was updated and false when a new one was added. For example,
        /// tracing "import" twice returns false and then true, and the list still holds one entry.
        /// </summary>
        public static bool TraceStartWorkingThread(string key, Due_BaseManager val, bool isExclusive)
        {
            var updated = false;
            lock (_workingThreads)
            {
                var wt = GetWorkingThreadTraceByKey(key);

                if (wt != null)
                {
                    wt.Value = val;
                    wt.IsExclusive = isExclusive;
                    updated = true;
                }
                else
                {
                    _workingThreads.Add(new Due_WorkingThreadTracking { Key = key, Value = val, IsExclusive = isExclusive });
                    updated = false;
                }
            }

            // Runs on both paths, since adding an entry or changing IsExclusive can change the
            // exclusive count.
            ConditionallyEnableMainWindowRibbonBar();
            return updated;
        }

        /// <summary>
        /// Keeps the ribbon in step with exclusive work: disabled while any exclusive entry exists,
        /// enabled otherwise. Errors are logged, not rethrown, so tracing calls don't fail because
        /// of the window.
        /// </summary>
        private static void ConditionallyEnableMainWindowRibbonBar()
        {
            try
            {
                var mainWindow = GetMainWindow();
                if (mainWindow == null)
                {
                    return;
                }

                // With one exclusive and one non-exclusive entry the count is 1 and the ribbon is
                // disabled. Stopping the exclusive one brings the count to 0 and enables it again.
                mainWindow.EnableRibbonBar(!AtLeastOneExclusiveThreadIsRunning);
            }
            catch (System.Exception ex)
            {
                _log.Error("ConditionallyEnableMainWindowRibbonBar", ex);
            }
        }

        public static bool AtLeastOneExclusiveThreadIsRunning
        {
            get { return Due_ApplicationStaticEnvironment.ExclusiveThreadsRunningCount > 0; }
        }

        public static int ExclusiveThreadsRunningCount
        {
            get
            {
                lock (_workingThreads)
                {
                    // Counts over a snapshot taken while the lock is held.
                    return _workingThreads.ToArray().Count(wt => wt.IsExclusive);
                }
            }
        }

        public static bool IsWorkingThreadTraced(string key)
        {
            return GetWorkingThreadTraceByKey(key) != null;
        }

        /// <summary>
        /// A linear search by exact string equality that returns null when nothing matches;
        /// IsWorkingThreadTraced and both trace methods rely on that null.
        /// </summary>
        private static Due_WorkingThreadTracking GetWorkingThreadTraceByKey(string key)
        {
            Due_WorkingThreadTracking wt;

            lock (_workingThreads)
            {
                wt = _workingThreads.ToArray().Where(w => w.Key == key).FirstOrDefault();
            }

            return wt;
        }

        /// <summary>
        /// Returns false for an unknown key and leaves the ribbon untouched; only a real removal
        /// re-evaluates it.
        /// </summary>
        public static bool TraceStopWorkingThread(string key)
        {
            var wt = GetWorkingThreadTraceByKey(key);

            if (wt != null)
            {
                lock (_workingThreads)
                {
                    _workingThreads.Remove(wt);
                }
                ConditionallyEnableMainWindowRibbonBar();
                return true;
            }
            else
            {
                return false;
            }
        }

        public static bool HasWorkingThreadsRunning
        {
            get { return Due_ApplicationStaticEnvironment.WorkingThreadsRunningCount > 0; }
        }

        /// <summary>
        /// Counts every entry, exclusive or not, so this can exceed ExclusiveThreadsRunningCount.
        /// </summary>
        public static int WorkingThreadsRunningCount
        {
            get { return _workingThreads.Count; }
        }

        /// <summary>
        /// Builds one "- " line per entry for the busy warning. An entry whose Value converts to an
        /// empty string is described instead by a fallback text that includes its key.
        /// </summary>
        public static string WorkingThreadsRunningDescription
        {
            get
            {
                if (_workingThreads == null || _workingThreads.Count == 0)
                {
                    return String.Empty;
                }

                StringBuilder sb = new StringBuilder();
                lock (_workingThreads)
                {
                    foreach (var wt in _workingThreads.ToArray())
                    {
                        sb.Append("- ");
                        sb.AppendLine(Due_StringUtils.GetFirstNotEmptyAndNotNullString(new[]
                            {
                                Due_StringUtils.ToString(wt.Value, String.Empty),
                                "Operazione sconosciuta (" + wt.Key + ")"
                            }));
                    }
                }

                return sb.ToString();
            }
        }
        #endregion


        #region Useful functions

        /// <summary>
        /// Both overloads go through the current application without catching, unlike
        /// SendToErrorsServer, so failures reach the caller.
        /// </summary>
        public static DirectoryInfo GetPluginLocalDataFolder(Type type)
        {
            var app = Due_ApplicationStaticEnvironment.GetCurrentApplication();
            return app.GetPluginLocalDataFolder(type);
        }

        public static DirectoryInfo GetPluginLocalDataFolder(Type type, string subFolder)
        {
            Due_BaseWpfApplication app = Due_ApplicationStaticEnvironment.GetCurrentApplication();
            return app.GetPluginLocalDataFolder(type, subFolder);
        }

        public static Due_BaseWpfApplication GetCurrentApplication()
        {
            var rv = Application.Current as Due_BaseWpfApplication;
            return rv;
        }

        /// <summary>
        /// Reads the object registered under "MainWindow" in the global environment; the as-cast
        /// gives null when nothing is registered or the object has another type.
        /// </summary>
        public static Due_AutoComposableWindow GetMainWindow()
        {
            return Due_GlobalEnvironment.Get("MainWindow") as Due_AutoComposableWindow;
        }

        /// <summary>
        /// Allows to execute a specific plugin's command which has a user interface.
        /// For such commands a valid integration must be accomplished when the plugin infos are decorated with the
        /// Due_CommandDelegateAttribute marker.
        /// E.g. if the method marked as someMethodPoint.Due_CommandDelegate("Import") represents the command Import for the plugin my.plugin.dll, then you can invoke
        /// it by executing Due_ApplicationStaticEnvironment.ExecutePluginGuiCommand(my.plugin.dlltype,"Import").
        /// The reason why to do it this way instead of invoking any existing mechanismo is that the command must
        /// be executed in the GUI Thread handled by the main window, so the main window is the only allowed entity
        /// to manage it.
        /// guiType: the plugin GUI type to be executed.
        /// command: a valid command name defined th the Due_CommandDelegateAttribute.
        /// </summary>
        public static void ExecutePluginGuiCommand(Type guiType, string command)
        {
            // The checks run in order (type, then main window, then decorated method), and each
            // failure throws instead of returning.
            if (guiType == null)
            {
                throw new ArgumentNullException("guiType", "Cannot execute a command for a null plugin type");
            }

            var mw = Due_ApplicationStaticEnvironment.GetMainWindow();
            if (mw == null)
            {
                throw new InvalidOperationException("Cannot find a main window");
            }

            // A null or empty command falls back to "Execute", which is the name
            // Due_UserWpfControl.Show passes.
            var cmd = Due_StringUtils.GetFirstNotEmptyAndNotNullString(new[] { command, "Execute" });

            var method = Due_CommandDelegateAttribute.GetFirstDecoratedMethodByType(guiType, cmd);
            if (method == null)
            {
                throw new ArgumentException(string.Format("Cannot find a method for command {0} in {1}", command, guiType.FullName), "command");
            }

            // Only the found method is handed over; the main window decides how to run it.
            mw.ExecuteCommandDefinitionForCalledMethod(method);
        }

        /// <summary>
        /// Skip the user confirm on shutdown when in GUI mode
        /// </summary>
        public static bool SkipUserConfirmOnExitWhenInGuiMode { set; get; }

        /// <summary>
        /// Represents a full-close operation from the the system tray menu, providing access to the command invoker object
        /// </summary>
        public static object CloseCommandSender { set; get; }

        /// <summary>
        /// Tels whether the process is involved in a shut down procedure where the exit is required without interacting with the user
        /// </summary>
        public static bool IsShuttingDown { set; get; }

        /// <summary>
        /// Any failure, including having no current application of the expected type, is logged and
        /// swallowed.
        /// </summary>
        public static void SendToErrorsServer(Exception ex, bool visualFeedback)
        {
            try
            {
                var app = Due_ApplicationStaticEnvironment.GetCurrentApplication();
                app.SendToErrorsServer(ex, visualFeedback);
            }
            catch (System.Exception ex2)
            {
                _log.Error("SendToErrorsServer", ex2);
            }
        }

        /// <summary>
        /// Returns the application's result, or false when forwarding failed.
        /// </summary>
        public static bool SendToErrorsServer(Due_ErrorDescriptor errorDescriptor, bool visualFeedback)
        {
            try
            {
                var app = Due_ApplicationStaticEnvironment.GetCurrentApplication();
                return app.SendToErrorsServer(errorDescriptor, visualFeedback);
            }
            catch (System.Exception ex2)
            {
                _log.Error("SendToErrorsServer", ex2);
            }

            return false;
        }

        /// <summary>
        /// Returns true only when no operation is traced. Otherwise it shows a blocking Windows
        /// Forms box and returns false. The box names the new operation, or a generic phrase when
        /// the description has no content, and gives the running count and list. With two traced
        /// entries, for example, it reports 2 and lists both.
        /// </summary>
        public static bool SafeVisualCheckForWorkingThreadsRunning(string newOperationDescription)
        {
            if (Due_ApplicationStaticEnvironment.HasWorkingThreadsRunning)
            {
                var newOpDesc = Due_StringUtils.HasContent(newOperationDescription) ? newOperationDescription : "una nuova operazione";
                System.Windows.Forms.MessageBox.Show(
                    string.Format("In questo momento non è possibile avviare " + newOpDesc + " perché l'applicazione è già occupata in altre {0} operazioni:\r\n{1}\r\nRiprovare più tardi."
                    , Due_ApplicationStaticEnvironment.WorkingThreadsRunningCount
                    , Due_ApplicationStaticEnvironment.WorkingThreadsRunningDescription),
                    "Applicazione occupata");

                return false;
            }
            else
            {
                return true;
            }
        }

        public static void Restart(object commandSender)
        {
            // The tray balloon is optional and shows for 10000 ms; the restart continues without
            // it.
            var ntih = Due_ManagersPool.GetManager<Due_NotifyIconHandler>();

            if (ntih != null)
            {
                ntih.ShowBalloonTip(10000, "Riavvio", "L'applicativo sarà riavviato entro pochi secondi, attendere prego...",
                                      System.Windows.Forms.ToolTipIcon.Warning);
            }

            // Set before anything closes, so the flags are already in place when the window's
            // close handling runs.
            Due_ApplicationStaticEnvironment.CloseCommandSender = commandSender;
            Due_ApplicationStaticEnvironment.IsShuttingDown = true;
            Due_ApplicationStaticEnvironment.SkipUserConfirmOnExitWhenInGuiMode = true;

            var mw = Due_ApplicationStaticEnvironment.GetMainWindow();

            if (mw != null)
            {
                // The starter, expected next to the executing assembly, receives the application
                // to relaunch and a 10000 ms start delay, turned into an argument string by
                // Due_ApplicationArgumentsUtils.
                var ht = new Hashtable();
                ht["appPath"] = "DueCoreWpf.exe";
                ht["delayMillisecondsBeforeStart"] = 10000;

                var args = Due_ApplicationArgumentsUtils.GetArgumentsString(ht);
                var execFilePath = Path.Combine(Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName, "DueDelayStarter.exe");

                var psi = new ProcessStartInfo(execFilePath, args);

                // Launched before the window closes; if Process.Start throws, the window stays
                // open and the flags above remain set.
                Process.Start(psi);

                _log.Warn("Closing main window to restart...");
                mw.Close();
            }
            else
            {
                _log.Warn("Shutting down application to restart...");
                // No starter is launched on this branch, so the application only shuts down.
                Application.Current.Shutdown();
            }
        }
        #endregion
    }
}

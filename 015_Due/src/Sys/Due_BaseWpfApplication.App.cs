/*
 * Base class of a WPF desktop host application: the folders of its resources and of its plugins'
 * local data, the settings backups, the about box data and the errors server forwarding.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using Due.Utils;
using Due.Windows.Forms;
using log4net;

namespace Due.Sys
{
    /// <summary>
    /// Keeps the versions of the installed components (e.g. the database schema ones).
    /// </summary>
    public interface Due_IComponentsVersionManager
    {
        void DeleteAllComponentsVersions();
    }

    public class Due_BaseWpfApplication : Application
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_BaseWpfApplication));

        public virtual Due_IAssemblyDescriptor AssemblyDescriptor { get; protected set; }

        public virtual Due_IComponentsVersionManager ComponentsVersionManager { get; protected set; }

        /// <summary>
        /// The pack URI of the splash screen image shown by the about box; none by default.
        /// </summary>
        public virtual string GetSplashScreenResource()
        {
            return null;
        }

        /// <summary>
        /// The folder "Resources\name" beside the application.
        /// </summary>
        public virtual DirectoryInfo GetResourcesFolder(string name)
        {
            return new DirectoryInfo(Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources"), name));
        }

        /// <summary>
        /// The plugin's own folder under the user's local application data, created if missing.
        /// </summary>
        public virtual DirectoryInfo GetPluginLocalDataFolder(Type type)
        {
            var di = new DirectoryInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), type.Assembly.GetName().Name));
            if (!di.Exists)
            {
                di.Create();
            }
            return di;
        }

        public virtual DirectoryInfo GetPluginLocalDataFolder(Type type, string subFolder)
        {
            var di = new DirectoryInfo(Path.Combine(GetPluginLocalDataFolder(type).FullName, subFolder));
            if (!di.Exists)
            {
                di.Create();
            }
            return di;
        }

        /// <summary>
        /// Loads the newest file the settings saves left in the ConfigurationBackups folder.
        /// </summary>
        public virtual void LoadSettingsFromMostRecentBackupFile()
        {
            var backupFolder = new DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConfigurationBackups"));
            var mostRecent = backupFolder.Exists ? backupFolder.GetFiles("*.config").OrderByDescending(f => f.LastWriteTime).FirstOrDefault() : null;
            if (mostRecent == null)
            {
                throw new FileNotFoundException("No settings backup file found in " + backupFolder.FullName);
            }

            Due_SettingsHandler.LoadSettingsFromFile(mostRecent.FullName, true, null);
            Due_SettingsHandler.CopySettingsFromApplicationSettingsToManagersCollection(false);
        }

        public virtual void SendToErrorsServer(Exception ex, bool visualFeedback)
        {
            SendToErrorsServer(new Due_ErrorDescriptor(ex), visualFeedback);
        }

        /// <summary>
        /// No errors server is configured for this application: the error goes to the log and the
        /// call answers that it was not sent.
        /// </summary>
        public virtual bool SendToErrorsServer(Due_ErrorDescriptor errorDescriptor, bool visualFeedback)
        {
            _log.Error("Errors server not available, error logged only: " + errorDescriptor.Title, errorDescriptor.Error);
            if (visualFeedback)
            {
                MessageBox.Show("Impossibile inviare l'errore al server: l'errore è stato registrato nel log.", "Invio errore");
            }
            return false;
        }
    }
}

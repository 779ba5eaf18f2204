/*
 * Keeps two views of the application's settings in shared static state: an ApplicationSettingsBase
 * store and a NameValueCollection of string values for managers. Every operation that needs the
 * store throws InvalidOperationException until Initialize has been called with the store. Values
 * go from the store to the collection as strings, and back through ExecuteConvert to each
 * property's type. File import and upgrade both save the store and then refresh the collection.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using Due.Events;
using Due.Utils;
using Microsoft.Win32;
using Due.Data;
using log4net;

namespace Due.Windows.Forms
{
    public static class Due_SettingsHandler
    {
        /// <summary>
        /// Null until an Initialize call, and replaced as a whole when a copy asks for a new
        /// collection, so references obtained earlier keep the old values.
        /// </summary>
        private static NameValueCollection _lazySettingsForManagers;
        private static ApplicationSettingsBase _applicationSettings;
        /// <summary>
        /// Keys skipped on import when LoadSettingsFromFile is asked to skip them; duplicates are
        /// never added.
        /// </summary>
        private static readonly List<string> _defaultSkippedKeys = new List<string>();

        public static void Initialize(NameValueCollection settings)
        {
            // Sets only the managers' collection and leaves the store as it was, so the
            // store-based operations still throw if it was never set.
            _lazySettingsForManagers = settings;
        }

        /// <summary>
        /// Takes the application settings as the store and gives the managers a copy of them
        /// </summary>
        public static void Initialize(ApplicationSettingsBase applicationSettings)
        {
            if (applicationSettings == null)
                throw new ArgumentNullException("applicationSettings", "Cannot initialize the settings with null application settings");

            _applicationSettings = applicationSettings;
            // Passing true builds a fresh collection and drops any values held by one passed
            // earlier.
            CopySettingsFromApplicationSettingsToManagersCollection(true);
        }

        public static NameValueCollection CurrentSettingsForManagers { get { return _lazySettingsForManagers; } }

        public static ApplicationSettingsBase CurrentApplicationSettings { get { return _applicationSettings; } }

        /// <summary>
        /// Adds a key that is never imported from a settings file
        /// </summary>
        public static void AddDefaultSkippedKey(string key)
        {
            if (!_defaultSkippedKeys.Contains(key))
                _defaultSkippedKeys.Add(key);
        }

        public static int DefaultSkippedKeysCount { get { return _defaultSkippedKeys.Count; } }

        /// <summary>
        /// Copies the application settings into the managers' collection, into a new one if asked
        /// </summary>
        public static void CopySettingsFromApplicationSettingsToManagersCollection(bool createNewCollection)
        {
            ApplicationSettingsBase appSettings = GetApplicationSettings();

            // With false, entries for other keys survive and matching keys are overwritten; a null
            // collection is always replaced.
            NameValueCollection target = (createNewCollection || _lazySettingsForManagers == null) ? new NameValueCollection() : _lazySettingsForManagers;
            foreach (SettingsProperty property in appSettings.Properties)
            {
                target[property.Name] = Due_StringUtils.ToString(appSettings[property.Name], null);
            }
            _lazySettingsForManagers = target;
        }

        /// <summary>
        /// Copies the managers' values back into the application settings of the same name
        /// </summary>
        public static void CopySettingsFromManagersCollectionToApplicationSettings()
        {
            ApplicationSettingsBase appSettings = GetApplicationSettings();
            // The store check comes first, so an uninitialized handler throws even when the
            // collection is null.
            if (_lazySettingsForManagers == null) return;

            foreach (SettingsProperty property in appSettings.Properties)
            {
                // Only properties with a non-null entry are written. A failed conversion is
                // logged, and the remaining properties are still copied.
                if (_lazySettingsForManagers[property.Name] == null) continue;
                SetApplicationSetting(appSettings, property, _lazySettingsForManagers[property.Name]);
            }
        }

        /// <summary>
        /// Saves the application settings, after copying the current file into the ConfigurationBackups folder if asked
        /// </summary>
        public static void Save(bool makeBackup, bool throwOnError)
        {
            try
            {
                ApplicationSettingsBase appSettings = GetApplicationSettings();
                // The backup runs before Save, so the copy holds the previous file content.
                if (makeBackup)
                    BackupConfigurationFile();
                appSettings.Save();
                _log.Info("Settings saved");
            }
            catch (Exception ex)
            {
                _log.Error("Cannot save the settings", ex);
                // A bare throw rethrows with the original stack trace; with throwOnError false the
                // failure is only logged.
                if (throwOnError) throw;
            }
        }

        /// <summary>
        /// Takes the settings the previous version of the application saved
        /// </summary>
        public static void CopySettingsFromPreviousVersion()
        {
            ApplicationSettingsBase appSettings = GetApplicationSettings();
            // Upgrade pulls the values saved by the previous version. Saving persists them, and
            // copying with false merges them into the existing collection.
            appSettings.Upgrade();
            appSettings.Save();
            CopySettingsFromApplicationSettingsToManagersCollection(false);
        }

        /// <summary>
        /// Imports the settings of a saved configuration file (&lt;setting name="..."&gt;&lt;value&gt;...&lt;/value&gt;&lt;/setting&gt;).
        /// A setting the application doesn't have, or whose key is skipped, is discarded
        /// </summary>
        public static Due_SettingsImportResult LoadSettingsFromFile(string fileName, bool skipDefaultSkippedKeys, IEnumerable<string> otherSkippedKeys)
        {
            ApplicationSettingsBase appSettings = GetApplicationSettings();

            List<string> skipped = new List<string>();
            if (skipDefaultSkippedKeys) skipped.AddRange(_defaultSkippedKeys);
            if (otherSkippedKeys != null) skipped.AddRange(otherSkippedKeys);

            XmlDocument doc = new XmlDocument();
            doc.Load(fileName);

            Due_SettingsImportResult result = new Due_SettingsImportResult();
            // The XPath matches setting elements that have a name attribute anywhere in the
            // document, whatever section they sit in.
            foreach (XmlElement settingEl in doc.SelectNodes("//setting[@name]"))
            {
                string name = settingEl.GetAttribute("name");
                SettingsProperty property = appSettings.Properties[name];
                XmlNode valueNode = settingEl["value"];

                // The checks short-circuit, so SetApplicationSetting runs only for known,
                // unskipped names that have a value. For example, three settings with one unknown
                // and one skipped give Loaded 1 and Discarded 2.
                if (property == null || valueNode == null || skipped.Contains(name)
                    || !SetApplicationSetting(appSettings, property, valueNode.InnerText))
                {
                    _log.Debug("Setting discarded: " + name);
                    result.Discarded++;
                    continue;
                }
                result.Loaded++;
            }

            appSettings.Save();
            CopySettingsFromApplicationSettingsToManagersCollection(false);
            return result;
        }

        private static bool SetApplicationSetting(ApplicationSettingsBase appSettings, SettingsProperty property, string value)
        {
            try
            {
                // ExecuteConvert turns the text into the property's type. Any exception from it or
                // from the setter is logged and reported as false.
                appSettings[property.Name] = Due_ReflectionUtils.ExecuteConvert(value, null, property.PropertyType);
                return true;
            }
            catch (Exception ex)
            {
                _log.Warn("Cannot set the setting " + property.Name + " to '" + value + "'", ex);
                return false;
            }
        }

        private static void BackupConfigurationFile()
        {
            // PerUserRoamingAndLocal gives the per-user file that holds saved user-scoped
            // settings; it may not exist yet, and then nothing is backed up.
            string configFile = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath;
            if (!File.Exists(configFile)) return;

            string backupFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConfigurationBackups");
            Directory.CreateDirectory(backupFolder);
            // The name carries a stamp from GetCompactReverseDateTime, and overwrite is true, so a
            // second backup with the same stamp replaces the first.
            File.Copy(configFile, Path.Combine(backupFolder, "user_" + DateTime.Now.GetCompactReverseDateTime() + ".config"), true);
        }

        private static ApplicationSettingsBase GetApplicationSettings()
        {
            if (_applicationSettings == null)
                throw new InvalidOperationException("The settings handler has not been initialized with the application settings");
            return _applicationSettings;
        }

        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_SettingsHandler));
    }
}

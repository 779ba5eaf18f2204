using System;
using Due.Globalization;

using log4net;
using Due.Utils;
using System.Collections.Specialized;
using Due.Sys.Diagnosys;

namespace Due.Sys
{
    /// <summary>
    /// The base class for all managers
    /// </summary>
    public class Due_BaseManager : Due_LocalizedDiagnosableObject, Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_ISettingsRetriever
    {
        private Due_IConfigurationManager _lazyConfigManager;
        
        /// <summary>
        /// Get or sets the instance of the configuration manager
        /// </summary>
        public virtual Due_IConfigurationManager ConfigManager
        {
            get
            {
                if (_lazyConfigManager == null)
                {
                    _lazyConfigManager = new Due_ConfigurationManager();
                }
                return _lazyConfigManager;
            }
            set { _lazyConfigManager = value; }
        }

        private Guid _guid = Guid.NewGuid();
        
        /// <summary>
        /// Class constructor
        /// </summary>
        public Due_BaseManager()
        {
        }

        /// <summary>
        /// Gets the GUID of this manager instance
        /// </summary>
        public Guid Guid
        {
            get { return _guid; }
            private set { _guid = value; }
        }

        /// <summary>
        /// Key accessor
        /// </summary>
        public virtual string Key
        {
            get { return GetType().FullName; }
        }

        /// <summary>
        /// Accessor for the coniguration settings for this manager only
        /// </summary>
        public NameValueCollection ManagerConfigurationSettings
        {
            get
            {
                if (_settings == null)
                {
                    if (ConfigManager == null)
                    {
                        return null;
                    }
                    _settings = ConfigManager.ManagerConfigurationSettings; 
                }
                return _settings;
            }
        }

        private NameValueCollection _settings;

        #region settings extraction

        /// <summary>
        /// Gets a namespace specific setting value
        /// </summary>
        /// <typeparam name="T">The type of the setting</typeparam>
        /// <param name="key">The setting key</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns the default value of T. This method sets also the value in the internal YYYSettings collection</returns>
        public T GetAbsoluteSetting<T>(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting<T>(ManagerConfigurationSettings, this, key);
        }

        /// <summary>
        /// Checks whether a setting has been set for the manager
        /// </summary>
        /// <param name="key">The setting key</param>
        /// <returns><c>true</c> if the key exists, <c>false</c> otherwise</returns>
        public bool HasSetting(string key)
        {
            return Due_SettingsUtils.HasSetting(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets the value of a simple setting, as a string
        /// </summary>
        /// <param name="key">The setting key</param>
        /// <returns>The setting value if it exists, <c>null</c> otherwise</returns>
        public string GetSimpleSetting(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets the value of a simple setting, as a string
        /// </summary>
        /// <param name="key">The setting key</param>
        /// <param name="defaultIfNull">The default value to return if the setting does not exist</param>
        /// <returns>The setting value if it exists, the default value otherwise</returns>
        public string GetSimpleSetting(string key, string defaultIfNull)
        {
            return Due_SettingsUtils.GetSimpleSetting(ManagerConfigurationSettings, key, defaultIfNull);
        }

        /// <summary>
        /// Gets a manager-instance specific setting value
        /// </summary>
        /// <typeparam name="T">The type of the setting</typeparam>
        /// <param name="key">The setting key</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns the default value of T. This method sets also the value in the internal YYYSettings collection</returns>
        /// <remarks>This method doesn't run any extensive search on how to retrieve the configuration setting, but just searches for a &lt;add name="key"...&gt; in the configuration file.</remarks>
        public T GetSimpleSetting<T>(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting<T>(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets a manager-instance specific setting value
        /// </summary>
        /// <typeparam name="T">The type of the setting</typeparam>
        /// <param name="key">The setting key</param>
        /// <param name="defaultIfNull">The default value to return if the setting does not exist</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns the provided default value. This method sets also the value in the internal YYYSettings collection</returns>
        public T GetSimpleSetting<T>(string key, T defaultIfNull)
        {
            return Due_SettingsUtils.GetSimpleSetting<T>(ManagerConfigurationSettings, key, defaultIfNull);
        }

        /// <summary>
        /// Gets a namespace specific setting value
        /// </summary>
        /// <param name="key">The setting key</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns <code>null</code>. This method sets also the value in the internal YYYSettings collection</returns>
        public string GetAbsoluteSetting(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(ManagerConfigurationSettings, this, key);
        }

        /// <summary>
        /// Gets a namespace specific setting value
        /// </summary>
        /// <param name="key">The setting key</param>
        /// <param name="defaultIfNull">The default value to return if the setting does not exist</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns the provided default value. This method sets also the value in the internal YYYSettings collection</returns>
        public string GetAbsoluteSetting(string key, string defaultIfNull)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(ManagerConfigurationSettings, this, key, defaultIfNull);
        }

        /// <summary>
        /// Gets a namespace specific setting value
        /// </summary>
        /// <typeparam name="T">The type of the setting</typeparam>
        /// <param name="key">The setting key</param>
        /// <param name="defaultIfNull">The default value to return if the setting does not exist</param>
        /// <returns>The value of the setting if it had been found in the configuration file, otherwise returns the provided default value. This method sets also the value in the internal YYYSettings collection</returns>
        public T GetAbsoluteSetting<T>(string key, T defaultIfNull)
        {
            return Due_SettingsUtils.GetAbsoluteSetting<T>(ManagerConfigurationSettings, this, key, defaultIfNull);
        }

        /// <summary>
        /// Sets the value of a configuration setting using the absolute key (typename.Key) after the value has been found using GetSetting() or GetSetting(T defaultIfNull)
        /// </summary>
        public void SetAbsoluteSetting<T>(string key, T val)
        {
            ManagerConfigurationSettings[this.GetAbsoluteSettingConfigKey(key)] = Due_StringUtils.ToString(val, string.Empty);
        }

        /// <summary>
        /// Sets the value of a configuration setting using the simple key
        /// </summary>
        public void SetSimpleSetting<T>(string key, T val)
        {
            ManagerConfigurationSettings[key] = Due_StringUtils.ToString(val, string.Empty);
        }

        /// <summary>
        /// Computes the configuration key of the internal settings,
        /// i.e. the key used to extract the settings from the configuration
        /// file
        /// </summary>
        /// <param name="simpleKy">The settings key</param>
        /// <returns>The key used to extract the setting from the configuration file</returns>
        /// <remarks>The key is normally computed by concatenating the name of the containing instance's type, followed by a dot, followed by the name of the setting</remarks>
        public string GetAbsoluteSettingConfigKey(string simpleKy)
        {
            return Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, simpleKy);
        }

        #endregion
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_BaseManager));

        #region IDiagnosable members

        /// <summary>
        /// Gets a list of diagnosys descriptor regarding a manager internal configuration
        /// </summary>
        /// <returns>A list of Due_DiagnosysDescriptor</returns>
        public override Due_DiagnosysDescriptorsList GetDiagnostics()
        {
            Due_DiagnosysDescriptorsList desclist = base.GetDiagnostics(); // Will also include the descriptor for the ToString method

            try
            {
                // Test the configuration manager
                desclist.Add(new Due_DiagnosysDescriptor(this, "Configuration Manager", "Test if a valid configuration manager is available", delegate(object sender, Due_DiagnosysResultArgs e)
                {
                    e.Result = ConfigManager != null ? Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed;
                }));

                // Test for the availability of a typed set of configuration settings
                desclist.Add(new Due_DiagnosysDescriptor(this, "Manager Configuration Settings", "Test if a valid set of configuration settings is available", delegate(object sender, Due_DiagnosysResultArgs e)
                {
                    e.Result = ManagerConfigurationSettings != null ? Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed;
                }));
            }
            catch (Exception ex)
            {
                desclist.Add(new Due_DiagnosysDescriptor(this, "Unexpected error in Due_BaseManager.GetDiagnostics()", ex.ToString(), Due_DiagnosysResult.Failed, ex));
            }
            return desclist;
        }

        /// <summary>
        /// String representation of this instance,
        /// which is mostly used for debug and
        /// non-user visualization purposes
        /// </summary>
        public override string ToString()
        {
            return GetType().Name + "(" + Key + ")";
        }
        #endregion
    }
}

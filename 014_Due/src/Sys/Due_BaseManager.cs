using System;
using System.Collections.Specialized;
using Due.Globalization;
using Due.Sys.Diagnosys;
using Due.Utils;
using log4net;

namespace Due.Sys
{
    /// <summary>
    /// Provides a base class for any manager in Data Optimization Framework
    /// </summary>
    public class Due_BaseManager : Due_LocalizedDiagnosableObject, Due_IBaseManager, Due_INotConfigurableManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_BaseManager));

        /// <summary>
        /// Constructs a new instance for this manager
        /// </summary>
        public Due_BaseManager() { }
        private Guid _guid = Guid.NewGuid();
        /// <summary>
        /// Gets the unique identifier assigned to this singleton instance
        /// </summary>
        public Guid Guid
        {
            get { return _guid; }
            private set { _guid = value; }
        }
        /// <summary>
        /// Gets the key for this manager. This key can be used to reference the manager, also in the dependency container, which
        /// can be more than one time istantiated
        /// </summary>
        public virtual string Key
        {
            get { return GetType().FullName; }
        }

        /// <summary>
        /// Gets the computed manager settings from the configuration file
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


        /// <summary>
        /// Gets the manager configuration object. This method can return null if none manager was found for this entity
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
            set
            {
                _lazyConfigManager = value;
            }
        }

        /// <summary>
        /// Gets the value for the specified absolute settings name
        /// </summary>
        public T GetAbsoluteSetting<T>(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting<T>(ManagerConfigurationSettings, this, key);
        }

        /// <summary>
        /// Gets a value indicating whether there is a specified setting in the configuration file for this
        /// instance or if the type is a runtime type and its supertype wasn't found. In this case you should
        /// register it with a ConfigurationOverride instance (Web.Config/App.Config)
        /// </summary>
        public bool HasSetting(string key)
        {
            return Due_SettingsUtils.HasSetting(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets the value for the specified simple setting (i.e. books.booksystem.processing.fileextensions and return MEX,EXE,TXT)
        /// The setting specifed should start with a simple setting configuration object which is a lowercased
        /// object, and ends with the setting name, i.e.
        /// &lt;runtime&gt;
        ///		&lt;setting key="books.runtime.configuration" value="..." /&gt;
        /// &lt;/runtime&gt;
        /// </summary>
        public string GetSimpleSetting(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets the value for the specified simple setting object and setting (i.e. foo.bb returns always fooValue.bbValue)
        /// regardless of this instance type
        /// The setting specifed should start with a simple setting configuration object which is a lowercased
        /// object, and ends with the setting name, i.e.
        /// &lt;runtime&gt;
        ///		&lt;setting key="books.runtime.configuration" value="..." /&gt;
        ///	&lt;/runtime&gt;
        /// </summary>
        public string GetSimpleSetting(string key, string defaultIfNull)
        {
            return Due_SettingsUtils.GetSimpleSetting(ManagerConfigurationSettings, key, defaultIfNull);
        }

        /// <summary>
        /// Gets the value for the specified simple setting (i.e. books.booksystem.processing.fileextensions and return MEX,EXE,TXT)
        /// The setting specifed should start with a simple setting configuration object which is a lowercased
        /// object, and ends with the setting name, i.e.
        /// &lt;runtime&gt;
        ///		&lt;setting key="books.runtime.configuration" value="..." /&gt;
        /// &lt;/runtime&gt;
        /// </summary>
        public T GetSimpleSetting<T>(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting<T>(ManagerConfigurationSettings, key);
        }

        /// <summary>
        /// Gets the value for the specified simple setting object and setting (i.e. foo.bb returns always fooValue.bbValue)
        /// regardless of this instance type
        /// The setting specifed should start with a simple setting configuration object which is a lowercased
        /// object, and ends with the setting name, i.e.
        /// &lt;runtime&gt;
        ///		&lt;setting key="books.runtime.configuration" value="..." /&gt;
        ///	&lt;/runtime&gt;
        /// </summary>
        public T GetSimpleSetting<T>(string key, T defaultIfNull)
        {
            return Due_SettingsUtils.GetSimpleSetting(ManagerConfigurationSettings, key, defaultIfNull);
        }

        /// <summary>
        /// Gets the value for the specified absolute settings name
        /// </summary>
        public string GetAbsoluteSetting(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(ManagerConfigurationSettings, this, key);
        }

        /// <summary>
        /// Gets the value for the specified absolute settings name
        /// </summary>
        public string GetAbsoluteSetting(string key, string defaultIfNull)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(ManagerConfigurationSettings, this, key, defaultIfNull);
        }

        /// <summary>
        /// Gets the value for the specified absolute settings name
        /// </summary>
        public T GetAbsoluteSetting<T>(string key, T defaultIfNull)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(ManagerConfigurationSettings, this, key, defaultIfNull);
        }

        /// <summary>
        /// Sets the value for the specified absolute settings name
        /// </summary>
        public void SetAbsoluteSetting<T>(string key, T val)
        {
            ManagerConfigurationSettings[GetAbsoluteSettingConfigKey(key)] = Due_StringUtils.ToString(val, string.Empty);
        }

        /// <summary>
        /// Sets the value for the specified simple settings name
        /// </summary>
        public void SetSimpleSetting<T>(string key, T val)
        {
            ManagerConfigurationSettings[key] = Due_StringUtils.ToString(val, string.Empty);
        }

        /// <summary>
        /// Builds the key for the select setting by using the objectKey, objectType and simpleKey. The result is an absolute key, i.e.
        /// GetSettingKey("oracle.connectionstring") will return
        /// &lt;runtime&gt;
        /// &lt;setting key="dataoptimization.runtime.configuration" value="MyValue" /&gt;
        /// &lt;/runtime&gt;
        /// </summary>
        public string GetAbsoluteSettingConfigKey(string simpleKy)
        {
            return Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, simpleKy);
        }

        /// <summary>
        /// Performs diagnostics for this instance
        /// </summary>
        public override Due_DiagnosysDescriptorsList GetDiagnostics()
        {
            Due_DiagnosysDescriptorsList results = base.GetDiagnostics();
            try
            {
                results.Add(new Due_DiagnosysDescriptor(this,
                                                        "Configuration Manager",
                                                        "Test if a valid configuration manager is available",
                                                        delegate(object sender, Due_DiagnosysResultArgs e) { e.Result = (ConfigManager != null ? Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed); }));
                results.Add(new Due_DiagnosysDescriptor(this,
                                                        "Manager Configuration Settings",
                                                        "Test if a valid set of configuration settings is available",
                                                        delegate(object sender, Due_DiagnosysResultArgs e) { e.Result = (ManagerConfigurationSettings != null ? Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed); }));
            }
            catch (System.Exception ex)
            {
                results.Add(new Due_DiagnosysDescriptor(
                                this,
                                "Unexpected error in Due_BaseManager.GetDiagnostics()",
                                ex.ToString(),
                                Due_DiagnosysResult.Failed,
                                ex));
            }

            return results;
        }

        /// <summary>
        /// Returns a string representation of this manager
        /// </summary>
        public override string ToString()
        {
            return GetType().Name + "(" + Key + ")";
        }
        private Due_IConfigurationManager _lazyConfigManager;
        private NameValueCollection _settings;
    }
}

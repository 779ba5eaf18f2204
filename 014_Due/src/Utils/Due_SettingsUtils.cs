using System;
using System.Linq;
using System.Configuration;
using System.Collections.Specialized;
using log4net;
using Microsoft.Win32;

namespace Due.Utils
{
    public static class Due_SettingsUtils
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_SettingsUtils));

        /// <summary>
        /// Convert a settings collection in a name-value one
        /// </summary>
        /// <param name="settings"></param>
        /// <returns></returns>
        public static NameValueCollection ToNameValueCollection(SettingsPropertyCollection settings)
        {
            NameValueCollection result = new NameValueCollection();

            foreach (SettingsProperty setting in settings)
            {
                result.Add(setting.Name, setting.DefaultValue == null ? null : setting.DefaultValue.ToString());
            }

            return result;
        }

        /// <summary>
        /// Returns the text value of a string setting related to an absolute keyname, if found or null
        /// A simple settings value is the one contained in the collection with the key specified in input
        /// </summary>
        /// <param name="settings"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetSimpleSetting(NameValueCollection settings, string key)
        {
            if (settings == null) { throw new ArgumentNullException("settings", "Cannot get simple settings from a null collection"); }

            if (!key.HasContent()) { throw new ArgumentNullException("key", "Cannot get simple settings for a null or empty key"); }

            string result = settings[key];

            return result;
        }

        /// <summary>
        /// Returns the text value of a string setting related to an absolute keyname
        /// A simple settings value is the one contained in the collection with the key specified in input
        /// </summary>
        /// <param name="settings"></param>
        /// <param name="key"></param>
        /// <param name="defaultIfNull"></param>
        /// <returns></returns>
        public static string GetSimpleSetting(NameValueCollection settings, string key, string defaultIfNull)
        {
            return GetSimpleSetting(settings, key).ToString(defaultIfNull);
        }

        /// <summary>
        /// Returns the text value of a setting related to an absolute keyname, if found or null
        /// An absolute settings value is the one specified for the requester, adopting the 'requesterFullName_settingKey' notation
        /// </summary>
        /// <param name="settings"></param>
        /// <param name="requester"></param>
        /// <returns></returns>
        public static string GetAbsoluteSetting(NameValueCollection settings, object requester, string key)
        {
            if (settings == null) { throw new ArgumentNullException("settings", "Cannot get absolute settings from a null collection"); }

            if (requester == null) { throw new ArgumentNullException("requester", "Cannot get absolute settings for a null requester"); }

            if (!key.HasContent()) { throw new ArgumentNullException("key", "Cannot get absolute settings for a null or empty key"); }

            string keyname = GetAbsoluteSettingConfigKey(requester, key);

            return GetSimpleSetting(settings, keyname);
        }

        /// <summary>
        /// Returns the text value of a setting related to an absolute keyname
        /// An absolute settings value is the one specified for the requester, adopting the 'requesterFullName_settingKey' notation
        /// </summary>
        /// <param name="settings"></param>
        /// <param name="requester"></param>
        /// <returns></returns>
        public static string GetAbsoluteSetting(NameValueCollection settings, object requester, string key, string defaultIfNull)
        {
            return GetAbsoluteSetting(settings, requester, key).ToString(defaultIfNull);
        }

        /// <summary>
        /// Returns the keyname related to an absolute settings value is the one specified for the requester, adopting the 'requesterFullName_settingKey' notation
        /// </summary>
        /// <param name="requester"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetAbsoluteSettingConfigKey(object requester, string key)
        {
            if (requester == null)
            {
                throw new ArgumentNullException("requester", "Cannot get the absolute settings key for a null requester");
            }

            return GetAbsoluteSettingConfigKeyByType(requester.GetType(), key);
        }

        /// <summary>
        /// Returns the keyname related to an absolute settings value is the one specified for the type, adopting the 'typeFullName_settingKey' notation
        /// </summary>
        /// <param name="t"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetAbsoluteSettingConfigKeyByType(Type t, string key)
        {
            if (t == null)
            {
                throw new ArgumentNullException("t", "Cannot get the absolute settings key for a null type");
            }

            if (!key.HasContent())
            {
                throw new ArgumentNullException("key", "Cannot get the absolute settings key for a null or empty key");
            }

            return GetSettingKeyString(t) + "_" + GetSettingKeyString(key);
        }

        /// <summary>
        /// Returns a string containing only chars printable in a config file
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetSettingKeyString(string key)
        {
            if (!key.HasContent()) { return string.Empty; }
            return key.Replace('.', '_').Replace('+', '_');
        }

        /// <summary>
        /// Returns a string containing only chars printable in a config file
        /// </summary>
        /// <param name="t"></param>
        /// <returns></returns>
        public static string GetSettingKeyString(Type t)
        {
            if (t == null) { return string.Empty; }
            return GetSettingKeyString(t.FullName);
        }

        #region Typed simple settings

        public static T GetSimpleSetting<T>(NameValueCollection settings, string key)
        {
            string value = GetSimpleSetting(settings, key);
            T result = Due_ReflectionUtils.ExecuteConvert<T>(value, default(T));
            return result;
        }

        public static T GetSimpleSetting<T>(NameValueCollection settings, string key, T defaultValueIfNull)
        {
            string value = GetSimpleSetting(settings, key);
            T result = Due_ReflectionUtils.ExecuteConvert<T>(value, defaultValueIfNull);
            return result;
        }

        #endregion

        #region Typed absolute settings

        public static T GetAbsoluteSetting<T>(NameValueCollection settings, object requester, string key)
        {
            return GetAbsoluteSetting<T>(settings, requester, key, default(T));
        }

        public static T GetAbsoluteSetting<T>(NameValueCollection settings, object requester, string key, T defaultIfNull)
        {
            string value = GetAbsoluteSetting(settings, requester, key);
            return Due_ReflectionUtils.ExecuteConvert<T>(value, defaultIfNull);
        }

        #endregion

        /// <summary>
        /// Checks if a settings is present for the specified key
        /// </summary>
        /// <param name="settings"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static bool HasSetting(NameValueCollection settings, string key)
        {
            string[] names = settings.AllKeys;
            foreach (string n in names)
            {
                if (string.Equals(n, key, StringComparison.InvariantCultureIgnoreCase)) { return true; }
            }
            return false;
        }

        /// <summary>
        /// Gets a key from the Windows registry
        /// </summary>
        /// <param name="applicationName"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetConfigurationValueFromRegistry(string applicationName, string key)
        {
            if (!applicationName.HasContent()) { throw new ArgumentException("The application name must be specified", "applicationName"); }
            if (!key.HasContent()) { throw new ArgumentException("The configuration key must be specified", "key"); }

            // Ricava percorso

            string rootPath = GetSettingsPath(applicationName);

            // Legge key

            object value = Registry.GetValue(rootPath, key, null);
            string result = value.ToString(null);

            // Debug

            if (_log.IsDebugEnabled)
            {
                _log.DebugFormat("REGISTRY: {0}\\{2} = {1}", rootPath, result, key);
            }

            return result;
        }

        /// <summary>
        /// Sets a key in the Windows registry
        /// </summary>
        /// <param name="applicationName"></param>
        /// <param name="key"></param>
        /// <param name="value"></param>
        public static void SetConfigurationValueFromRegistry(string applicationName, string key, object value)
        {
            if (!applicationName.HasContent()) { throw new ArgumentException("The application name must be specified", "applicationName"); }
            if (!key.HasContent()) { throw new ArgumentException("The configuration key must be specified", "key"); }

            // Ricava percorso

            string rootPath = GetSettingsPath(applicationName);

            // Imposta key

            Registry.SetValue(rootPath, key, value);
        }

        private static string GetSettingsPath(string applicationName)
        {
            string result = string.Format(@"HKEY_CURRENT_USER\Software\SELVARIO\{0}\Options", applicationName);

            return result;
        }

        /// <summary>
        /// Gets a key from the Windows registry
        /// </summary>
        /// <param name="applicationName"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static string GetNSISValueFromRegistry(string applicationName, string key)
        {
            if (!applicationName.HasContent()) { throw new ArgumentException("The application name must be specified", "applicationName"); }
            if (!key.HasContent()) { throw new ArgumentException("The configuration key must be specified", "key"); }

            // Ricava percorso

            string rootPath = GetNSISPath(applicationName);

            // Legge key

            object value = Registry.GetValue(rootPath, key, null);
            string result = value.ToString(null);

            // Debug

            if (_log.IsDebugEnabled)
            {
                _log.DebugFormat("REGISTRY: {0}\\{2} = {1}", rootPath, result, key);
            }

            return result;
        }

        private static string GetNSISPath(string applicationName)
        {
            string result = string.Format(@"HKEY_CURRENT_USER\Software\SELVARIO\{0}\NSIS", applicationName);

            return result;
        }
    }
}

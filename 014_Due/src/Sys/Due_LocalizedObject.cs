using System;
using Due.Globalization;
using Due.Utils;
using log4net;

namespace Due.Sys
{
    /// <summary>
    /// Provides base behavior for any localized object or manager
    /// </summary>
    public class Due_LocalizedObject : Due_ILocalizedStringProvider
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_LocalizedObject));

        /// <summary>
        /// Gets the specified value in the localization context.
        /// </summary>
        protected static string GetLocalizedString(Type t, string key)
        {
            string configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKeyByType(t, key);

            return Due_LocalizationManager.LocalizationProviders.GetString(configKey, key);
        }

        /// <summary>
        /// Gets the specified value in the localization context.
        /// </summary>
        public string GetLocalizedString(string key)
        {
            return GetLocalizedString(key, key);
        }

        /// <summary>
        /// Gets the specified value in the localization context
        /// </summary>
        protected static string GetLocalizedString(Type t, string key, bool throwIfNotFound)
        {
            string configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKeyByType(t, key);

            string retval = Due_LocalizationManager.LocalizationProviders.GetString(configKey, null);
            if (retval == null)
            {
                if (throwIfNotFound)
                {
                    throw new ArgumentException("Cannot find localized string for key " + key, "key");
                }

                return key;
            }

            return retval;
        }


        /// <summary>
        /// Gets the specified value in the localization context.
        /// </summary>
        public string GetLocalizedString(string key, string defaultValue)
        {
            string configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, key);

            return Due_LocalizationManager.LocalizationProviders.GetString(configKey, defaultValue);
        }
    }
}

using System;
using System.Text;
using Due.Globalization;

using log4net;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Base class for objects providing localized strings
    /// </summary>
    public class Due_LocalizedObject : Due_ILocalizedStringProvider
    {
        #region localized strings

        /// <summary>
        /// Gets the value of a resource given the type of resource and the key
        /// </summary>
        /// <param name="t">The resources type</param>
        /// <param name="key">The resource key</param>
        /// <returns>The requested resource</returns>
        protected static string GetLocalizedString(Type t, string key)
        {
            string absoluteSettingKey = Due_SettingsUtils.GetAbsoluteSettingConfigKeyByType(t, key);
            return Due_LocalizationManager.LocalizationProviders.GetString(absoluteSettingKey, key);
        }

        /// <summary>
        /// Gets the value of a resource given the key, using the type of this instance to load the resource
        /// </summary>
        /// <param name="key">The resource key</param>
        /// <returns>The requested resource</returns>
        public string GetLocalizedString(string key)
        {
            return GetLocalizedString(key, key);
        }

        /// <summary>
        /// Gets the value of a resource given the type of resource and the key
        /// </summary>
        /// <param name="t">The resources type</param>
        /// <param name="key">The resource key</param>
        /// <param name="throwIfNotFound">Whether to throw when the resource is not found</param>
        /// <returns>The requested resource</returns>
        protected static string GetLocalizedString(Type t, string key, bool throwIfNotFound)
        {
            string absoluteSettingKey = Due_SettingsUtils.GetAbsoluteSettingConfigKeyByType(t, key);
            string resource = Due_LocalizationManager.LocalizationProviders.GetString(absoluteSettingKey, null);
            if (resource == null)
            {
                if (throwIfNotFound)
                {
                    throw new ArgumentException("Cannot find localized string for key " + key, "key");
                }
                else
                {
                    return key;
                }
            }
            return resource;
        }

        /// <summary>
        /// Gets the value of a resource given the key, using the type of this instance to load the resource
        /// </summary>
        /// <param name="key">The resource key</param>
        /// <param name="defaultValue">The default value</param>
        /// <returns>The requested resource</returns>
        public string GetLocalizedString(string key, string defaultValue)
        {
            string absoluteSettingKey = Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, key);
            return Due_LocalizationManager.LocalizationProviders.GetString(absoluteSettingKey, defaultValue);
        }

        #endregion
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_LocalizedObject));
    }
}

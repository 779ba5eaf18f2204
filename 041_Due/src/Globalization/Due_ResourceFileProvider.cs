/*
 * Looks up localized resources for the current UI culture through the ResourceManager it extends,
 * holding one loaded resource set at a time. The constructor loads that set and subscribes to
 * Due_LocalizationManager.CultureChanged, so the set is reloaded whenever the culture changes;
 * GetString builds on GetValue and falls back to a caller-supplied default.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Resources;
using System.Threading;
using Due.Sys;
using log4net;
using Due.Utils;
namespace Due.Globalization
{
    /// <summary>
    /// Manage localized assemblies
    /// </summary>
    public class Due_ResourceFileProvider : ResourceManager, Due_ILocalizedResourceProvider
    {
        /// <summary>
        /// Class constructor
        /// </summary>
        public Due_ResourceFileProvider(string baseName, Assembly assembly) :
            base(baseName, assembly)
        {
            LoadResources();
            Due_LocalizationManager.CultureChanged += delegate(object sender, EventArgs e) { LoadResources(); };
        }

        /// <summary>
        /// Replaced on each culture change; GetValue returns null while it is null.
        /// </summary>
        private ResourceSet _resourceSet;

        /// <summary>
        /// Gets the value of a resource
        /// </summary>
        /// <param name="key">The resource key</param>
        /// <returns>The requested resource, or null if it cannot be found</returns>
        public object GetValue(string key)
        {
            try
            {
                if (_resourceSet != null)
                {
                    return _resourceSet.GetObject(key);
                }
                else
                {
                    return null;
                }
            }
            catch (Exception e)
            {
                // A failing lookup is logged only at debug level and reported as null, which
                // GetString treats the same as a missing key.
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("Cannot get value for key '" + key + "':" + e, e);
                }
                return null;
            }
        }

        /// <summary>
        /// Gets the value of a string resource
        /// </summary>
        /// <param name="key">The resource key</param>
        /// <param name="defaultValue">The default value</param>
        /// <returns>The requested resource</returns>
        public string GetString(string key, string defaultValue)
        {
            object val = GetValue(key);
            if (val == null)
            {
                // The warning and the missing-resource report are both skipped when warn logging
                // is off, but the default value is still returned.
                if (_log.IsWarnEnabled)
                {
                    _log.Warn("Localized string '" + key + "' not found for culture '" + Thread.CurrentThread.CurrentUICulture.Name + "'. The default value '" + defaultValue + "' will be used instead");
                    Due_LogUtils.LogMissingResource(key, Thread.CurrentThread.CurrentUICulture.Name);
                }
                return defaultValue;
            }
            else
            {
                return Due_StringUtils.ToString(val, string.Empty);
            }
        }

        private void LoadResources()
        {
            // Cached sets are released first so the set is loaded afresh; it is taken for the UI
            // culture of the calling thread, which on a culture change is the thread raising
            // CultureChanged, and parent cultures are tried when the exact culture has no
            // resources.
            ReleaseAllResources();
            _resourceSet = GetResourceSet(Thread.CurrentThread.CurrentUICulture, true, true);
        }
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_ResourceFileProvider));
    }
}

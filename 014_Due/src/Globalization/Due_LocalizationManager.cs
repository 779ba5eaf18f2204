using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Threading;
using log4net;

namespace Due.Globalization
{
    /// <summary>
    /// Holds the localized resource providers, the cultures the application supports and the current one
    /// </summary>
    public static class Due_LocalizationManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_LocalizationManager));

        private static readonly Due_LocalizedResourceProviderList _localizationProviders = new Due_LocalizedResourceProviderList();
        private static readonly List<CultureInfo> _supportedCultures = new List<CultureInfo>();

        /// <summary>
        /// Occurs when <see cref="CurrentCulture"/> changes
        /// </summary>
        public static event EventHandler CultureChanged;

        /// <summary>
        /// Gets the providers asked, in order, for a localized value
        /// </summary>
        public static Due_LocalizedResourceProviderList LocalizationProviders
        {
            get { return _localizationProviders; }
        }

        /// <summary>
        /// Gets the cultures the application supports
        /// </summary>
        public static List<CultureInfo> SupportedCultures
        {
            get { return _supportedCultures; }
        }

        /// <summary>
        /// Gets or sets the UI culture of the current thread; setting another culture raises <see cref="CultureChanged"/>
        /// </summary>
        public static CultureInfo CurrentCulture
        {
            get { return Thread.CurrentThread.CurrentUICulture; }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value", "Cannot set a null culture");
                }

                if (object.Equals(Thread.CurrentThread.CurrentUICulture, value))
                {
                    return;
                }

                Thread.CurrentThread.CurrentUICulture = value;
                Thread.CurrentThread.CurrentCulture = value;

                if (CultureChanged != null)
                {
                    CultureChanged(null, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Adds a provider for the '<paramref name="baseName"/>.Resources' resources of the assembly with that name, if it has them
        /// </summary>
        public static void LoadAssemblyResourcesByBaseName(string baseName)
        {
            try
            {
                Assembly assembly = Assembly.Load(baseName);
                string resourceBaseName = baseName + ".Resources";

                if (!assembly.GetManifestResourceNames().Contains(resourceBaseName + ".resources"))
                {
                    if (_log.IsDebugEnabled) _log.Debug("No resources '" + resourceBaseName + "' in assembly " + assembly.FullName);
                    return;
                }

                _localizationProviders.Add(new Due_ResourceFileProvider(resourceBaseName, assembly));
            }
            catch (Exception ex)
            {
                _log.Warn("Cannot load the resources of assembly " + baseName, ex);
            }
        }
    }
}

using System;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using System.Web;
using System.Web.SessionState;

using FenreTix.Classes.DataSource;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// The system core of a web application: the web site starts it (Application_Start) and puts it
    /// into MITEBEX_SystemCoreHost.SystemCore, where the base pages, controls, handlers and web
    /// services of this library find it.
    /// </summary>
    public class MITEBEX_WebSystemCore : MITEBEX_SystemCoreBase, MITEBEX_IWebSystemCore
    {
        private readonly SortedList<string, IHttpModule> _httpModules = new SortedList<string, IHttpModule>();
        private long _aliveSessionsCounter;
        private long _totalSessionsCounter;

        public MITEBEX_WebSystemCore(Assembly aa)
            : base(aa)
        {
            WebSiteMainLogoFileName = "public/CustomerData/Logo.jpg";
        }

        public override MITEBEX_IDAL GetPluginDataSource(MITEBEX_IPlugin plugin)
        {
            if (plugin == null)
            {
                throw new MITEBEX_ArgumentNullException(6685, "plugin", "Unable to return a valid " + typeof(MITEBEX_IDAL) + " for a null plugin");
            }

            return Source;
        }

        /// <summary>
        /// The site map provider named NavigationSiteMapProvider in web.config, if any
        /// </summary>
        public XmlSiteMapProvider NavigationSiteMapProvider
        {
            get { return SiteMap.Enabled ? SiteMap.Providers["NavigationSiteMapProvider"] as XmlSiteMapProvider : null; }
        }

        /// <summary>
        /// The site map provider named AdministrationSiteMapProvider in web.config, if any
        /// </summary>
        public XmlSiteMapProvider AdministrationSiteMapProvider
        {
            get { return SiteMap.Enabled ? SiteMap.Providers["AdministrationSiteMapProvider"] as XmlSiteMapProvider : null; }
        }

        public long AliveSessionsCounter
        {
            get { return Interlocked.Read(ref _aliveSessionsCounter); }
        }

        public long TotalSessionsCounter
        {
            get { return Interlocked.Read(ref _totalSessionsCounter); }
        }

        public SortedList<string, IHttpModule> HttpModules
        {
            get { return _httpModules; }
        }

        public string WebSiteMainLogoFileName { get; set; }

        public string SearchEngineGuiUrl { get; set; }

        public string Keywords { get; set; }

        /// <summary>
        /// To be called from the site's Session_Start
        /// </summary>
        public void SessionStart(object sender, EventArgs e, HttpSessionState sessionState)
        {
            Interlocked.Increment(ref _aliveSessionsCounter);
            Interlocked.Increment(ref _totalSessionsCounter);
        }

        /// <summary>
        /// To be called from the site's Session_End
        /// </summary>
        public void SessionEnd(object sender, EventArgs e, string sessionID)
        {
            Interlocked.Decrement(ref _aliveSessionsCounter);
        }
    }
}

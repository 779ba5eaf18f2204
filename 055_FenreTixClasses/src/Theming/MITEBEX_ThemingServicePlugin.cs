/*
 * Builds a theming service bound to the host when the plugin connects, gives it a code from its
 * runtime type name, and hands it to the host for the connecting identity.
 */
using System;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Theming
{
    public class MITEBEX_ThemingServicePlugin : MITEBEX_Plugin
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ThemingServicePlugin));

        public MITEBEX_ThemingServicePlugin(MITEBEX_IPluginsHost host, String pluginProductOrderCodeString)
            : base(host, pluginProductOrderCodeString)
        {
        }

        protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
        {
            MITEBEX_ThemingServicePlugin._log.Info("Generating Theme Manager...");
            MITEBEX_ThemingService service = new MITEBEX_ThemingService(Host);
            // GetType().Name gives the class name without namespace, so the code here is
            // MITEBEX_ThemingService.
            service.Code = new MITEBEX_StringCode(service.GetType().Name);
            // The code is set before this call, so the host receives the service already carrying
            // it.
            ConnectSubSystemToHost(service, identity);
        }
    }
}

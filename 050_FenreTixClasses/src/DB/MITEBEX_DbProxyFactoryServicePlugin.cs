/*
 * Plugin that, when connected, creates one database proxy factory service, names it by its own
 * class name, and attaches it to the host through the base class's subsystem wiring.
 */
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DB
{
    public sealed class MITEBEX_DbProxyFactoryServicePlugin : MITEBEX_Plugin
    {
        public MITEBEX_DbProxyFactoryServicePlugin(MITEBEX_IPluginsHost host, string pluginProductOrderCodeString)
            : base(host, pluginProductOrderCodeString)
        {}

        protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
        {

            _log.Info("Generating the DB proxy service...");

            MITEBEX_DbProxyFactoryService dbProxyFactoryService = new MITEBEX_DbProxyFactoryService(Host);
            // The code is set first because ConnectSubSystemToHost logs the service by sss.Code
            // and passes it to Initialize.
            dbProxyFactoryService.Code = new MITEBEX_StringCode(dbProxyFactoryService.GetType().Name);
            
            ConnectSubSystemToHost(dbProxyFactoryService, identity);

            _log.Info("DB proxy service attached to the plugins host");
           
        }

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DbProxyFactoryServicePlugin));
    }
}

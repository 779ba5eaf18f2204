/*
 * When connected for an identity, creates a globalization service bound to the plugin host, gives
 * it a string code built from the service's runtime class name and attaches it to the host as a
 * subsystem through the base class, logging before and after.
 */
using log4net;

using FenreTix.Classes.Plugins;
using FenreTix.Classes.Services;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_GlobalizationServicePlugin : MITEBEX_Plugin
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_GlobalizationServicePlugin));

                

        public MITEBEX_GlobalizationServicePlugin(MITEBEX_IPluginsHost host,string pluginProductOrderCodeString)
            : base(host, pluginProductOrderCodeString)
        {
            
        }

        protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
        {

            _log.Info("Generating Globalization SubSystem...");
            
            MITEBEX_Service x = new MITEBEX_GlobalizationService(Host);
            // Uses the runtime type, so the code names the concrete service class rather than the
            // declared base type.
            x.Code = new MITEBEX_StringCode(x.GetType().Name);
            ConnectSubSystemToHost(x, identity);

            _log.Info("Generated " + x);

        }
    }
}

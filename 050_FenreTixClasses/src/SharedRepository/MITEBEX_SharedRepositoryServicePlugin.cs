/*
 * A plugin that, on connect, creates a shared repository service under the plugin's host, gives it
 * a string code equal to its class name and attaches it to the host for the connecting identity.
 */
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.SharedRepository
{
    public class MITEBEX_SharedRepositoryServicePlugin : MITEBEX_Plugin
    {
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_SharedRepositoryServicePlugin));
		
		public MITEBEX_SharedRepositoryServicePlugin(MITEBEX_IPluginsHost host,string pluginProductOrderCodeString) : base(host,pluginProductOrderCodeString) { }

        protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
        {
            _log.Info("Generating Shared Repository...");
            MITEBEX_SharedRepositoryService rep = new MITEBEX_SharedRepositoryService(Host);
            // The code value is the class name "MITEBEX_SharedRepositoryService", which is the
            // string a code-value search through MITEBEX_ServiceFinder must use to find this
            // service.
            rep.Code = new MITEBEX_StringCode(rep.GetType().Name);
            ConnectSubSystemToHost(rep, identity);
        }
    }
}

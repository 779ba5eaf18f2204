/*
 * Plugin that builds the RSS service when it connects. It attaches the data source registered
 * under the rssStorage code, names the service after its class and connects it to the host for the
 * given identity.
 */
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.RSS
{
	public class MITEBEX_RSSServicePlugin
		: MITEBEX_Plugin
	{
		private readonly MITEBEX_StringCode _serviceDALCode = new MITEBEX_StringCode("rssStorage");
		private static readonly ILog _log = LogManager.GetLogger(typeof (MITEBEX_RSSServicePlugin));

		public MITEBEX_RSSServicePlugin(MITEBEX_IPluginsHost host, string pluginProductOrderCodeString)
			: base(host, pluginProductOrderCodeString)
		{
		}

		protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
		{
			_log.Info("Generating RSS subsystem...");
			var rss = new MITEBEX_RSSService(Host);
			var ds = DALProvider.GetItem(_serviceDALCode, identity);
			rss.AddDataSource(ds);
			// For this class the code string becomes "MITEBEX_RSSService", the runtime type name.
			rss.Code = new MITEBEX_StringCode(rss.GetType().Name);
			ConnectSubSystemToHost(rss, identity);
		}
	}
}

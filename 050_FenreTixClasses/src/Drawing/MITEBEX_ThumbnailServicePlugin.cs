/*
 * Plugin that, when connected, creates a MITEBEX_ThumbnailService with the plugin host as its
 * parent and connects it to the host under the caller's identity.
 */
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Drawing
{
    public class MITEBEX_ThumbnailServicePlugin : MITEBEX_Plugin
    {
        private static readonly log4net.ILog _log =
            LogManager.GetLogger(typeof(MITEBEX_ThumbnailServicePlugin));

        public MITEBEX_ThumbnailServicePlugin(MITEBEX_IPluginsHost host, string pluginProductOrderCodeString)
            : base(host, pluginProductOrderCodeString)
        {
        }

        protected override void ExecuteConnect(MITEBEX_IIdentityProfile identity)
        {
            _log.Info("Generating thumbnail service...");

            MITEBEX_ThumbnailService newSubSyst = new MITEBEX_ThumbnailService(this.Host);

            // The code is the runtime type name, "MITEBEX_ThumbnailService", so every connection
            // gives the service the same code.
            newSubSyst.Code = new MITEBEX_StringCode(newSubSyst.GetType().Name);

            this.ConnectSubSystemToHost(newSubSyst, identity);
        }
    }
}

/*
 * Forms the abstract base for add-on modules: a subclass supplies ExecuteConnect, and Connect
 * wraps it with start and success log entries and turns any failure into one service exception.
 * Inside ExecuteConnect a module builds its services and passes each to ConnectSubSystemToHost,
 * which makes the module their creator, initializes them on the data source the host gives this
 * module, and attaches them to the host. The host and the code string are fixed at construction;
 * the DAL provider is found through FindService on first read and then cached.
 */
using System;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Plugins
{
    public abstract class MITEBEX_Plugin : MITEBEX_Service, MITEBEX_IPlugin
    {
        private readonly MITEBEX_IPluginsHost _host;
        private readonly string _pluginProductOrderCodeString = String.Empty;

        /// <summary>
        /// Both arguments are required: a null host or a null or empty code string throws at once,
        /// with codes 749 and 750.
        /// </summary>
        protected MITEBEX_Plugin(MITEBEX_IPluginsHost host, string pluginProductOrderCodeString)
            : base(host)
        {
            if (host == null)
            {
                throw new MITEBEX_ArgumentNullException(749, "host", "Cannot generate a " + GetType() + " using a null host");
            }

            _host = host;

            if (String.IsNullOrEmpty(pluginProductOrderCodeString))
            {
                throw new MITEBEX_ArgumentException(750, "Cannot generate a MITEBEX_Plugin using an invalid pluginProductOrderCodeString");
            }

            _pluginProductOrderCodeString = pluginProductOrderCodeString;
        }

        public string PluginProductOrderCodeString { get { return _pluginProductOrderCodeString; } }

        public override String Name
        {
            get
            {
                // For a subclass Foo built with code string ABC this gives "Plugin Foo (Product
                // Order code string = ABC)", the text used in every log line and error message
                // below.
                return "Plugin " + GetType().Name + " (Product Order code string = " + PluginProductOrderCodeString + ")";
            }
        }

        public void Connect(MITEBEX_IIdentityProfile identity)
        {
            try 
            {
                
                _log.Info("Started connecting '" + Name + "' to host " + Host);
                ExecuteConnect(identity);
                _log.Info("Successfully connected '" + Name + "' to host " + Host);
            }
            catch (Exception ex)
            {
                _log.Error("Unable to connect '" + Name + "' to host " + Host);
                // Any exception from ExecuteConnect, whatever its type, is logged and rethrown as
                // code 1174, with the original kept as the inner exception.
                throw new MITEBEX_ServiceException(1174, this, "Unable to connect '" + Name + "' to host " + Host, ex);
            }
        }
        protected abstract void ExecuteConnect(MITEBEX_IIdentityProfile identity);
        

        public MITEBEX_IPluginsHost Host { get { return _host; } }

        #region LoadDalPlugin

        private MITEBEX_IDALProvider _LazyDalProvider = null;

        public MITEBEX_IDALProvider DALProvider 
        { 
            get
            {
                if (_LazyDalProvider == null)
                {
                    _LazyDalProvider = FindService<MITEBEX_IDALProvider>();

                    // A failed lookup is not cached, so the next read searches again and throws
                    // again if there is still no provider.
                    if (_LazyDalProvider == null)
                    {
                        throw new MITEBEX_ServiceException(1240, this, "Can't find a '" + typeof(MITEBEX_IDALProvider) + "'");
                    }
                }

                return _LazyDalProvider;
            }
        
        }
        #endregion

        protected void ConnectSubSystemToHost(MITEBEX_IService sss, MITEBEX_IIdentityProfile identity)
        {
            try
            {
                if (sss == null)
                {
                    throw new MITEBEX_ArgumentException(358, "The given service is null");
                }

                if (Host == null)
                {
                    throw new MITEBEX_ArgumentException(359, "The given host reference is null");
                }

                string sssDescription = string.Format("Name={0}; Key={1}", sss.Name, sss.Code);
                _log.Info("Initializing ServiceSubSystem: " + sssDescription);

                // Order matters: the creator is set before Initialize, and Attach comes last, so
                // the host only receives a service that is already initialized.
                sss.Creator = this;
                _log.Info("Creator instance assigned to: " + sssDescription);

                MITEBEX_IDAL pluginDataSource = Host.GetPluginDataSource(this);
                sss.Initialize(sss.Code, pluginDataSource, identity);
                Host.Attach(sss);

                _log.Info("Attached ServiceSubSystem: " + sssDescription);
            }
            catch (Exception ex)
            {
                // The argument checks are inside the try, so a null service or host also surfaces
                // here as code 363, wrapping the 358 or 359 exception.
                throw new MITEBEX_InvalidOperationException(363, "Unable to connect the service '" + sss + "' to the host " + Host, ex);
            }
        }

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_Plugin));
    }
}

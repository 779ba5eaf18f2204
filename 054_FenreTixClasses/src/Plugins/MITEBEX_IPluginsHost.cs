/*
 * Declares a plugin host as a service with XML scripting capabilities that exposes the product's
 * contact records and hands out data sources to plugins.
 */
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.Business;
using FenreTix.Classes.Scripting;

namespace FenreTix.Classes.Plugins
{
    #region INTERFACE MITEBEX_IPluginsHost

    /// <summary>
    /// Plugin host interface.
    /// </summary>
    public interface MITEBEX_IPluginsHost : MITEBEX_IService, MITEBEX_ISubscribeXmlScriptingCapabilities
    {
        MITEBEX_IContact ProductCustomer { get; }
        MITEBEX_IContact ProductReseller { get; }
        MITEBEX_IContact ProductDeveloper { get; }
        MITEBEX_IContact ProductTechSupport { get; }
        /// <summary>
        /// The requesting plugin is passed in, so the returned data source can depend on which
        /// plugin asks.
        /// </summary>
        MITEBEX_IDAL GetPluginDataSource(MITEBEX_IPlugin plugin); 
    }
    #endregion
}

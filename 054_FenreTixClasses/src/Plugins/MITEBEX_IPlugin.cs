/*
 * Declares a plugin: a service that reaches its host through the Host property, is connected with
 * an identity profile, and exposes a DAL provider.
 */
using System.Security;
using System.Security.Principal;

using FenreTix.Classes.DataSource;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Plugins
{
    #region INTERFACE MITEBEX_IPlugin

    /// <summary>
    /// Plugin interface
    /// </summary>
    public interface MITEBEX_IPlugin : MITEBEX_IService, MITEBEX_IHasPluginsHost
    {
        void Connect(MITEBEX_IIdentityProfile identity);
        MITEBEX_IDALProvider DALProvider { get; }
    }

    #endregion

}

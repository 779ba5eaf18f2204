using System.Web.Security;
using System.Security.Principal;

using FenreTix.Classes.Security;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DataSource.SqlServerAsp;
using FenreTix.Classes.DataSource.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.Defaults;
using FenreTix.Classes.Errors;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Configuration;

namespace FenreTix.Classes.Membership
{
    #region INTERFACE MITEBEX_IProviderBaseSubSystem

    public interface MITEBEX_IProviderBaseSubSystem<T> : MITEBEX_IService
    {
        T Provider { get; }
    }

    #endregion
}

/*
 * Declares a service that exposes one provider of type T; the membership and role subsystems close
 * T over MembershipProvider and RoleProvider.
 */
using System.Web.Security;
using System.Security.Principal;

using FenreTix.Classes.Security;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Services;
using FenreTix.Classes.Trace;

namespace FenreTix.Classes.Membership
{
    #region INTERFACE MITEBEX_IProviderBaseSubSystem

    public interface MITEBEX_IProviderBaseSubSystem<T> : MITEBEX_IService
    {
        T Provider { get; }
    }

    #endregion
}

/*
 * Builds identity profiles from a principal, an identity or a bare user name. Each overload
 * unwraps one level and passes on to the next, until the roles for the name are read from the
 * MITEBEX_RoleSubSystem found through a service. Each checked input that is missing throws when
 * throwOnError is true and otherwise makes the call return null, each case with its own error
 * code.
 */
using System.Security.Principal;

using FenreTix.Classes.Membership;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;


namespace FenreTix.Classes.Security
{
    public static class MITEBEX_IdentityProfileFactory
    {
        public static MITEBEX_IIdentityProfile GetNewInstance(IPrincipal principal, MITEBEX_IService rolesServiceFinder, bool throwOnError)
        {
            if (principal == null)
            {
                if (throwOnError) throw new MITEBEX_ArgumentNullException(1332, "principal", "Unable to obtain a new " + typeof(MITEBEX_IdentityProfile) + " using a null principal");
            	return null;
            }
            
			return GetNewInstance(principal.Identity, rolesServiceFinder, throwOnError);
        }        
        
        public static MITEBEX_IIdentityProfile GetNewInstance(IIdentity identity, MITEBEX_IService rolesServiceFinder, bool throwOnError)
        {
            if (identity == null)
            {
                if (throwOnError) throw new MITEBEX_ArgumentNullException(1333, "identity", "Unable to obtain a new " + typeof(MITEBEX_IdentityProfile) + " using a null identity");
                return null;
            }
			
			return GetNewInstance(identity.Name, rolesServiceFinder, throwOnError);
        }        

        public static MITEBEX_IIdentityProfile GetNewInstance(string username, MITEBEX_IService rolesServiceFinder, bool throwOnError)
        {
            if (rolesServiceFinder == null)
            {
                if (throwOnError) throw new MITEBEX_ArgumentNullException(1331, "rolesServiceFinder", "Unable to obtain a new " + typeof(MITEBEX_IdentityProfile) + " using an null roles service finder");
				return null;
            }

            // The role subsystem is looked up through the given service's FindService, and a null
            // result is treated like any other missing input.
            MITEBEX_RoleSubSystem rss = rolesServiceFinder.FindService<MITEBEX_RoleSubSystem>();
            if (rss == null) 
            {
                if (throwOnError) throw new MITEBEX_Exception(1197, "Unable to obtain to obtain a new " + typeof(MITEBEX_IdentityProfile) + ", because no service reference of type " + typeof(MITEBEX_RoleSubSystem) + " wsa found");
                return null;
            }
            
            return GetNewInstance(username, rss, throwOnError);
        }        

        public static MITEBEX_IIdentityProfile GetNewInstance(string username, MITEBEX_RoleSubSystem rss, bool throwOnError)
        {
            // Checked here rather than left to the profile, so an empty or null name yields null
            // or error 1330 instead of an anonymous profile.
            if (!MITEBEX_Utils.HasReadableContent(username))
            {
                if (throwOnError) throw new MITEBEX_ArgumentException(1330, "Unable to obtain a new " + typeof(MITEBEX_IdentityProfile) + " using an empty or null username", "username");
                return null;
            }

            string[] roles = rss.Provider.GetRolesForUser(username);
            // throwOnError does not reach this constructor: if the trimmed name counts as
            // anonymous and the provider returns any roles, it throws error 724 regardless.
            return new MITEBEX_IdentityProfile(username, roles);
        }        
    }
}

/*
 * Keeps authorization rules for many objects, each addressed by a MITEBEX_ICode key. Its
 * operations mirror MITEBEX_IAuthorizationDrivenObject one for one, with that key added as the
 * first argument. An authorization-driven object can therefore forward its calls here along with
 * its own code.
 */
namespace FenreTix.Classes.Security {
    using System.Web;
    using System.Web.Configuration;
    using FenreTix.Classes.Xml;
    using System.Web.Security;
    using System.Data.Common;
    using FenreTix.Classes.Business;
    using System.Data;
    using System.Xml;
    using FenreTix.Classes.DesignPatterns.Adapter;
    using FenreTix.Classes.MetaData;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Utils;

    public interface MITEBEX_IAuthorizationManager {
        /// <summary>
        /// Whole rule set for one key as XML; it pairs with SetAuthorizationRulesXmlDocument for
        /// round trips.
        /// </summary>
        XmlDocument GetAuthorizationRulesXmlDocument(MITEBEX_ICode key);
        
        void SetAuthorizationRulesXmlDocument(MITEBEX_ICode key, XmlDocument xml);
        
        DataSet GetAllUsersAuthorizationsDataSet(MITEBEX_ICode key);
        
        DataSet GetAllRolesAuthorizationsDataSet(MITEBEX_ICode key);
        
        void SetUserAuthorization(MITEBEX_ICode key, string username, MITEBEX_AuthorizationAction authorizationAction);
        
        void SetRoleAuthorization(MITEBEX_ICode key, string role, MITEBEX_AuthorizationAction authorizationAction);
        
        bool IsRoleAllowed(MITEBEX_ICode key, string role);
        
        bool IsUserAllowed(MITEBEX_ICode key, string username);
        
        bool IsRoleDenied(MITEBEX_ICode key, string role);
        
        bool IsUserDenied(MITEBEX_ICode key, string username);
        
        bool IsRoleUnspecified(MITEBEX_ICode key, string role);
        
        bool IsUserUnspecified(MITEBEX_ICode key, string username);
        
        /// <summary>
        /// Takes the key first, then the entity and its three state flags.
        /// </summary>
        void SetUserAuthorization(MITEBEX_ICode key, string username, bool isAllowed, bool isDenied, bool isUnspecified);
        
        void SetRoleAuthorization(MITEBEX_ICode key, string role, bool isAllowed, bool isDenied, bool isUnspecified);
        
        /// <summary>
        /// Takes no roles argument, unlike MITEBEX_IAuthorizationMapping.GetUserAuthorization,
        /// which also receives the user's roles.
        /// </summary>
        MITEBEX_AuthorizationAction GetUserAuthorization(MITEBEX_ICode key, string username);
        
        MITEBEX_AuthorizationAction GetRoleAuthorization(MITEBEX_ICode key, string role);
    }
}

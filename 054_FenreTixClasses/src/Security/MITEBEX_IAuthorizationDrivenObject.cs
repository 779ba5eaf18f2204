/*
 * Gives an object its own user and role authorization rules. The rules can be read or replaced as
 * one XML document or listed as data sets. An action can be set per user or role, either as an
 * enum or as three flags, and one user's or role's state can be queried.
 */
namespace FenreTix.Classes.Security {
    using System.Data;
    using System.Xml;
    
    
    public interface MITEBEX_IAuthorizationDrivenObject {
        XmlDocument GetAuthorizationRulesXmlDocument();
        
        void SetAuthorizationRulesXmlDocument(XmlDocument xmlDom);
        
        DataSet GetAllUsersAuthorizationsDataSet();
        
        DataSet GetAllRolesAuthorizationsDataSet();
        
        void SetUserAuthorization(string username, MITEBEX_AuthorizationAction authorizationAction);
        
        void SetRoleAuthorization(string role, MITEBEX_AuthorizationAction authorizationAction);
        
        bool IsRoleAllowed(string role);
        
        bool IsUserAllowed(string username);
        
        bool IsRoleDenied(string role);
        
        bool IsUserDenied(string username);
        
        bool IsRoleUnspecified(string role);
        
        bool IsUserUnspecified(string username);
        
        MITEBEX_AuthorizationAction GetUserAuthorization(string username);
        
        MITEBEX_AuthorizationAction GetRoleAuthorization(string role);
        
        /// <summary>
        /// The three booleans stand in for the three MITEBEX_AuthorizationAction values; how
        /// conflicting flags resolve is up to the implementation.
        /// </summary>
        void SetUserAuthorization(string username, bool isAllowed, bool isDenied, bool isUnspecified);
        
        void SetRoleAuthorization(string role, bool isAllowed, bool isDenied, bool isUnspecified);
    }
}

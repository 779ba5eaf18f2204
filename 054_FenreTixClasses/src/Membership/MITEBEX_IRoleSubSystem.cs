/*
 * Describes a role service built on the provider subsystem with T set to RoleProvider. It creates
 * and deletes roles, lists them as string arrays or as a DataSet, and updates a user's roles.
 */
using System.Web.Security;
using System.Data;
using System.Security.Principal;

using FenreTix.Classes.Security;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Services;
using FenreTix.Classes.Trace;


namespace FenreTix.Classes.Membership
{
    #region INTERFACE MITEBEX_IRoleSubSystem

    public interface MITEBEX_IRoleSubSystem:MITEBEX_IProviderBaseSubSystem<RoleProvider> 
    {
        #region MANAGEROLES (methods only: because the "add"/"update" methods, requires extended parameters

        #region DELETE

        void DeleteRole(string roleName); 
        
        #endregion

        #region INSERT
      
        void CreateRole(string roleName);

        #endregion

        #region SELECT

        string[] GetRolesForUser(string username);

        string[] GetAllRoles();

        DataSet GetAllRolesDataSet();
        #endregion

        #region UPDATE
        /// <summary>
        /// Takes the user's whole set of roles as an array and returns a bool, unlike CreateRole
        /// and DeleteRole, which return nothing.
        /// </summary>
        bool UpdateUserRoles(string username, string[] roles); 
        #endregion
        #endregion

    } 

    #endregion

}

/*
 * Describes a membership service built on the generic provider subsystem with T set to
 * MembershipProvider. It adds operations to create, delete, list and update users. Users can be
 * listed either as a MembershipUserCollection or as a DataSet.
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
    #region INTERFACE MITEBEX_IMembershipSubSystem

    public interface MITEBEX_IMembershipSubSystem:MITEBEX_IProviderBaseSubSystem<MembershipProvider> 
    {
        #region MANAGEUSERS (methods only: because the "add"/"update" methods, requires extended parameters

        #region CREATE

        /// <summary>
        /// Same parameters as MembershipProvider.CreateUser; the outcome code comes back through
        /// status next to the returned user.
        /// </summary>
        MembershipUser CreateUser(string username, string password, string email, string passwordQuestion, string passwordAnswer, bool isApproved, object providerUserKey, out MembershipCreateStatus status);
        
        #endregion

        #region DELETE

        /// <summary>
        /// DeleteUserExtended adds the deleteAllRelatedData flag that the plain DeleteUser overload
        /// below lacks.
        /// </summary>
        bool DeleteUserExtended(string username, bool deleteAllRelatedData);
        
        bool DeleteUser(string username);
        
        

        #endregion

        #region FIND / SELECT

        /// <summary>
        /// totalRecords reports the full count, so a caller paging with pageIndex and pageSize can
        /// work out how many pages exist.
        /// </summary>
        MembershipUserCollection GetAllUsers(int pageIndex, int pageSize, out int totalRecords);

        MembershipUserCollection GetAllUsers(out int totalRecords);

        MembershipUserCollection GetAllUsers();

        /// <summary>
        /// The DataSet overloads differ only in how the user is given: identity profile, IPrincipal
        /// or username.
        /// </summary>
        DataSet GetAllUsersDataSet(MITEBEX_IIdentityProfile identity);

        DataSet GetAllUsersDataSet(IPrincipal identity);

        DataSet GetAllUsersDataSet(string username);
        
        #endregion

        #region UPDATE

        void UpdateUser(MembershipUser user);

        void UpdateUser(string username, string email, bool isApproved, string comment, string rolesCSV);

        /// <summary>
        /// Unlike the void overload above, this one also takes a password and an array of roles,
        /// and returns a bool.
        /// </summary>
        bool UpdateUser(string username, string password, string email, bool isApproved, string comment, string[] roles);

        bool SetUserApprovation(string username, bool isApproved);
        #endregion
        #endregion

    }
    #endregion

}

/*
 * A mapping key is evaluated against the users who match a name fragment, and the result is
 * returned as a DataSet. The constructor checks and stores the membership and role subsystems, the
 * mapping, the key and the search string, and these stay fixed afterwards.
 * FindAuthorizedMappingDataSetBySearchString reads every membership user and keeps those whose
 * names contain the search string. It wraps each kept user in an identity profile tied to the role
 * provider and passes the list to the mapping, which builds the DataSet.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Security.Principal;
using System.Web.Security;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Membership
{
    /// <summary>
    /// This class allows to evaluate a mapping against a specific latout
    /// </summary>
    public class MITEBEX_MembershipAuthorizationEvaluator
    {
        #region MEMBERS
        //This is the ref to the MITEBEX_IMembershipSubSystem in use
        private readonly MITEBEX_IMembershipSubSystem _msss;

        //This is the ref to the MITEBEX_IRoleSubSystem in use
        private readonly MITEBEX_IRoleSubSystem _rsss;

        //This is the ref to the mapping of authorizations currently being evaluated
        private readonly MITEBEX_IAuthorizationMapping _authMapp;

        //This is the key used to evaluate the mapping
        private readonly string _mappingKey = String.Empty;

        //This string is used to search LIKE into the Identity names
        private readonly string _searchString = String.Empty;
        #endregion

        #region PROPERTIES
        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator MembershipSubSystem
        /// Returns the ref to the MITEBEX_IMembershipSubSystem in use
        /// </summary>
        public MITEBEX_IMembershipSubSystem MembershipSubSystem {get{return this._msss;}}

        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator RoleSubSystem
        /// Returns the ref to the MITEBEX_IRoleSubSystem in use
        /// </summary>
        public MITEBEX_IRoleSubSystem RoleSubSystem {get{return this._rsss;}}

        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator AuthorizationMappings
        /// Returns the authorization mappings in use
        /// </summary>
        public MITEBEX_IAuthorizationMapping AuthorizationMappings { get { return this._authMapp; } }

        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator MappingKey
        /// Returns the mapping key in use
        /// </summary>
        public string MappingKey { get { return this._mappingKey; } }

        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator SearchString
        /// Gets the search string used when filtering the users
        /// </summary>
        public string SearchString { get {return this._searchString; } }
        #endregion

        #region CONSTRUCTORS
        /// <summary>
        /// MITEBEX_MembershipAuthorizationEvaluator constructor
        /// </summary>
        /// <param name="m"></param>
        /// <param name="r"></param>
        /// <param name="a"></param>
        /// <param name="mk"></param>
        /// <param name="searchString"></param>
        public MITEBEX_MembershipAuthorizationEvaluator(MITEBEX_IMembershipSubSystem m, MITEBEX_IRoleSubSystem r, MITEBEX_IAuthorizationMapping a, string mk, string searchString)
        {
            // Each argument is checked and then stored in turn, so the first invalid argument
            // raises its own numbered exception before any later argument is looked at.
            if (m == null)
                throw new MITEBEX_ArgumentNullException(770, "m", "Cannot generate a new MITEBEX_MembershipAuthorizationEvaluator without a valid MITEBEX_MembershipSubSystem");
            this._msss = m;

            if (r == null)
                throw new MITEBEX_ArgumentNullException(771, "r", "Cannot generate a new MITEBEX_MembershipAuthorizationEvaluator without a valid MITEBEX_RoleSubSystem");
            this._rsss = r;
            
            if (a == null)
                throw new MITEBEX_ArgumentNullException(772, "a", "Cannot generate a new MITEBEX_MembershipAuthorizationEvaluator without a valid MITEBEX_AuthorizationMapping");
            this._authMapp = a;

            // The mapping key must pass MITEBEX_Utils.HasReadableContent, because it is the only input
            // the mapping receives besides the identities.
            if (!MITEBEX_Utils.HasReadableContent(mk))
                throw new MITEBEX_ArgumentException(773, "Cannot generate a new MITEBEX_MembershipAuthorizationEvaluator without a valid mapping key", "mk");
            this._mappingKey = mk;

            // The search string is not validated. A value that fails HasReadableContent turns off
            // name filtering later.
            this._searchString = searchString;
        }
        #endregion

        #region PUBLIC FUNCTIONS
        /// <summary>
        /// FindAuthorizedMappingDataSetBySearchString
        /// Returns the result of the mapping evaluation as a DataSet
        /// </summary>
        /// <returns></returns>
        public DataSet FindAuthorizedMappingDataSetBySearchString()
        {
            //Retrieve the list of users
            MembershipUserCollection users = _msss.GetAllUsers();

            //Copy the list of users into an array of IIdentityProfile
            List<MITEBEX_IIdentityProfile> identities = new List<MITEBEX_IIdentityProfile>();

            //We cycle the users, and only add the qualifying ones
            MITEBEX_IdentityProfile currIdentity;
            // All users returned by GetAllUsers are scanned. If the search string has readable
            // content, a user is kept when the name contains it, ignoring case under the invariant
            // culture; for example, "an" matches "Anna" and "JOAN". Otherwise every user is kept.
            foreach (MembershipUser currUser in users)
            {
                //we only process the users whose name satisfies the search string
                if ((!MITEBEX_Utils.HasReadableContent(this._searchString)) || (currUser.UserName.IndexOf(this._searchString, StringComparison.InvariantCultureIgnoreCase) >= 0))
                {
                    // Each profile is built from the user name and the role subsystem's provider,
                    // which ties the mapping's evaluation to that role provider.
                    currIdentity = new MITEBEX_IdentityProfile(currUser.UserName, this._rsss.Provider);
                    // The identities keep the order of the membership collection. An empty list is
                    // still passed on to the mapping.
                    identities.Add(currIdentity);
                }
            }
                            
            //Evaluates the result set
            return this._authMapp.EvaluateAuthorizationsAsDataSet(this._mappingKey, identities);
        }
        #endregion
    }
}

namespace FenreTix.Classes.Membership
{
	#region using directives
	using System;
	using System.Data;
	using System.Web;
	using System.Web.Security;
	using System.Configuration.Provider;
	using System.Security.Principal;
	using System.Security.Cryptography;

	using log4net;

	using FenreTix.Classes.Security;
	using FenreTix.Classes.Services;
	using FenreTix.Classes.Utils;
	using FenreTix.Classes.Xml;
	#endregion
	/// <summary>
	/// A base subsystem from which other subsystems may be derived. This subsystem provides the provider instance
	/// to its dependent classes. Clients defining subsystems to be used in an MITEBEX_ObjectFactory are stated to manage
	/// (create, destroy, etc.) and monitor (log status, code data, etc.) a specific provider
	/// </summary>
	/// <typeparam name="T"></typeparam>
	public class MITEBEX_ProviderBaseSubSystem<T> : MITEBEX_Service, MITEBEX_IProviderBaseSubSystem<T> where T : ProviderBase
	{
		/// <summary>
		/// Gets the provider on which this class is designed to work
		/// </summary>
		public T Provider
		{
			get
			{
				return this._provider;
			}
		}

		/// <summary>
		/// Represents a read-only backing field for the provider generic type instance
		/// </summary>
		private readonly T _provider = default(T);

		/// <summary>
		/// Sets up the MITEBEX_ProviderBaseSubSystem class
		/// </summary>
		/// <param name="owner"></param>
		/// <param name="provider"></param>
		public MITEBEX_ProviderBaseSubSystem(MITEBEX_IService owner, T provider) : base(owner)
		{
			if (provider == null)
			{
				throw new MITEBEX_ArgumentNullException(777, "provider", "Cannot allocate a membership subsystem without a valid " + typeof(T).FullName + " provider");
			}
			else
			{
				this._provider = provider;
			}
		}

		#region MITEBEX_IService implementation
		/// <summary>
		/// Provides a descriptive name for this service. The name may be used for log4net loggers and data source nodes for instance
		/// </summary>
		public override string Name
		{
			get
			{
				return typeof(T).Name + " subsystem";
			}
		}
		#endregion
	}

	/// <summary>
	/// A sub system targeted at providing the basic methods for keeping track of users, their roles, handling user validation, etc
	/// </summary>
	public class MITEBEX_MembershipSubSystem : MITEBEX_ProviderBaseSubSystem<MembershipProvider>, MITEBEX_IMembershipSubSystem
	{
		/// <summary>
		/// Holds a read-only reference to the role subsystem instance
		/// </summary>
		private readonly MITEBEX_RoleSubSystem _rsss = null;

		/// <summary>
		/// Sets up the  MembershipSubSystem class
		/// </summary>
		/// <exception cref="MITEBEX_InvalidOperationException"></exception>
		/// <param name="o"></param>
		/// <param name="p"></param>
		public MITEBEX_MembershipSubSystem(MITEBEX_IService o, MembershipProvider p) : base(o, p)
		{
			this._rsss = FindService<MITEBEX_RoleSubSystem>();
			
			if (this._rsss == null)
			{
				throw new MITEBEX_InvalidOperationException(774, "Cannot allocate a " + this.GetType() + ", since a " + typeof(MITEBEX_RoleSubSystem) + " was not found");
			}
		}

		#region MITEBEX_IMembershipSubSystem implementation
		/// <summary>
		/// Sets whether a user specified by username is approved or not (true/false)
		/// </summary>
		/// <param name="username"></param>
		/// <param name="isApproved"></param>
		/// <returns></returns>
		public bool SetUserApprovation(string username, bool isApproved)
		{
			int totalRowsExpected = 0;

			MembershipUserCollection muc = this.Provider.FindUsersByName(username, 0, Int32.MaxValue, out totalRowsExpected);

			if (muc == null)
			{
				return false;
			}
			else
			{
				foreach (MembershipUser mu in muc)
				{
					mu.IsApproved = isApproved;
					
					this.Provider.UpdateUser(mu);
				}

				return true;
			}
		}

		/// <summary>
		/// Creates a user
		/// </summary>
		/// <param name="username"></param>
		/// <param name="password"></param>
		/// <param name="email"></param>
		/// <param name="passwordQuestion"></param>
		/// <param name="passwordAnswer"></param>
		/// <param name="isApproved"></param>
		/// <param name="providerUserKey"></param>
		/// <param name="status"></param>
		/// <returns></returns>
		public MembershipUser CreateUser(string username, string password, string email, string passwordQuestion, string passwordAnswer, bool isApproved, Object providerUserKey, out MembershipCreateStatus status)
		{
			return this.Provider.CreateUser(username, password, email, passwordQuestion, passwordAnswer, isApproved, providerUserKey, out status);
		}
		
		/// <summary>
		/// Deletes an existing user with allDataRelated as bonus
		/// </summary>
		/// <exception cref="MITEBEX_ArgumentException"></exception>
		/// <param name="username"></param>
		/// <param name="deleteAllRelatedData"></param>
		/// <returns></returns>
		public bool DeleteUserExtended(string username, bool deleteAllRelatedData)
		{
			if (MITEBEX_IdentityProfile.UsernameSA.Equals(username))
			{
				throw new MITEBEX_ArgumentException(775, "Cannot delete the " + username + " username");
			}
			else
			{
				return this.Provider.DeleteUser(username, deleteAllRelatedData);
			}
		}

		/// <summary>
		/// Deletes an existing user
		/// </summary>
		/// <exception cref="MITEBEX_ArgumentException"></exception>
		/// <param name="username"></param>
		/// <returns></returns>
		public bool DeleteUser(string username)
		{
			if (MITEBEX_IdentityProfile.UsernameSA.Equals(username))
			{
				throw new MITEBEX_ArgumentException(776, "Cannot delete the " + username + " username");
			}
			else
			{
				return this.Provider.DeleteUser(username, true);
			}
		}

		/// <summary>
		/// Gets all users from a specific record index, showing up to pageSize records, and gets the total records available in this store
		/// </summary>
		/// <param name="pageIndex"></param>
		/// <param name="pageSize"></param>
		/// <param name="totalRecords"></param>
		/// <returns></returns>
		public MembershipUserCollection GetAllUsers(int pageIndex, int pageSize, out int totalRecords)
		{
			return this.Provider.GetAllUsers(pageIndex, pageSize, out totalRecords);
		}

		/// <summary>
		/// Gets all users and fetches the total records available in this store on the process
		/// </summary>
		/// <param name="totalRecords"></param>
		/// <returns></returns>
		public MembershipUserCollection GetAllUsers(out int totalRecords)
		{
			return this.Provider.GetAllUsers(0, 1500, out totalRecords);
		}

		/// <summary>
		/// Gets all users, up to the first 1500 records
		/// </summary>
		/// <returns></returns>
		public MembershipUserCollection GetAllUsers()
		{
			int totalRecords = 0;
			
			return this.Provider.GetAllUsers(0, 1500, out totalRecords);
		}

		/// <summary>
		/// Gets all users information within a data set using a username as the sender
		/// </summary>
		/// <param name="username"></param>
		/// <returns></returns>
		public DataSet GetAllUsersDataSet(string username)
		{
			MITEBEX_IIdentityProfile profile = MITEBEX_IdentityProfileFactory.GetNewInstance(username, this, true);

			return this.GetAllUsersDataSet(profile);
		}

		/// <summary>
		/// Gets all users information within a data set using a principal as the sender
		/// </summary>
		/// <param name="identity"></param>
		/// <returns></returns>
		public DataSet GetAllUsersDataSet(IPrincipal identity)
		{
			MITEBEX_IIdentityProfile profile = MITEBEX_IdentityProfileFactory.GetNewInstance(identity, this, true);

			return this.GetAllUsersDataSet(profile);
		}

		/// <summary>
		/// Gets all users information within a data set using a MITEBEX_IdentityProfile as the sender
		/// </summary>
		/// <exception cref="MITEBEX_ArgumentNullException"></exception>
		/// <param name="identity"></param>
		/// <returns></returns>
		public DataSet GetAllUsersDataSet(MITEBEX_IIdentityProfile identity)
		{
			if (identity == null)
			{
				throw new MITEBEX_ArgumentNullException(1342, "identity", "Cannot get the users dataset using a null identity");
			}
			else
			{
				DataSet ds = new DataSet("usersDS");

				DataTable dt = new DataTable("usersTable");

				dt.Columns.Add("username", typeof(System.String));
				dt.Columns.Add("email", typeof(System.String));
				dt.Columns.Add("isApproved", typeof(System.Boolean));
				dt.Columns.Add("authCode", typeof(System.String));
				dt.Columns.Add("emailConfirmed", typeof(System.Boolean));
				dt.Columns.Add("comment", typeof(System.String));
				dt.Columns.Add("rolesCSV", typeof(System.String));
				dt.Columns.Add("canEdit", typeof(System.Boolean));
				dt.Columns.Add("canDelete", typeof(System.Boolean));
				
				MembershipUserCollection muc = this.GetAllUsers();

				if (muc == null || muc.Count == 0)
				{
					ds.Tables.Add(dt);

					return ds;
				}
				else
				{
					MITEBEX_XmlMembershipProvider xmmp = (MITEBEX_XmlMembershipProvider)this.Provider;

					foreach (MembershipUser mu in muc)
					{	
						if (mu != null)
						{
							MITEBEX_XmlUser xu = xmmp.GetUserInternal(mu.UserName);
						
							if (xu != null)
							{
								DataRow dr = dt.NewRow();
								
								dr["username"] = xu.UserName;
								dr["email"] = xu.Email;
								dr["isApproved"] = xu.IsApproved;
								dr["authCode"] = xu.AuthCode;
								dr["emailConfirmed"] = xu.EmailConfirmed;
								dr["comment"] = xu.Comment;

								string[] roles = this._rsss.GetRolesForUser(xu.UserName);

								dr["rolesCSV"] = MITEBEX_Utils.GetCSV(roles);

								dr["canEdit"] = (xu.UserName != MITEBEX_IdentityProfile.UsernameSA && mu.UserName != identity.Username);
								dr["canDelete"] = (xu.UserName != MITEBEX_IdentityProfile.UsernameSA && mu.UserName != identity.Username);
								
								dt.Rows.Add(dr);
							}
						}
					}

					ds.Tables.Add(dt);

					return ds;
				}
			}
		}

		/// <summary>
		/// Updates the user using a membership user object. Normally up to 4 fields may change at one time email, is approved, password, comment, so be wary
		/// with the target store you are using - some services support sub-selections, others do not
		/// </summary>
		/// <param name="user"></param>
		public void UpdateUser(MembershipUser user)
		{
			this.Provider.UpdateUser(user);
		}

		public void UpdateUser(string username, string email, bool isApproved, string comment, string rolesCSV)
		{
			string[] roles = MITEBEX_Utils.SplitForTrimmedContents(rolesCSV, new char[]{ ',' });

			this.UpdateUser(username, String.Empty, email, isApproved, comment, roles);
		}

		/// <summary>
		/// Updates an existing user with the provider
		/// </summary>
		/// <param name="username"></param>
		/// <param name="password"></param>
		/// <param name="email"></param>
		/// <param name="isApproved"></param>
		/// <param name="comment"></param>
		/// <param name="roles"></param>
		/// <returns></returns>
		public bool UpdateUser(string username, string password, string email, bool isApproved, string comment, string[] roles)
		{
			bool hasChanged = false;
			
			MembershipUser u = this.Provider.GetUser(username, false);
			
			if (u == null)
			{
				return false;
			}

			u.IsApproved = isApproved;
			u.Comment = comment;
			u.Email = email;

			if (MITEBEX_Utils.HasReadableContent(password))
			{
				string oldPassword = u.GetPassword();

				if (oldPassword != password)
				{
					hasChanged = u.ChangePassword(oldPassword, password);
				}
			}

			this.UpdateUser(u);

			this._rsss.UpdateUserRoles(username, roles);

			return hasChanged;
		}
		#endregion
	}

	/// <summary>
	/// A subsystem class targeted at providing basic methods for keeping track of roles.
	/// </summary>
	public class MITEBEX_RoleSubSystem : MITEBEX_ProviderBaseSubSystem<RoleProvider>, MITEBEX_IRoleSubSystem
	{
		/// <summary>
		/// Sets up the RoleSubSystem class
		/// </summary>
		/// <param name="o"></param>
		/// <param name="p"></param>
		public MITEBEX_RoleSubSystem(MITEBEX_IService o, RoleProvider p) : base(o, p)
		{
		}
		#region MITEBEX_IRoleSubSystem implementation
		/// <summary>
		/// Deletes a role
		/// </summary>
		/// <exception cref="MITEBEX_ArgumentException"></exception>
		/// <param name="roleName"></param>
		public void DeleteRole(string roleName)
		{
			if (MITEBEX_IdentityProfile.RoleAdministrators.Equals(roleName))
			{
				throw new MITEBEX_ArgumentException(778, "Cannot delete the " + roleName + " role");
			}
			else
			{
				this.Provider.DeleteRole(roleName, true);
			}
		}

		/// <summary>
		/// Creates a role based on its roleName
		/// </summary>
		/// <param name="roleName"></param>
		public void CreateRole(string roleName)
		{
			this.Provider.CreateRole(roleName);
		}

		/// <summary>
		/// Gets all roles associated with a given username
		/// </summary>
		/// <param name="username"></param>
		/// <returns></returns>
		public string[] GetRolesForUser(string username)
		{
			return this.Provider.GetRolesForUser(username);
		}

		/// <summary>
		/// Gets all roles
		/// </summary>
		/// <returns></returns>
		public string[] GetAllRoles()
		{
			return this.Provider.GetAllRoles();
		}

		/// <summary>
		/// Gets all roles within a data set
		/// </summary>
		/// <returns></returns>
		public DataSet GetAllRolesDataSet()
		{
			string[] roles = this.GetAllRoles();

			DataSet ds = new DataSet("rolesDS");

			DataTable dt = new DataTable("rolesTable");

			dt.Columns.Add("roleName", typeof(System.String));

			foreach (string s in roles)
			{
				DataRow dr = dt.NewRow();

				dr["roleName"] = s;

				dt.Rows.Add(dr);
			}

			ds.Tables.Add(dt);

			return ds;
		}

		/// <summary>
		/// Replaces the roles of an existing user with the given existing roles
		/// </summary>
		/// <param name="username"></param>
		/// <param name="roles"></param>
		/// <returns></returns>
		public bool UpdateUserRoles(string username, string[] roles)
		{
			string[] uName = new string[]{username};

			string[] allRoles = this.Provider.GetAllRoles();

			foreach (string r in allRoles)
			{
				if (this.Provider.IsUserInRole(username, r))
				{
					this.Provider.RemoveUsersFromRoles(uName, new string[]{r});
				}
			}

			foreach (string r in roles)
			{
				if (this.Provider.RoleExists(r))
				{
					this.Provider.AddUsersToRoles(uName, new string[]{r});
				}
			}

			return true;
		}
		#endregion
	}
}

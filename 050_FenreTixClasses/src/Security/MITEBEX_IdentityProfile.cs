/*
 * A user's name and role list, serializable to XML, with fixed conventions for anonymous users and
 * for the super administrator. The name is trimmed on construction, and an empty name or "?"
 * counts as anonymous. Roles come from a RoleProvider, a single string or any sequence, and
 * entries failing MITEBEX_Utils.HasReadableContent are dropped. Anonymous profiles may not receive
 * roles from a sequence, while the single-role constructor does not check this. Role checks and
 * the sa check are exact, case-sensitive string comparisons.
 */
using System;
using System.Web.Security;
using System.Security.Principal;
using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Membership;


namespace FenreTix.Classes.Security
{
    [Serializable()]
    public class MITEBEX_IdentityProfile : MITEBEX_XmlSerializableDeserializable,
        MITEBEX_IIdentityProfile, MITEBEX_IHasCodeString
    {
		#region tag names ---------------------------------------
    	private const string _usernameTagName = "username";
        private const string _rolesTagName = "roles";
        #endregion

    	#region const members-------------------------------------
    	/// <summary>
    	/// Used as the user name of anonymous profiles; see IsAnonymous, NeverEmptyUsername and
    	/// CreateAnonymousUser.
    	/// </summary>
    	public const string AnonymousEntities = "?";
        public const string AllEntities = "*";
        #endregion

        #region data members-------------------------------------
        private string _username = string.Empty;
        private MITEBEX_XmlSerializableStringList _roles = new MITEBEX_XmlSerializableStringList();    
        #endregion

        #region properties----------------------------------------

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public bool IsInRoleAdministrators
        {
            get 
			{ 
				return IsInRole(RoleAdministrators); 
			}
        }
		
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public bool IsSA
        {
            get 
			{ 
				return Username == UsernameSA; 
			}
        }
		
		public static string RoleAdministrators
		{
			get { return "Administrators"; }
		}
		
		public static string UsernameSA
		{
			get { return "sa"; }
		}
		 
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public bool IsAnonymous
        {
            get 
			{ 
				// Both forms count: a profile built from an empty name and one built by
				// CreateAnonymousUser with "?" are equally anonymous.
				return _username == AnonymousEntities || string.IsNullOrEmpty(_username); 
			}
        }
		
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.PrimaryKey)]
        public string Username
        {
            get { return _username; }
            set { _username = value; }
        }
        
		[MITEBEX_DataInterfaceField(MITEBEX_Direction.InOut, MITEBEX_KeyType.PrimaryKey)]
        public string NeverEmptyUsername
        {
            // Maps both anonymous forms to "?", so an empty user name never leaves this property.
            get { return IsAnonymous ? AnonymousEntities : Username; }
        }
		
        public string[] Roles
        {
            get { return _roles.ToArray(); }
        }
        
		[MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public string RolesCSV
        {
            get { return MITEBEX_Utils.GetCSV(Roles); }
        }

        #endregion       

        #region ctors ------------------------------------
		public MITEBEX_IdentityProfile()
		{}
		
        public MITEBEX_IdentityProfile(string username) : this()
		{
			// The converted name is trimmed, so surrounding spaces never reach Username and cannot
			// defeat the IsSA or IsAnonymous comparisons.
			_username = MITEBEX_Utils.SafeCastToString(username).Trim();
		}

		public MITEBEX_IdentityProfile(string username, RoleProvider roleProvider) : this(username)
        {
			if (roleProvider == null) throw new MITEBEX_ArgumentNullException(723, "roleProvider", "Cannot initialize an identity descriptor without a valid Role Provider");
			// The roles are looked up with the untrimmed username argument, while the profile
			// stores the trimmed one.
			LoadRoles(roleProvider.GetRolesForUser(username));
        }

        public MITEBEX_IdentityProfile(string username, string role) : this(username)
        {
			// There is no anonymity check here, unlike in LoadRoles, so an anonymous profile can
			// hold this one role.
			if (MITEBEX_Utils.HasReadableContent(role)) _roles.Add(role); 
        }

        public MITEBEX_IdentityProfile(string username, IEnumerable<string> roles) : this(username)
        {
			LoadRoles(roles);
        }
        #endregion
		
		#region statics ------------------
		public static MITEBEX_IdentityProfile CreateSuperAdministrator()
		{
			return new MITEBEX_IdentityProfile(UsernameSA, RoleAdministrators);
		}
		
		public static MITEBEX_IdentityProfile CreateAnonymousUser()
		{
			return new MITEBEX_IdentityProfile(AnonymousEntities);
		}
		#endregion
		
        #region methods------------------------------------
		/// <summary>
		/// The anonymity check sits inside the loop, so it only fires when the sequence yields at
		/// least one item. For example, ("", new string[0]) succeeds and ("", {"Users"}) throws
		/// 724. So does ("", {""}), even though that entry would have been dropped.
		/// </summary>
		private void LoadRoles(IEnumerable<string> roles)
		{
			if (roles != null)
            {
                foreach (string role in roles)
                {
                    if (IsAnonymous) throw new MITEBEX_ArgumentException(724, "If the username is not specified, the given roles list must be null too");
                    if (MITEBEX_Utils.HasReadableContent(role)) _roles.Add(role);
                }
            }

		}

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _username, _usernameTagName, MITEBEX_TypeSerializationMode.XmlInjection);
            SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, _roles, _rolesTagName, MITEBEX_TypeSerializationMode.XmlInjection);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            // Unlike in the constructors, the name read here is not trimmed, and the roles are not
            // checked against anonymity.
            _username = SerializationProcessor.FromParentXmlNode_String(nodo, _usernameTagName, string.Empty);
            _roles = SerializationProcessor.FromParentXmlNode_IXmlDeserializable(nodo, _rolesTagName, new MITEBEX_XmlSerializableStringList());
        }

        public bool IsInRole(string role)
        {
            // Linear, case-sensitive scan, so "administrators" does not match "Administrators".
            foreach (string s in _roles)
            {
                if (role == s) return true;
            }

            return false;
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.PrimaryKey)]
        public string CodeString
        {
            get { return Username; }
            set { Username = value; }
        }

        public override string ToString()
        {
            // Anonymous profiles show a resource text instead of the raw "?" or empty name.
            return IsAnonymous ? TalteLor.Properties.Resources.MITEBEX_IdentityProfile_AnonymousUser : Username;
        }
        #endregion    
    }
}

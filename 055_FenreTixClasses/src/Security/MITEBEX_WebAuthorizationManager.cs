/*
 * Implements the authorization manager on top of per-key web security managers. Every method
 * builds a fresh manager from the injected factory for the given key, forwards its call and
 * returns the result unchanged. Nothing is cached between calls, so each read or write works on
 * whatever the new manager loads for that key. Every method except the XML setter first checks
 * that the factory exists. When it is missing, the method throws an exception with its own code,
 * naming the key and any user or role.
 */
using System;
using System.Data;
using System.Web.Configuration;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
	public class MITEBEX_WebAuthorizationManager
		: MITEBEX_IAuthorizationManager
	{
		#region Properties

		/// <summary>
		/// Assigned once in the constructor and never replaced. Because null is accepted there, a
		/// missing factory is noticed only when a method runs.
		/// </summary>
		private readonly MITEBEX_IWebFolderAuthorizationRulesManagerFactory _webSecurityManagerFactory;

		#endregion

		/// <summary>
		/// The factory is stored as given, with no check, so construction never fails.
		/// </summary>
		public MITEBEX_WebAuthorizationManager(MITEBEX_IWebFolderAuthorizationRulesManagerFactory wsmf)
		{
			_webSecurityManagerFactory = wsmf;
		}

		#region MITEBEX_IAuthorizationManager Members

		/// <summary>
		/// The key enters the message through SafeCastToString instead of direct concatenation. The
		/// document comes from a manager created for this call alone.
		/// </summary>
		public XmlDocument GetAuthorizationRulesXmlDocument(MITEBEX_ICode key)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(154, "Cannot " +
				                                             "get " +
				                                             " the authorization " +
				                                             "rules for the given" +
				                                             " key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " since the web security manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetAuthorizationRulesXmlDocument();
		}

		/// <summary>
		/// This method has no up-front factory check. Any failure from the factory, the manager or
		/// the XML write is wrapped in a MITEBEX_Exception with code 155 that keeps the original as
		/// its inner exception. A null factory therefore also ends up as code 155 instead of an
		/// invalid-operation exception.
		/// </summary>
		public void SetAuthorizationRulesXmlDocument(MITEBEX_ICode key, XmlDocument xml)
		{
			try
			{
				var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
				wsm.SetAuthorizationRulesXmlDocument(xml);
			}
			catch (Exception ex)
			{
				throw new MITEBEX_Exception(155,
				                        "Unable to set the new authorization rules for the " +
				                        "given key " + MITEBEX_Utils.SafeCastToString(key), ex);
			}
		}

		/// <summary>
		/// The rules array is the manager's own result, passed through without filtering or copying
		/// here.
		/// </summary>
		public AuthorizationRule[] GetAuthorizationRules(MITEBEX_ICode key)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(156, "Cannot " +
				                                             "get " +
				                                             "the " +
				                                             "authorization " +
				                                             "rules for the " +
				                                             "given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetAuthorizationRules();
		}

		/// <summary>
		/// The whole array is handed to the manager in one call. This class does not merge it with
		/// rules that already exist for the key, so any merging is up to the manager.
		/// </summary>
		public void SetAuthorizationRules(MITEBEX_ICode key, AuthorizationRule[] rules)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(157, "Cannot " +
				                                             "set " +
				                                             "the " +
				                                             "authorization " +
				                                             "rules for the " +
				                                             "given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			wsm.SetAuthorizationRules(rules);
		}

		/// <summary>
		/// This check throws the general MITEBEX_Exception with code 158, not the invalid-operation
		/// type used by the other methods. Callers that catch only that type will miss it here.
		/// </summary>
		public DataSet GetAllUsersAuthorizationsDataSet(MITEBEX_ICode key)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_Exception(158,
				                        "Unable to get all users authorization dataset" +
				                        " for the given key " +
				                        MITEBEX_Utils.SafeCastToString(key) +
				                        " since the " +
				                        "web security manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetAllUsersAuthorizationsDataSet();
		}

		/// <summary>
		/// This overload takes a single action value. The overload further down takes three
		/// separate flags instead, and both reach the manager unchanged.
		/// </summary>
		public void SetUserAuthorization(MITEBEX_ICode key, string username, MITEBEX_AuthorizationAction authorizationAction)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(159, "Cannot " +
				                                             "set the user " +
				                                             "authorization " +
				                                             "for the given" +
				                                             " key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and username '" + username +
				                                             "' since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			wsm.SetUserAuthorization(username, authorizationAction);
		}

		/// <summary>
		/// The username is concatenated straight into the message, so a null name shows as empty
		/// quotes, for example "and username ''".
		/// </summary>
		public MITEBEX_AuthorizationAction GetUserAuthorization(MITEBEX_ICode key, string username)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(160, "Cannot " +
				                                             "get " +
				                                             "the user " +
				                                             "authorization " +
				                                             "for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and " +
				                                             "username '" + username + "' " +
				                                             "since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetUserAuthorization(username);
		}

		/// <summary>
		/// The per-role counterpart of the users dataset. It throws code 161 when the factory is
		/// missing and otherwise returns the manager's dataset for this key.
		/// </summary>
		public DataSet GetAllRolesAuthorizationsDataSet(MITEBEX_ICode key)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(161, "Cannot " +
				                                             "get " +
				                                             "all roles " +
				                                             "authorization" +
				                                             " dataset for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetAllRolesAuthorizationsDataSet();
		}

		/// <summary>
		/// The role and action are forwarded unchanged. Each call creates its own manager, so two
		/// settings in a row go through two separate managers for the same key.
		/// </summary>
		public void SetRoleAuthorization(MITEBEX_ICode key, string role, MITEBEX_AuthorizationAction authorizationAction)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(162, "Cannot " +
				                                             "set the " +
				                                             "role " +
				                                             "authorization " +
				                                             "for the " +
				                                             "given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and role '" + role + "' since " +
				                                             "the web security manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			wsm.SetRoleAuthorization(role, authorizationAction);
		}

		/// <summary>
		/// This method returns the role's single action value. The three Is...Role checks below ask
		/// the same question one state at a time.
		/// </summary>
		public MITEBEX_AuthorizationAction GetRoleAuthorization(MITEBEX_ICode key, string role)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(163, "Cannot " +
				                                             "set " +
				                                             "the " +
				                                             "role " +
				                                             "authorization" +
				                                             " for the " +
				                                             "given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and role '" + role + "' since " +
				                                             "the web security manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.GetRoleAuthorization(role);
		}

		/// <summary>
		/// Checking allowed, denied and unspecified for one role takes three calls, which means
		/// three factory calls and three managers. Reading GetRoleAuthorization once answers the
		/// same question with a single manager.
		/// </summary>
		public bool IsRoleAllowed(MITEBEX_ICode key, string role)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(164, "Cannot " +
				                                             "check " +
				                                             "if " +
				                                             "role '" + role + "' " +
				                                             "is allowed for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " since the web " +
				                                             "security manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsRoleAllowed(role);
		}

		/// <summary>
		/// The user-side allowed check works the same way as IsRoleAllowed. It fails with code 165
		/// when the factory is missing.
		/// </summary>
		public bool IsUserAllowed(MITEBEX_ICode key, string username)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(165, "Cannot " +
				                                             "check the user " +
				                                             "authorization " +
				                                             "for the given " +
				                                             "key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and username '" + username +
				                                             "' since the " +
				                                             "web security " +
				                                             "manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsUserAllowed(username);
		}

		/// <summary>
		/// The message embeds the role in quotes. A null role yields '' and not an exception while
		/// the message is built.
		/// </summary>
		public bool IsRoleDenied(MITEBEX_ICode key, string role)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(166, "Cannot " +
				                                             "check the role " +
				                                             "authorization " +
				                                             "for the given " +
				                                             "key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and " +
				                                             "role '" + role + "' since the web " +
				                                             "security manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsRoleDenied(role);
		}

		/// <summary>
		/// The denied check for a user is forwarded as is. It fails with code 167 when the factory
		/// is missing.
		/// </summary>
		public bool IsUserDenied(MITEBEX_ICode key, string username)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(167, "Cannot " +
				                                             "check the user " +
				                                             "authorization for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and username '" + username + "' " +
				                                             "since the web security manager " +
				                                             "factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsUserDenied(username);
		}

		/// <summary>
		/// The result comes entirely from the manager. This class adds no default when the role has
		/// no rule.
		/// </summary>
		public bool IsRoleUnspecified(MITEBEX_ICode key, string role)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(168, "Cannot " +
				                                             "check the role " +
				                                             "authorization " +
				                                             "for the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and role '" + role + "' since " +
				                                             "the web security " +
				                                             "manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsRoleUnspecified(role);
		}

		/// <summary>
		/// Same pattern as IsRoleUnspecified, for a username, with code 169.
		/// </summary>
		public bool IsUserUnspecified(MITEBEX_ICode key, string username)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(169, "Cannot " +
				                                             "check the user " +
				                                             "authorization for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and username '" + username + "' " +
				                                             "since the web security " +
				                                             "manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			return wsm.IsUserUnspecified(username);
		}

		/// <summary>
		/// The three flags are forwarded exactly as given. Any rule about which combinations are
		/// valid belongs to the manager, not to this class.
		/// </summary>
		public void SetUserAuthorization(MITEBEX_ICode key, string username, bool isAllowed, bool isDenied, bool isUnspecified)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(170, "Cannot " +
				                                             "set the user " +
				                                             "authorization for " +
				                                             "the given key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and username '" + username + "' " +
				                                             "since the web security " +
				                                             "manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			wsm.SetUserAuthorization(username, isAllowed, isDenied, isUnspecified);
		}

		/// <summary>
		/// The role counterpart of the three-flag user setter. It fails with code 171 when the
		/// factory is missing.
		/// </summary>
		public void SetRoleAuthorization(MITEBEX_ICode key, string role, bool isAllowed, bool isDenied, bool isUnspecified)
		{
			if (_webSecurityManagerFactory == null)
			{
				throw new MITEBEX_InvalidOperationException(171, "Cannot " +
				                                             "set the role " +
				                                             "authorization " +
				                                             "for the given " +
				                                             "key " +
				                                             MITEBEX_Utils.SafeCastToString(key) +
				                                             " and role '" + role + "' since the" +
				                                             " web security " +
				                                             "manager factory is null");
			}
			var wsm = _webSecurityManagerFactory.GetNewWebSecurityManager(key);
			wsm.SetRoleAuthorization(role, isAllowed, isDenied, isUnspecified);
		}

		#endregion
	}
}

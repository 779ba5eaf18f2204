/*
 * Restricts a control to top administrators by chaining onto the logged-in check, which guarantees
 * a non-null Identity before the role test reads it.
 */
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Security;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.Web
{
	/// <summary>Provides a standard check of the controls working context and of the logged-in users's authorizations as a base class for all the derived controls</summary>
	/// <remarks>This base class does implement only the appropriate SecurityCheck calls and has not any kind of visualization features</remarks>
	public abstract class MITEBEX_SuperAdminOnlyBaseUserControl : MITEBEX_LoggedInBaseUserControl
	{
		/// <summary>Provides a concrete security-context check</summary>
		/// <exception cref="MITEBEX_SecurityException">If the given identity is not matching one of the root administrators</exception>
		protected override void CheckSecurityContext()
		{
			//Only the root administrators can see this kind of information
			base.CheckSecurityContext();
			// Access passes if either flag is true and fails with security exception 1162 only
			// when the identity is neither in the administrators role nor SA; for example IsSA
			// true with no administrator role still passes.
			if (!Identity.IsInRoleAdministrators && !Identity.IsSA) throw new MITEBEX_SecurityException(1162L, "The access to this control is restricted to highest administrative levels");
		}
	}
}

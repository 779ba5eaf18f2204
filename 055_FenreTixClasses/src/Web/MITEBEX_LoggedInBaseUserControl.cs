/*
 * Requires a logged-in user: the inherited security check runs first, then a null Identity raises
 * security exception 1161, so derived controls can rely on Identity being set once the check
 * passes.
 */
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Web
{
	/// <summary>Provides a standard security/context control check of the logged-in role as a base class for all the derived RoleLogged-in controls</summary>
	public abstract class MITEBEX_LoggedInBaseUserControl : MITEBEX_BaseUserControl
	{
		protected override void CheckSecurityContext()
		{
			//First let's check that the standard security check have passed
			base.CheckSecurityContext();
			//Then we check that we are really logged in and not operating in anonymous/unlogged mode
			if (Identity == null) throw new MITEBEX_SecurityException(1161L, "Cannot show this control without a valid Identity");
		}
	}
}

/*
 * Web control that shows the current user's roles from the configured role provider, as a labelled
 * list inside a div. It renders nothing, not even the div tags, when there is no provider, no
 * identity or no role.
 */
using System.ComponentModel;
using System.Security;
using System.Security.Principal;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenbeLix.Properties;

namespace FenreTix.Classes.Security.Controls
{
	[SecuritySafeCritical]
	[ToolboxData("<{0}:MITEBEX_UserRoles runat=server/>"), DefaultProperty("FormatString"), Bindable(false)]
	public sealed class MITEBEX_UserRoles : WebControl
	{
		protected override HtmlTextWriterTag TagKey
		{
			get
			{
				return HtmlTextWriterTag.Div;
			}
		}

		protected override void Render(HtmlTextWriter writer)
		{
			// Each of these gates reads HasRoles again, so the role provider is queried once more
			// for every render step.
			if (HasRoles)
			{
				base.Render(writer);
			}
		}

		public override void RenderBeginTag(HtmlTextWriter writer)
		{
			if (HasRoles)
			{
				base.RenderBeginTag(writer);
			}
		}

		public override void RenderEndTag(HtmlTextWriter writer)
		{
			if (HasRoles)
			{
				base.RenderEndTag(writer);
			}
		}

		protected override void RenderContents(HtmlTextWriter writer)
		{
			base.RenderContents(writer);
			if (!HasRoles) { return; }
			writer.Write(Resources.MITEBEX_LoginAndRoles_Roles);
			writer.RenderBeginTag(HtmlTextWriterTag.Ul);
			// For roles Admin and Editor the output is the label followed by
			// <ul><li>Admin</li><li>Editor</li></ul>.
			string[] roles = UserRoles;
			foreach (var role in roles)
			{
				writer.RenderBeginTag(HtmlTextWriterTag.Li);
				writer.Write(role);
				writer.RenderEndTag();
			}
			writer.RenderEndTag();
		}

		#region Private properties

		private bool HasRoles
		{
			get
			{
				string[] roles = UserRoles;
				return roles != null && roles.Length > 0;
			}
		}

		private IIdentity Identity
		{
			get
			{
				if (Page.User == null)
				{
					return null;
				}
				return Page.User.Identity;
			}
		}

		private string[] UserRoles
		{
			get
			{
				// The Identity property only guards the null cases. The roles themselves are
				// looked up by the identity's name.
				return Roles.Provider == null || Identity == null
				       	? null
				       	: Roles.Provider.GetRolesForUser(Page.User.Identity.Name);
			}
		}

		#endregion
	}
}

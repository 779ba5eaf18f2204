/*
 * Base for notification user controls. It carries a notifications service that callers assign and
 * a role subsystem that is looked up on first use. Its working-context check fails with code 284
 * when no notifications service has been set.
 */
using System.Web.UI;
using FenreTix.Classes.Membership;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Notifications
{
	public class MITEBEX_BaseNotificationsUserControl : MITEBEX_BaseUserControl
	{
		public MITEBEX_NotificationsService NotificationsService
		{
			get { return _notificationsService; }
			set { _notificationsService = value; }
		}

		private MITEBEX_NotificationsService _notificationsService;

		public MITEBEX_IRoleSubSystem RoleSubSystem
		{
			get
			{
				// A null lookup result is not cached, so FindService runs again on the next access
				// until it returns something.
				if (_lazyRoleSubSystem == null)
				{
					_lazyRoleSubSystem = FindService<MITEBEX_RoleSubSystem>();
				}
				return _lazyRoleSubSystem;
			}
		}

		// Cache of RoleSubSystem
		private MITEBEX_IRoleSubSystem _lazyRoleSubSystem;

		protected override void CheckWorkingContext()
		{
			base.CheckWorkingContext();
			if (NotificationsService == null)
			{
				throw new MITEBEX_WorkingContextException(284,
				                                      "Cannot initialize without a valid messaging subsystem");
			}
		}
	}
}

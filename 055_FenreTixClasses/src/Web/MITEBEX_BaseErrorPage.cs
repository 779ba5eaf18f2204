/*
 * Base for error pages that, on load, e-mail the pending server error to tech support and then
 * clear it. The mail is sent under a super-administrator identity created once per page instance,
 * using the singleton core.
 */
using System;
using System.Web.UI;
using FenreTix.Classes.Security;
using FenreTix.Classes.SystemCore;

namespace FenreTix.Classes.Web
{
	/// <summary>Provides a root infrastructure to any kind of error page and become the preferred starting point task for new developers to get the basic behaviour</summary>
	/// <remarks>On load it notifies the last server error to the tech support, skipping HttpException errors, and then clears it</remarks>
	public abstract class MITEBEX_BaseErrorPage : Page, MITEBEX_IHasWebSystemCore
	{
		/// <summary>Identity used when sending the error notification</summary>
		private readonly MITEBEX_IIdentityProfile _identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();


		#region MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore> Members

		/// <summary>Gives access to the system core instance to discover all of the attached services</summary>
		/// <remarks>Review the content of the singleton SystemCore Static Object</remarks>
		public MITEBEX_IWebSystemCore SystemCore { get { return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore; } }

		#endregion

		#region Error managment methods

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			//We want to log this error
			try {
				// Exactly HttpException is skipped; any other type, derived ones included, is
				// reported.
				MITEBEX_ErrorEmailSender.Execute(this, this.SystemCore, this.Server, this.Context, this._identity, "Page error", new Type[] { typeof(System.Web.HttpException) });
			}
			catch (Exception ecc) {
				// Any failure while reporting is written to the console and swallowed, so the
				// error page still renders.
				Console.WriteLine(GetType() + ".OnLoad (errore inatteso):" + ecc);
				//This should never happen !
			}
			finally {
				// Runs even when reporting fails, so the error is always cleared.
				Server.ClearError();
			}
		}

		#endregion
	}
}

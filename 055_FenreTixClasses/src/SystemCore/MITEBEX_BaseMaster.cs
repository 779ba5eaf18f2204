/*
 * Base master page that exposes the singleton core, its service lookups and a per-request identity
 * to content pages. Lookups forward to the core and return null, or default(T), while no core is
 * attached. OnLoad treats a missing core as an error. LogError either redirects to the page's
 * ErrorPage or replaces the buffered output with the message inside an HTML comment.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Web;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.SystemCore
{
	/// <summary>Provides an implementation strategy in order to let every new created master page derive from it to get automatic management
	/// for common interfaces</summary>
	public abstract class MITEBEX_BaseMaster : MasterPage, MITEBEX_IHasWebSystemCore, MITEBEX_IServiceProvider, MITEBEX_IHasApplicationLocationDescriptor
	{
		/// <summary>Log4Net Framework default handler</summary>
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BaseMaster));

		/// <summary>Gives access to the runtime identity profile informations for the current user</summary>
		/// <remarks>This object is not cached via Session because it's cheap to regenerate and because it could depend from several different constantly changing factors</remarks>
		private MITEBEX_IIdentityProfile _lazyIdentity;
		/// <summary>
		/// Cached after the first lookup that returns a value; a null result is looked up again on
		/// the next access.
		/// </summary>
		private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;

		#region MITEBEX_IMasterWithSystemCore Members

		/// <summary>This member follow the standard logged component interface. Never forget it !</summary>
		public MITEBEX_IWebSystemCore SystemCore { get { return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore; } }

		/// <summary>Provides access to the identity profile of the current request's user, created on first access</summary>
		public MITEBEX_IIdentityProfile Identity
		{
			get
			{
				// Built once per master instance, and so once per request, from Context.User and
				// the current core.
				if (_lazyIdentity == null) _lazyIdentity = MITEBEX_IdentityProfileFactory.GetNewInstance(this.Context.User, this.SystemCore, false);
				return _lazyIdentity;
			}
		}

		public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor
		{
			get
			{
				// While no core is attached FindService returns null, so this property returns
				// null too.
				if (_lazyApplicationLocationDescriptor == null) _lazyApplicationLocationDescriptor = FindService<MITEBEX_ApplicationLocationDescriptor>();
				return _lazyApplicationLocationDescriptor;
			}
		}
		#endregion

		protected void LogError(Exception ecc0)
		{
			if (ecc0 != null) {
				// log4net receives the exception only while a core is attached; the string
				// overload below always runs, with a fixed message.
				if (this.SystemCore != null) _log.Error("LogError", ecc0);
				LogError("Unexpected error");
			}
			else {
				// A null exception still produces output, with a fixed message.
				LogError("Unexpected error and null exception reference");
			}
		}

		protected void LogError(string message)
		{
			// A non-empty ErrorPage wins, and the message is then not written anywhere;
			// Response.Redirect(string) ends the response, so no later code runs in this request.
			if (this.Page.ErrorPage.NotNullNotEmpty()) Response.Redirect(this.Page.ErrorPage);
			else {
				// Clearing discards the output buffered so far before the message is written as an
				// HTML comment.
				Response.Clear();
				Response.Write("<!--" + HttpUtility.HtmlEncode(message) + "-->");
			}
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			//We note this case with an error if we're executed without a Core attached somehow
			if (this.SystemCore == null) {
				// Without a core the page either redirects to its ErrorPage or writes this text as
				// a comment.
				LogError("The core is null");
			}
		}

		#region MITEBEX_IMasterWithSystemCore Members

		/// <summary>Represents a place-holder for the service class requested</summary>
		/// <remarks>This method just provides a way to easy the access via the interface</remarks>
		public MITEBEX_IService FindService(MITEBEX_ICode c)
		{
			// Each lookup below returns null without a core instead of dereferencing it, and
			// otherwise delegates unchanged.
			if (this.SystemCore == null) return null;
			return this.SystemCore.FindService(c);
		}

		/// <summary>Provides the list of the currently attached services</summary>
		public MITEBEX_IService[] GetAttachedServices()
		{
			if (this.SystemCore == null) return null;
			return this.SystemCore.GetAttachedServices();
		}
		/// <summary>Represents a place-holder for the service class requested</summary>
		/// <remarks>This method just provides a way to easy the access via the interface</remarks>
		public MITEBEX_IService FindService(Type t)
		{
			if (this.SystemCore == null) return null;
			return this.SystemCore.FindService(t);
		}

		/// <summary>Represents a place-holder for the service class requested</summary>
		/// <remarks>This method just provides a way to easy the access via the interface</remarks>
		public MITEBEX_IService FindService(String c)
		{
			if (this.SystemCore == null) return null;
			return this.SystemCore.FindService(c);
		}

		/// <summary>Represents a place-holder for the service class requested</summary>
		/// <remarks>This method just provides a way to easy the access via the interface</remarks>
		public T FindService<T>()
			where T : MITEBEX_IService
		{
			// default(T) is null for reference types.
			if (this.SystemCore == null) return default(T);
			return this.SystemCore.FindService<T>();
		}

		/// <summary>Represents a place-holder for the service class requested</summary>
		/// <remarks>This method just provides a way to easy the access via the interface</remarks>
		public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
		{
			if (this.SystemCore == null) return null;
			return this.SystemCore.FindService(match);
		}
		#endregion
	}
}

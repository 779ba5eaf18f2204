/*
 * Reports the request's last server error by e-mail. It reads the error and drops it if its exact
 * type is in the skip list. Otherwise it renders an XHTML description and sends it to the core's
 * ProductTechSupport through the service registered as "MITEBEX_EmailService". Each missing piece
 * (no error, no core, no recipient, no service) ends the call without sending anything.
 */
using System;
using System.Linq;
using System.Web;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Diagnostics;
using FenreTix.Classes.Messaging;
using FenreTix.Classes.Plugins;
using FenreTix.Classes.Security;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Web
{
	/// <summary>Standard code to be called from within Application_Error in order to send to the site's ProductTechSupport an email with the error's description</summary>
	/// <remarks>If there is no last error, or its type is one of the skipped exception types, it does nothing.
	/// If SystemCore or SystemCore.ProductTechSupport is null, or the email service is unavailable, it does nothing</remarks>
	public static class MITEBEX_ErrorEmailSender
	{
		///<summary>Sends an email to the website's tech support in order to report one or more application's errors detected</summary>
		public static void Execute(object sender, MITEBEX_IWebSystemCore SystemCore, HttpServerUtility server, HttpContext Context, MITEBEX_IIdentityProfile identity, string errorContext, Type[] skippedExceptionTypes)
		{
			//We filter out some kinds of exception that we don't want to notify
			Exception lastError = server.GetLastError();

			if (lastError != null) {
				// Contains compares exact runtime types, so a subclass of a listed type is still
				// reported.
				if (!skippedExceptionTypes.Contains(lastError.GetType())) {

					//We get the error description that we want to include in the final email
					string errorDescription = MITEBEX_ErrorDescriptionGenerator.GetXhtmlDescription(SystemCore, Context, lastError, true);

					//We prepare the email only if there is a tech support to send it to
					if (SystemCore != null && SystemCore.ProductTechSupport != null) {

						//We get an handle to the email service
						MITEBEX_MessagingSubSystem messaging = (MITEBEX_MessagingSubSystem)SystemCore.FindService("MITEBEX_EmailService");

						//Since the messaging sub-system could be null i.e. unavailable let's verify it before proceeding
						if (messaging != null) {
							//We set the email subject
							string subject = string.Format("{0} on '{1}' of type '{2}'", errorContext, sender.GetType().Name, lastError.GetType().Name);
							// With errorContext "Page error", a sender of type ErrorPage and an
							// InvalidOperationException, the subject reads: Page error on
							// 'ErrorPage' of type 'InvalidOperationException'.
							string fromDisplayName = "ApplicationError";
							// The message goes to ProductTechSupport with the fixed display name
							// and the caller's identity; errorDescription was built before the
							// recipient check, so it is computed even when nothing is sent.
							messaging.SendMessage(SystemCore.ProductTechSupport, null, null, fromDisplayName, subject, errorDescription, false, null, identity, true);
						}
					}
				}
			}
		}


	}
}

/*
 * Builds an XHTML definition list that describes an error and its surroundings for diagnostic
 * output. The list covers the exception chain, the innermost exception's chain, the HTTP request,
 * response and session, general runtime information and the system core's properties. Each section
 * depends on its own input and sits in its own try/catch, so a property that throws adds an error
 * item and the remaining sections are still produced. Headings become <dt> elements, and values
 * become <dd> items built by GetInfoItem, which converts each value to text and encodes it unless
 * the caller supplies ready markup.
 */
namespace FenreTix.Classes.Web
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Reflection;
    using System.Threading;
    using System.Web;
    using System.Web.SessionState;
    using FenreTix.Classes.GenericInterfaces;
    using FenreTix.Classes.Reflection;
    using FenreTix.Classes.SystemCore;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Plugins;

    [SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses"), SuppressMessage("Microsoft.Design", "CA1052:StaticHolderTypesShouldBeSealed")]
    public static class MITEBEX_ErrorDescriptionGenerator
    {

        #region Methods

        /// <summary>
        /// lastError, context and core may each be null, and the matching sections are then
        /// omitted; with all three null the list holds only the general info. convertBreakLines
        /// picks XHTMLEncode over HttpUtility.HtmlEncode for every encoded item.
        /// </summary>
        public static string GetXhtmlDescription(MITEBEX_IWebSystemCore core, HttpContext context, Exception lastError, bool convertBreakLines)
        {
            string str = "<dl>";
            if (lastError != null)
            {
                // A failure part-way through keeps the heading and any items already appended,
                // followed by an error item carrying the exception message.
                try
                {
                    str += GetInfoHeading("LAST ERROR HIERARCHY STRUCTURE");
                    str += GetMultiLevelExceptionDescription(lastError, convertBreakLines);
                }
                catch (Exception ex)
                {
                    str += GetInfoItem("ERROR RETRIEVING 'LAST ERROR' INFO: ", ex.Message, true, convertBreakLines);
                }

                // GetBaseException returns the innermost exception, so for an exception with no
                // inner one this section repeats the first; for an outer exception wrapping an
                // inner one it shows only the inner one at LEVEL 0.
                var baseException = lastError.GetBaseException();
                if (baseException != null)
                {
                    try
                    {
                        str += GetInfoHeading("BASE EXCEPTION HIERARCHY STRUCTURE");
                        str += GetMultiLevelExceptionDescription(baseException, convertBreakLines);
                    }
                    catch (Exception ex)
                    {
                        str += GetInfoItem("ERROR RETRIEVING 'BASE EXCEPTION' INFO: ", ex.Message, true, convertBreakLines);
                    }
                }
            }

            if (context != null)
            {
                if (context.Request != null)
                {
                    try
                    {
                        str += GetInfoHeading("CONTEXT.REQUEST");
                        HttpRequest request = context.Request;
                        // Url and Url Referrer are HTML-encoded here and wrapped in link markup,
                        // so GetInfoItem gets htmlEncode false to keep that markup from being
                        // encoded a second time.
                        str += GetInfoItem("Url", MITEBEX_UtilsHTML.GetLink(HttpUtility.HtmlEncode(MITEBEX_Utils.SafeCastToString(request.Url))), false, convertBreakLines);
                        str += GetInfoItem("Url Referrer", MITEBEX_UtilsHTML.GetLink(HttpUtility.HtmlEncode(MITEBEX_Utils.SafeCastToString(request.UrlReferrer))), false, convertBreakLines);
                        // The remaining request values go through GetInfoItem's encoding, since
                        // values such as the user agent, host name and languages come from the
                        // client.
                        str += GetInfoItem("Application Path", request.ApplicationPath, true, convertBreakLines);
                        str += GetInfoItem("App Relative Current Execution File Path", request.AppRelativeCurrentExecutionFilePath, true, convertBreakLines);
                        str += GetInfoItem("Physical Application Path", request.PhysicalApplicationPath, true, convertBreakLines);
                        str += GetInfoItem("Type", request.RequestType, true, convertBreakLines);
                        str += GetInfoItem("User Agent", request.UserAgent, true, convertBreakLines);
                        str += GetInfoItem("User Host Address", request.UserHostAddress, true, convertBreakLines);
                        str += GetInfoItem("User Host Name", request.UserHostName, true, convertBreakLines);
                        // The client's language list is joined into one comma-separated value by
                        // GetCSV.
                        str += GetInfoItem("User Languages", MITEBEX_Utils.GetCSV(request.UserLanguages), true, convertBreakLines);
                        // Object, boolean and enum values such as Browser are turned into text by
                        // SafeCastToString inside GetInfoItem.
                        str += GetInfoItem("Browser", request.Browser, true, convertBreakLines);
                        str += GetInfoItem("Is Authenticated", request.IsAuthenticated, true, convertBreakLines);
                        str += GetInfoItem("Is Local", request.IsLocal, true, convertBreakLines);
                    }
                    catch (Exception ex)
                    {
                        str += GetInfoItem("ERROR RETRIEVING 'CONTEXT.REQUEST' INFO: ", ex.Message, true, convertBreakLines);
                    }
                }
                if (context.Response != null)
                {
                    try
                    {
                        str += GetInfoHeading("CONTEXT.RESPONSE");
                        HttpResponse response = context.Response;
                        str += GetInfoItem("Redirect Location", response.RedirectLocation, true, convertBreakLines);
                        str += GetInfoItem("Status", response.Status, true, convertBreakLines);
                        str += GetInfoItem("Status Code", response.StatusCode, true, convertBreakLines);
                        str += GetInfoItem("Status Description", response.StatusDescription, true, convertBreakLines);
                        str += GetInfoItem("Content Type", response.ContentType, true, convertBreakLines);
                        str += GetInfoItem("Content Encoding", response.ContentEncoding, true, convertBreakLines);
                    }
                    catch (Exception ex)
                    {
                        str += GetInfoItem("ERROR RETRIEVING 'CONTEXT.RESPONSE' INFO: ", ex.Message, true, convertBreakLines);
                    }
                }
                // Session is null when session state is unavailable for the request, so the
                // section is skipped instead of throwing.
                if (context.Session != null)
                {
                    try
                    {
                        str += GetInfoHeading("CONTEXT.SESSION");
                        HttpSessionState session = context.Session;
                        str += GetInfoItem("Code Page", session.CodePage, true, convertBreakLines);
                        str += GetInfoItem("Cookie Mode", session.CookieMode, true, convertBreakLines);
                        str += GetInfoItem("Count", session.Count, true, convertBreakLines);
                        str += GetInfoItem("Is Cookieless", session.IsCookieless, true, convertBreakLines);
                        str += GetInfoItem("Is New Session", session.IsNewSession, true, convertBreakLines);
                        str += GetInfoItem("LCID", session.LCID, true, convertBreakLines);
                        str += GetInfoItem("Session ID", session.SessionID, true, convertBreakLines);
                        str += GetInfoItem("Timeout", session.Timeout, true, convertBreakLines);
                        str += GetInfoItem("Mode", session.Mode, true, convertBreakLines);
                    }
                    catch (Exception ex)
                    {
                        str += GetInfoItem("ERROR RETRIEVING 'CONTEXT.SESSION' INFO: ", ex.Message, true, convertBreakLines);
                    }
                }
            }
            try
            {
                // This section is produced whatever the inputs; Date uses local time.
                str += GetInfoHeading("GENERAL INFO");
                str += GetInfoItem("Date", DateTime.Now, true, convertBreakLines);
                str += GetInfoItem("CurrentCulture", CultureInfo.CurrentCulture, true, convertBreakLines);
                str += GetInfoItem("CurrentUICulture", CultureInfo.CurrentUICulture, true, convertBreakLines);
                str += GetInfoItem("Entry Assembly", MITEBEX_AssemblyHelper.GetEntryAssembly(false), true, convertBreakLines);
                str += GetInfoItem("Entry Assembly Location", MITEBEX_AssemblyHelper.GetEntryAssemblyLocation(false), true, convertBreakLines);
            }
            catch (Exception ex)
            {
                str += GetInfoItem("ERROR RETRIEVING 'GENERAL.INFO' INFO: ", ex.Message, true, convertBreakLines);
            }
            if (core != null)
            {
                try
                {
                    str += GetInfoHeading("CORE");
                    str += GetInfoItem("Name", core.Name, true, convertBreakLines);
                    str += GetInfoItem("Code", core.Code, true, convertBreakLines);
                    // The four contact entries are listed only when set; the other core properties
                    // are always listed with whatever text SafeCastToString produces.
                    if (core.ProductCustomer != null)
                    {
                        str += GetInfoItem("Product Customer", core.ProductCustomer, true, convertBreakLines);
                    }
                    if (core.ProductDeveloper != null)
                    {
                        str += GetInfoItem("Product Developer", core.ProductDeveloper, true, convertBreakLines);
                    }
                    if (core.ProductReseller != null)
                    {
                        str += GetInfoItem("Product Reseller", core.ProductReseller, true, convertBreakLines);
                    }
                    if (core.ProductTechSupport != null)
                    {
                        str += GetInfoItem("Product TechSupport", core.ProductTechSupport, true, convertBreakLines);
                    }
                    str += GetInfoItem("Product Trademark", core.ProductTrademark, true, convertBreakLines);
                    str += GetInfoItem("Product Version", core.ProductVersion, true, convertBreakLines);
                    str += GetInfoItem("Product Credits", core.ProductCredits, true, convertBreakLines);
                    str += GetInfoItem("Product Copyright", core.ProductCopyright, true, convertBreakLines);
                    str += GetInfoItem("Enabled", core.Enabled, true, convertBreakLines);
                    str += GetInfoItem("DebugMode", core.DebugMode, true, convertBreakLines);
                    str += GetInfoItem("DesignMode", core.DesignMode, true, convertBreakLines);
                    str += GetInfoItem("Identity", core.Identity, true, convertBreakLines);
                    str += GetInfoItem("Start Date Time", core.StartDateTime, true, convertBreakLines);
                    str += GetInfoItem("Uptime", core.Uptime, true, convertBreakLines);
                    str += GetInfoItem("Safe Execution Mode State", core.SafeExecutionModeState, true, convertBreakLines);
                    str += GetInfoItem("Alive Sessions Counter", core.AliveSessionsCounter, true, convertBreakLines);
                    str += GetInfoItem("Total Sessions Counter", core.TotalSessionsCounter, true, convertBreakLines);
                }
                catch (Exception ex)
                {
                    str += GetInfoItem("ERROR RETRIEVING 'CORE' INFO: ", ex.Message, true, convertBreakLines);
                }
            }
            // The closing tag is appended after all sections, including any error items, so the
            // list stays well formed.
            str += "</dl>";
            return str;
        }

        /// <summary>
        /// Walks the InnerException chain from objErr and numbers each level from 0: an
        /// HttpException wrapping an IOException yields LEVEL 0 for the HttpException and LEVEL 1
        /// for the IOException. The loop ends when InnerException is null, and a null objErr gives
        /// an empty string.
        /// </summary>
        private static string GetMultiLevelExceptionDescription(Exception objErr, bool convertBreakLines)
        {
            string str = string.Empty;
            Exception exception = objErr;
            int level = 0;
            for (; exception != null; exception = exception.InnerException)
            {
                string infoHeading = string.Format(CultureInfo.InvariantCulture, "EXCEPTION (LEVEL {0})", level);
                str += GetExceptionDescription(exception, convertBreakLines, infoHeading);
                level++;
            }
            return str;
        }


        private static string GetExceptionDescription(Exception objErr, bool convertBreakLines, string infoHeading)
        {
            string str = string.Empty;
            str += GetInfoHeading(infoHeading);
            // ErrorCode is read only for HttpException and listed ahead of the fields shared by
            // all exceptions.
            if (objErr is HttpException)
            {
                str += GetInfoItem("ErrorCode", ((HttpException)objErr).ErrorCode, true, convertBreakLines);
            }
            str += GetInfoItem("Error type", objErr.GetType().FullName, true, convertBreakLines);
            str += GetInfoItem("Error Message", objErr.Message, true, convertBreakLines);
            str += GetInfoItem("Error Source", objErr.Source, true, convertBreakLines);
            str += GetInfoItem("Stack Trace", objErr.StackTrace, true, convertBreakLines);
            return str;
        }

        /// <summary>
        /// The heading text is inserted without encoding; every caller passes fixed text.
        /// </summary>
        private static string GetInfoHeading(string value)
        {
            return ("<dt>" + value + "</dt>");
        }

        /// <summary>
        /// The name is inserted as given, and the value is encoded only when htmlEncode is set:
        /// with convertBreakLines it goes through XHTMLEncode, otherwise through
        /// HttpUtility.HtmlEncode, which turns "a&lt;b" into "a&amp;lt;b".
        /// </summary>
        private static string GetInfoItem(string name, object value, bool htmlEncode, bool convertBreakLines)
        {
            string str = MITEBEX_Utils.SafeCastToString(value);
            string displayValue = htmlEncode ? (convertBreakLines ? MITEBEX_UtilsHTML.XHTMLEncode(str) : HttpUtility.HtmlEncode(str)) : str;
            return ("<dd><strong>" + name + ":</strong> " + displayValue + "</dd>");
        }

        #endregion

    }
}

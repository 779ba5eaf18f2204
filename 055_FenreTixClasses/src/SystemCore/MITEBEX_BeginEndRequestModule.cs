/*
 * HTTP module that times requests. BeginRequest stamps the start time into the per-request Items
 * collection. For HTML .aspx responses that are not redirects, EndRequest reports the elapsed time
 * both as a "TimeSpan" response header and as an HTML comment appended to the body. Both handlers
 * log and swallow any exception, so the timing never fails a request.
 */
namespace FenreTix.Classes.SystemCore
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Web;

    using log4net;

    using FenreTix.Classes.Utils;

    public class MITEBEX_BeginEndRequestModule : MITEBEX_HttpModule
    {

        #region Static Fields

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BeginEndRequestModule));

        private const string beginRequestTimeKey = "beginRequestTime";

        #endregion

        #region Methods

        public override void Init(HttpApplication application)
        {
            application.BeginRequest += new EventHandler(Application_BeginRequest);
            application.EndRequest += new EventHandler(Application_EndRequest);
        }

        public override string Name
        {
            get { return "BeginEndRequestModule"; }
        }

        private static void Application_BeginRequest(Object source, EventArgs e)
        {
            try
            {
                HttpApplication application = (HttpApplication)source;
                HttpContext context = application.Context;

                // Stored in context.Items, so the value lives only for this request and is read
                // back in Application_EndRequest.
                context.Items[beginRequestTimeKey] = DateTime.Now;
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        private static void Application_EndRequest(Object source, EventArgs e)
        {
            try
            {
                HttpApplication application = (HttpApplication)source;
                HttpContext context = application.Context;
                // Only an exact "text/html" content type, a response without a redirect location
                // and a path ending in .aspx in any letter case get annotated; anything else
                // leaves the response untouched.
                if (application.Context.Response.ContentType != "text/html")
                {
                    return;
                }
                if (MITEBEX_Utils.HasReadableContent(application.Context.Response.RedirectLocation))
                {
                    return;
                }
                if (!application.Context.Request.Url.AbsolutePath.ToLower().EndsWith(".aspx"))
                {
                    return;
                }
                // A start of 10:00:00.000 and an end of 10:00:00.250 give the header
                // 00:00:00.2500000 and the comment "timespan=250ms"; if no start time was stored,
                // the unboxing throws and is logged below.
                var beginRequestTime = (DateTime)(context.Items[beginRequestTimeKey]);
                var timeSpan = DateTime.Now - beginRequestTime;
                application.Context.Response.AppendHeader("TimeSpan", timeSpan.ToString());
                context.Response.Write("<!-- EndRequest (timespan=" + timeSpan.TotalMilliseconds + "ms): -->");
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        #endregion

    }

}

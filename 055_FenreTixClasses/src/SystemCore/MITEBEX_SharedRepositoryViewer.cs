#region Using directives

using System;
using System.Web;

using log4net;

using FenreTix.Classes.SharedRepository;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;
using FenreTix.Classes.Xml;

#endregion

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// Classe base per gli handler che restituiscono un item dello shared repository,
    /// identificato dal parametro "CodeString" della query string.<br/>
    /// </summary>

    public abstract class MITEBEX_SharedRepositoryViewer : MITEBEX_BaseHttpHandler
    {
        /// <summary>
        /// Recupera l'item dallo shared repository.<br/>
        /// </summary>
        protected object GetSharedRepositoryItem(HttpContext context)
        {
            MITEBEX_SharedRepositoryService posts = this.FindService<MITEBEX_SharedRepositoryService>();
            if (posts == null)
            {
                throw new NotSupportedException("Cannot retrieve an instance of type MITEBEX_SharedRepositorySubSystem");
            }

            string code = MITEBEX_Utils.SafeCastToString(context.Request.QueryString["CodeString"]); //Questo è il code 
            object reply = posts.Pop(code);
            return reply;
        }
    }
}

namespace FenreTix.Classes.Services
{
    /// <summary>
    /// Restituisce l'item dello shared repository come documento HTML.<br/>
    /// </summary>

    public class MITEBEX_SharedRepositoryViewer_HTMLDOMString : MITEBEX_SharedRepositoryViewer
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_SharedRepositoryViewer_HTMLDOMString));
                
        /// <summary>
        /// Scrive l'item nella risposta come text/html.<br/>
        /// </summary>
        public override void ProcessRequest(HttpContext context)
        {
            try
            {
                base.ProcessRequest(context);
                context.Response.Clear();

                object item = this.GetSharedRepositoryItem(context);
                String content = MITEBEX_Utils.SafeCastToString(item);

                context.Response.ContentType = "text/html";
                context.Response.Write(content);
            }
            catch (Exception e)
            {
                _log.Error(e);
                context.Response.ContentType = "text/plain";
                context.Response.Write(e.Message);
            }

        }
    }

    /// <summary>
    /// Restituisce l'item dello shared repository come documento XHTML.<br/>
    /// </summary>

    public class MITEBEX_SharedRepositoryViewer_XHTMLDOMString : MITEBEX_SharedRepositoryViewer
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_SharedRepositoryViewer_XHTMLDOMString));

        /// <summary>
        /// Scrive l'item nella risposta come application/xhtml+xml.<br/>
        /// </summary>
        public override void ProcessRequest(HttpContext context)
        {
            try
            {
                base.ProcessRequest(context);
                context.Response.Clear();

                object item = this.GetSharedRepositoryItem(context);
                String content = MITEBEX_Utils.SafeCastToString(item);

                context.Response.ContentType = "application/xhtml+xml";
                context.Response.Write(content);
            }
            catch (Exception e)
            {
                _log.Error(e);
                context.Response.ContentType = "text/plain";
                context.Response.Write(e.Message);
            }

        }

    }

    /// <summary>
    /// Restituisce l'item dello shared repository come documento XML.<br/>
    /// </summary>

    public class MITEBEX_SharedRepositoryViewer_XMLDOMString : MITEBEX_SharedRepositoryViewer
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_SharedRepositoryViewer_XMLDOMString));

        /// <summary>
        /// Scrive l'item nella risposta come text/xml.<br/>
        /// </summary>
        public override void ProcessRequest(HttpContext context)
        {
            try
            {
                base.ProcessRequest(context);
                context.Response.Clear();

                object item = this.GetSharedRepositoryItem(context);
                String content = MITEBEX_Utils.SafeCastToString(item);

                context.Response.ContentType = "text/xml";
                context.Response.Write(content);
            }
            catch (Exception e)
            {
                _log.Error(e);
                context.Response.ContentType = "text/plain";
                context.Response.Write(e.Message);
            }

        }
    }
}

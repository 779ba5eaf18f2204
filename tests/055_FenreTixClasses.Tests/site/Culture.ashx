<%@ WebHandler Language="C#" Class="CultureHandler" %>
using System.Threading;
using System.Web;
using FenreTix.Classes.SystemCore;

// Answers the culture the base handler chose for the request (?CultureName=..., kept in the session) and the user.
public class CultureHandler : MITEBEX_BaseHttpHandler
{
    public override void ProcessRequest(HttpContext context)
    {
        base.ProcessRequest(context);
        context.Response.ContentType = "text/plain";
        context.Response.Write(Thread.CurrentThread.CurrentUICulture.Name + ";" + GetIdentity(context, true).Username);
    }
}

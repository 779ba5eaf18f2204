<%@ WebService Language="C#" Class="ExampleService" %>
using System.Web.Services;
using FenreTix.Classes.SystemCore;

// The library's SOAP service base (Login, LogOut, IsAuthenticated, EncryptionTest) with its status check.
[WebService(Namespace = "http://example.org/fenretix/")]
public class ExampleService : MITEBEX_BaseWebService
{
    [WebMethod(EnableSession = true)]
    public override bool CheckServiceStatus()
    {
        return SystemCore != null;
    }

    // Whole minutes left on the caller's forms ticket (0 without one).
    [WebMethod(EnableSession = true)]
    public int TicketMinutesLeft()
    {
        var id = Context.User == null ? null : Context.User.Identity as System.Web.Security.FormsIdentity;
        return id == null ? 0 : (int)(id.Ticket.Expiration - System.DateTime.Now).TotalMinutes;
    }
}

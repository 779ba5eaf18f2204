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
}

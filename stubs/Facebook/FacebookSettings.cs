// Stand-in for the Facebook C# SDK (v5): the address of the social network it talks to. The application setting
// "FacebookUrl" names it; it points at this machine, where stubs/FacebookGraph answers the login dialog and the Graph API.
using System.Configuration;

namespace Facebook
{
    public static class FacebookSettings
    {
        public static string BaseUrl = ConfigurationManager.AppSettings["FacebookUrl"] ?? "http://127.0.0.1:8096/";
    }
}

// Stand-in for the Facebook C# SDK (v5) FacebookOAuthResult: reads the result the login dialog hands back in the
// address it redirects to (access_token in the fragment, or error in the query or fragment).
using System;
using System.Web;

namespace Facebook
{
    public class FacebookOAuthResult
    {
        public bool IsSuccess { get { return !string.IsNullOrEmpty(AccessToken); } }

        public string AccessToken { get; private set; }

        public string Error { get; private set; }

        public static bool TryParse(Uri url, out FacebookOAuthResult result)
        {
            result = null;
            if (url == null)
                return false;
            var values = HttpUtility.ParseQueryString(url.Query);
            var fragment = HttpUtility.ParseQueryString(url.Fragment.TrimStart('#'));
            foreach (string key in fragment.AllKeys)
                if (key != null)
                    values[key] = fragment[key];
            if (values["access_token"] == null && values["error"] == null)
                return false;
            result = new FacebookOAuthResult
            {
                AccessToken = values["access_token"],
                Error = values["error"]
            };
            return true;
        }
    }
}

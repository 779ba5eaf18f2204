using System;
using System.Collections.Specialized;
using System.Web;

namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Builds an url, reading and writing its query string parameters by name.
    /// </summary>
    public class MITEBEX_UrlBuilder : UriBuilder
    {
        public MITEBEX_UrlBuilder(string url) : base(url) { }

        public MITEBEX_UrlBuilder(Uri url) : base(url) { }

        public MITEBEX_UrlBuilder(Uri baseUrl, string relativePath) : base(new Uri(baseUrl, relativePath)) { }

        /// <summary>
        /// The value of the query string parameter (null when it's missing); setting it adds or replaces the parameter.
        /// </summary>
        public string this[string name]
        {
            get { return HttpUtility.ParseQueryString(Query)[name]; }
            set
            {
                NameValueCollection q = HttpUtility.ParseQueryString(Query);
                q[name] = value;
                Query = q.ToString();
            }
        }

        public override string ToString()
        {
            return Uri.AbsoluteUri;
        }
    }
}

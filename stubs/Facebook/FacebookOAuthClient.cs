// Stand-in for the Facebook C# SDK (v5) FacebookOAuthClient: builds the address of the OAuth login dialog.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Facebook
{
    public class FacebookOAuthClient
    {
        public string ClientId { get; set; }

        public Uri RedirectUri { get; set; }

        public Uri GetLoginUrl(IDictionary<string, object> parameters)
        {
            var query = new Dictionary<string, object> { { "client_id", ClientId }, { "redirect_uri", RedirectUri } };
            foreach (var parameter in parameters)
                query[parameter.Key] = parameter.Value;
            return new Uri(FacebookSettings.BaseUrl.TrimEnd('/') + "/dialog/oauth?" +
                string.Join("&", query.Select(p => p.Key + "=" + Uri.EscapeDataString(Convert.ToString(p.Value)))));
        }
    }
}

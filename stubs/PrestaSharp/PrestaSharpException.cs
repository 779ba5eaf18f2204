// Stand-in for the PrestaSharp shop client library (an older, modified form not served by NuGet), written from
// its callers in 018, 043 and 056: the error a factory throws when the shop answers a request with an error.
using System;
using System.Net;

namespace PrestaSharp
{
    public class PrestaSharpException : ApplicationException
    {
        public HttpStatusCode StatusCode { get; private set; }

        public string ResponseContent { get; private set; }

        public PrestaSharpException(string message, HttpStatusCode statusCode, string responseContent, Exception innerException)
            : base(message, innerException)
        {
            StatusCode = statusCode;
            ResponseContent = responseContent;
        }
    }
}

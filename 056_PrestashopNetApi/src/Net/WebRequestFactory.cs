using log4net;
using Prestashop.Net.Api.Helper;
using Prestashop.Net.Api.Model;
using System;
using System.Configuration;
using System.Linq;
using System.Net;
using System.Text;

namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Produces valid HTTP request to send to a PrestaShop API endpoint.
    /// </summary>
    internal sealed class WebRequestFactory
    {
        #region Constants and Fields

        private static readonly ILog logger = LogManager.GetLogger(typeof(WebRequestFactory).Name);

        #endregion

        #region Methods

        /// <summary>
        /// Builds a new GET request.
        /// </summary>
        /// <param name="request">The generic request.</param>
        /// <param name="host">The host.</param>
        /// <param name="apiKey">The API key.</param>
        /// <returns>A new valid instance of <see cref="WebRequest" /></returns>
        internal WebRequest BuildNewGetRequest(GetRequest request, string host, string apiKey)
        {
            var uriBuilder = GetBaseUriBuilder(request.Path, host);

            request.Parameters.ForEach(
                parameter =>
                uriBuilder.Query += (uriBuilder.Query.Contains('?') ? "&" : string.Empty) + parameter.Item1 + "="
                                    + Uri.EscapeDataString(parameter.Item2.ToString()));

            if (uriBuilder.Query.StartsWith("??"))
            {
                uriBuilder.Query = uriBuilder.Query.TrimStart('?');
            }

            var webRequest = WebRequest.Create(uriBuilder.Uri);
            webRequest.Method = "GET";
            webRequest.ContentLength = 0;

            SetCredentials(webRequest, apiKey);
            return webRequest;
        }

        /// <summary>
        /// Builds a new POST request.
        /// </summary>
        /// <param name="request">The generic request.</param>
        /// <param name="host">The host.</param>
        /// <param name="apiKey">The API key.</param>
        /// <returns>A new valid instance of <see cref="WebRequest" /></returns>
        internal WebRequest BuildNewPostRequest(PostRequest request, string host, string apiKey)
        {
            return SerializeContentAndBuildRequest(request.Request, request.Path, WebRequestMethods.Http.Post, host, apiKey);
        }

        internal WebRequest BuildNewPostRequest(ImagePostRequest request, string host, string apiKey)
        {
            return BuildImageRequest(request, WebRequestMethods.Http.Post, host, apiKey);
        }

        /// <summary>
        /// Builds a new PUT request.
        /// </summary>
        /// <param name="request">The generic request.</param>
        /// <param name="host">The host.</param>
        /// <param name="apiKey">The API key.</param>
        /// <returns>A new valid instance of <see cref="WebRequest" /></returns>
        internal WebRequest BuildNewPutRequest(PutRequest request, string host, string apiKey)
        {
            return SerializeContentAndBuildRequest(request.Request, request.Path, WebRequestMethods.Http.Put, host, apiKey);
        }

        /// <summary>
        /// Builds a new DELETE request.
        /// </summary>
        /// <param name="request">The generic request.</param>
        /// <param name="host">The host.</param>
        /// <param name="apiKey">The API key.</param>
        /// <returns>A new valid instance of <see cref="WebRequest" /></returns>
        internal WebRequest BuildNewDeleteRequest(DeleteRequest request, string host, string apiKey)
        {
            var uriBuilder = GetBaseUriBuilder(request.Path, host);

            var webRequest = WebRequest.Create(uriBuilder.Uri);
            webRequest.Method = "DELETE";
            webRequest.ContentLength = 0;

            SetCredentials(webRequest, apiKey);
            return webRequest;
        }

        /// <summary>
        /// Sets the credentials to be passed to the Web Service as BASIC Authentication header.
        /// </summary>
        /// <param name="request">The <see cref="WebRequest" /> instance</param>
        /// <param name="apikey">The WS Key</param>
        private static void SetCredentials(WebRequest request, string apikey)
        {
            var intestazioneAuthWS = Convert.ToBase64String(Encoding.ASCII.GetBytes(apikey + ":"));
            request.Headers.Add(HttpRequestHeader.Authorization, "Basic " + intestazioneAuthWS);
            request.PreAuthenticate = false; // meglio gestirlo manualmente
        }

        /// <summary>
        /// Gets an skeleton URI builder containing the Web Service endpoint and base resource path
        /// The Query property will be empty.
        /// </summary>
        /// <param name="path">The resource path</param>
        /// <param name="host">The Web Service endpoint</param>
        /// <returns>Instance of UriBuilder with null or empty Query property</returns>
        private static UriBuilder GetBaseUriBuilder(string path, string host)
        {
            return new UriBuilder(host + path);
        }

        private static bool LogXmlSerializedEntities
        {
            get
            {
                var logSerialized = false;
                bool.TryParse(ConfigurationManager.AppSettings["logSentXml"], out logSerialized);
                return logSerialized;
            }
        }

        /// <summary>
        /// Serializes the provided request and builds a new <see cref="WebRequest" />.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <param name="path">The path.</param>
        /// <param name="method">The method.</param>
        /// <param name="host">The host.</param>
        /// <param name="apiKey">The API key.</param>
        /// <returns>
        /// A new valid instance of <see cref="WebRequest" />
        /// </returns>
        /// <exception cref="UriTooLongException">
        /// Thrown if the resulting URI is longer than 8000 characters.
        /// </exception>
        private static WebRequest SerializeContentAndBuildRequest(
            Request request, string path, string method, string host, string apiKey)
        {
            var uriBuilder = GetBaseUriBuilder(path, host);

            // Serializing it on a byte level preserves the native encoding.
            var serializedContent = Encoding.UTF8.GetString(SerializationHelper.Serialize(request));

            if (LogXmlSerializedEntities)
            {
                logger.Debug(("serializedContent ---> " + serializedContent));
                logger.Debug(("Uri.EscapeDataString(serializedContent) ---> " + Uri.EscapeDataString(serializedContent)));
            }

            uriBuilder.Query = "xml=" + Uri.EscapeDataString(serializedContent);

            // Check for URI longer than 8000 chars. IIS will reject anyway by returning a 400 Bad Request.
            if (uriBuilder.Uri.AbsoluteUri.Length > 8000)
            {
                throw new UriTooLongException();
            }

            logger.Debug(uriBuilder.Uri);

            var webRequest = WebRequest.Create(uriBuilder.Uri);
            webRequest.Method = method;
            webRequest.ContentLength = 0;

            SetCredentials(webRequest, apiKey);
            return webRequest;
        }

        private static WebRequest BuildImageRequest(ImageRequest request, string method, string host, string apikey)
        {
            var uriBuilder = GetBaseUriBuilder(request.Path, host);

            var encoding = Encoding.UTF8;
            var boundary = string.Format("{0:N}", Guid.NewGuid());

            var httpPost = (HttpWebRequest) WebRequest.Create(uriBuilder.Uri);

            var imageBytes = DrawingHelper.ToByteArray(request.Request);

            httpPost.Method = method;
            httpPost.AllowAutoRedirect = false;
            httpPost.ContentType = string.Format("multipart/form-data; boundary=----{0}", boundary);

            // Set the credentials
            SetCredentials(httpPost, apikey);

            // Write multipart with just the fields
            var preMultipart = string.Format("------{0}\r\nContent-Disposition: form-data; name=\"image\"; filename=\"image.jpg\" \r\nContent-Type: {1}; \r\n\r\n", boundary, DrawingHelper.GetContentType(request.Request));
            using (var requestStream = httpPost.GetRequestStream())
            {
                requestStream.Write(encoding.GetBytes(preMultipart), 0, encoding.GetByteCount(preMultipart));

                // Write the actual file
                requestStream.Write(imageBytes, 0, imageBytes.Length);

                // Finish off the multipart.
                var postMultipart = string.Format("\r\n------{0}--", boundary);
                requestStream.Write(encoding.GetBytes(postMultipart), 0, encoding.GetByteCount(postMultipart));
            }
            
            return httpPost;
        }

        #endregion
    }
}

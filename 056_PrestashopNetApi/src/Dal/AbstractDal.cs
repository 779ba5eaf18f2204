/*
 * Base class for data-access classes that send GET, POST, PUT and DELETE calls to a PrestaShop web
 * service. Each public-facing helper asks one shared factory to build a WebRequest from a request
 * object, host and API key, then passes it to one of two private senders. PerformRequest only
 * checks that the call succeeded and turns HTTP failures into service exceptions.
 * PerformRequestAndDeserializeResponse also reads the body, including error bodies, into a
 * Response and logs any PrestaShop errors it carries.
 */
namespace Prestashop.Net.Api.Dal
{
    using Helper;
    using log4net;
    using Net;
    using Model;
    using System;
    using System.Net;

    /// <summary>
    /// Implementa le funzionalità comuni per l'invio delle richieste.
    /// </summary>
    public abstract class AbstractDal
    {
        private static readonly ILog logger = LogManager.GetLogger(typeof(AbstractDal).Name);

        /// <summary>
        /// Static, so every subclass instance builds its requests through the same factory.
        /// </summary>
        private static WebRequestFactory requestFactory = new WebRequestFactory();

        /// <summary>
        /// Stored for subclasses; the Perform methods below use their own host and apiKey
        /// arguments, not these fields.
        /// </summary>
        protected string apiKey;
        protected string host;

        public AbstractDal(string host, string apiKey)
        {
            this.apiKey = apiKey;
            this.host = host;
        }

        /// <summary>
        /// Invia la richiesta contenuta in {@request} e restituisce l'oggetto Response.
        /// </summary>
        protected Response PerformGetRequest(GetRequest request, string host, string apiKey)
        {
            return PerformRequestAndDeserializeResponse(requestFactory.BuildNewGetRequest(request, host, apiKey));
        }

        /// <summary>
        /// Invia la richiesta contenuta in {@request} e restituisce l'oggetto Response.
        /// </summary>
        protected Response PerformPostRequest(PostRequest request, string host, string apiKey)
        {
            return PerformRequestAndDeserializeResponse(requestFactory.BuildNewPostRequest(request, host, apiKey));
        }

        /// <summary>
        /// Invia la richiesta contenuta in {@request} poiché si tratta esclusivamente di upload di immagini non si aspetta nessun ritorno
        /// </summary>
        protected void PerformPostRequest(ImagePostRequest request, string host, string apiKey)
        {
            // Image uploads go through PerformRequest, so any reply body is discarded and only
            // failures surface, as exceptions.
            PerformRequest(requestFactory.BuildNewPostRequest(request, host, apiKey));
        }


        /// <summary>
        /// Invia la richiesta contenuta in {@request} e restituisce l'oggetto Response.
        /// </summary>
        protected Response PerformPutRequest(PutRequest request, string host, string apiKey)
        {
            return PerformRequestAndDeserializeResponse(requestFactory.BuildNewPutRequest(request, host, apiKey));
        }
        
        /// <summary>
        /// Invia la richiesta contenuta in {@request}. Non si aspetta nessun ritorno.
        /// </summary>
        protected void PerformDeleteRequest(DeleteRequest request, string host, string apiKey)
        {
            PerformRequest(requestFactory.BuildNewDeleteRequest(request, host, apiKey));
        }

        private void PerformRequest(WebRequest request)
        {
            try
            {
                // The response is disposed at once because only the absence of an exception
                // matters here.
                using (request.GetResponse())
                {
                }
            }
            catch (WebException ex)
            {

                // ex.Response is null when no HTTP reply arrived, as with a connection failure;
                // then only the WebException status can be reported.
                using (HttpWebResponse response = ((HttpWebResponse)ex.Response))
                {
                    if (response == null)
                    {
                        throw new ServiceException(string.Format("Generic exception. Status [{0}]", ex.Status), ex);
                    }

                    // A 404 becomes ResourceNotFoundServiceException, which lets callers tell a
                    // missing resource apart from other failures; no inner exception is attached.
                    if (response.StatusCode == HttpStatusCode.NotFound)
                    {
                        throw new ResourceNotFoundServiceException("Resource has not been found.");
                    }
                    else
                    {
                        throw new ServiceException(string.Format("Generic exception. Status [{0}, {1}]", response.StatusCode, response.StatusDescription), ex);
                    }
                }
            }
        }

        /// <summary>
        /// Effettua l'invio della richiesta e deserializza la risposta.
        /// </summary>
        private Response PerformRequestAndDeserializeResponse(WebRequest request)
        {
            WebResponse webResponse = null;

            try
            {
                webResponse = request.GetResponse();
            }
            catch (WebException ex)
            {
                logger.Error("Errore durante l'invio della richiesta");
                logger.Error(ex);
                logger.Error(ex.Response);

                // An HTTP error reply is kept rather than rethrown, so its body is deserialized
                // below and PrestaShop's error list reaches the caller in the returned Response.
                webResponse = ex.Response;
                if (webResponse == null)
                {
                    // Only failures with no reply at all, such as timeouts or name resolution
                    // errors, end here.
                    throw new ServiceException(string.Format("Generic exception. Status [{0}]", ex.Status), ex);
                }
            }

            try
            {
                Response data = null;

                using (System.IO.Stream responseStream = webResponse.GetResponseStream())
                {
                    data = SerializationHelper.Deserialize(responseStream);
                }

                // Errors are only logged; the Response is still returned, so callers must check
                // Errors themselves.
                if (data.Errors != null)
                {
                    logger.Error("PrestaShop ha restituito degli errori");

                    foreach (Error error in data.Errors)
                    {
                        logger.Error(error.Code + " - " + error.Message);
                    }
                }

                return data;
            }
            catch (Exception ex) {
                // Any failure while reading or deserializing the body, including a null result, is
                // logged with the request URI and rethrown as ServiceException.
                Console.WriteLine(request.RequestUri.ToString() + " <--errore --> " + ex.ToString());
                logger.Error(request.RequestUri.ToString());
                logger.Error(ex);
                throw new ServiceException("The response could not be read.", ex);
            }
        }
    }
}

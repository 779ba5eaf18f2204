/*
 * Manages product variants (combinations) on the shop service. It reads, creates, updates and
 * deletes one variant by id through the base class helpers, and finds variant ids by product or by
 * EAN-13 barcode. The two lookups bypass those helpers: they issue their own RestSharp GET and
 * deserialise the XML reply into RicercaIdCombination to collect each IdCombination id. Insert and
 * both lookups log failures and fall back to null or an empty list. Get, Update and Delete let
 * exceptions reach the caller.
 */
using System;
using System.Collections.Generic;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using RestSharp;
using RestSharp.Authenticators;
using System.IO;
using log4net;
using System.Xml.Serialization;
using System.Xml;

namespace Prestashop.Net.Api.Dal
{
    public sealed class CombinationDal : AbstractDal
    {
        #region Logger

        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(CombinationDal).Name);

        private static XmlSerializer idCombinationSerializer;

        private static XmlSerializer GetIdCombinationSerializer()
        {
            if (idCombinationSerializer == null)
            {
                idCombinationSerializer = new XmlSerializer(typeof(RicercaIdCombination), new Type[] { typeof(IdCombination) });
            }
            return idCombinationSerializer;
        }

        #endregion

        #region Constructors

        public CombinationDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public CombinationDetail Get(int combinationId)
        {
            // With the id in the path, this reads the single record rather than a filtered list;
            // the result is the Combination deserialised from it.
            var response = PerformGetRequest(new GetRequest(
                string.Format("combinations/{0}", combinationId)), host, apiKey);

            return response.Combination;
        }

        public CombinationDetail Insert(CombinationDetail combinationDetail)
        {
            // Insert needs no Id, a positive ProductId, and both EcoTax and Weight set. Any
            // violation throws ArgumentException before a request is made.
            if (combinationDetail.Id != null)
            {
                throw new System.ArgumentException(
                    "Id must be null in order to insert a new product combination.");
            }
            if (combinationDetail.ProductId <= 0)
            {
                throw new System.ArgumentException(
                    "ProductId must be positive in order to insert a new product combination.");
            }
            if (combinationDetail.EcoTax == null)
            {
                throw new System.ArgumentException(
                    "EcoTax must not be null in order to insert a new product combination.");
            }
            if (combinationDetail.Weight == null)
            {
                throw new System.ArgumentException(
                    "Weight must not be null in order to insert a new product combination.");
            }

            Response response = null;
            try
            {
                response = PerformPostRequest(new PostRequest("combinations", new Request{ Combination = combinationDetail}), host, apiKey);
            }
            catch (System.Exception ex)
            {
                // Post errors are logged and swallowed, so null means the post failed or the
                // response held no combination.
                logger.Error(ex);
            }

            return response != null ? response.Combination : null;
        }

        public CombinationDetail Update(CombinationDetail combinationDetail)
        {
            // Update checks the same fields as Insert, except that Id must now be present and
            // positive.
            if (combinationDetail.Id == null)
            {
                throw new System.ArgumentException(
                    "Id must not be null in order to update a product combination.");
            }
            if (combinationDetail.Id != null && combinationDetail.Id <= 0)
            {
                throw new System.ArgumentException(
                    "Id must be positive in order to update a product combination.");
            }
            if (combinationDetail.ProductId <= 0)
            {
                throw new System.ArgumentException(
                    "ProductId must be positive in order to update a product combination.");
            }
            if (combinationDetail.EcoTax == null)
            {
                throw new System.ArgumentException(
                    "EcoTax must not be null in order to update a product combination.");
            }
            if (combinationDetail.Weight == null)
            {
                throw new System.ArgumentException(
                    "Weight must not be null in order to update a product combination.");
            }

            var response = PerformPutRequest(new PutRequest("combinations", new Request{ Combination = combinationDetail}), host, apiKey);
            return response.Combination;
        }

        /// <summary>
        /// Deletes by putting the id in the resource path; nothing is returned and errors are not
        /// caught.
        /// </summary>
        public void Delete(int combinationId)
        {
            PerformDeleteRequest(new DeleteRequest(string.Format("combinations/{0}", combinationId)), host, apiKey);
        }

        public List<int> GetCombinationIdBy(int productId)
        {
            List<int> idList = new List<int>();
            try
            {
                // The ids come from a filter query. For example, productId 42 requests
                // combinations?filter[id_product]=42, and each returned IdCombination id is added
                // to the list.
                IRestRequest request = new RestSharp.RestRequest("combinations?filter[id_product]=" + productId.ToString());
                RestClient client = new RestClient(host);
                // The API key is sent as the basic-auth user name, with no password.
                client.Authenticator = new HttpBasicAuthenticator(apiKey, null);

                IRestResponse response = client.Execute(request);

                // The response body is parsed as XML into RicercaIdCombination, with IdCombination
                // registered as an extra known type for the serializer.
                using (StringReader reader = new StringReader(response.Content))
                using (XmlReader node = System.Xml.XmlReader.Create(reader))
                {
                    XmlSerializer serializer = GetIdCombinationSerializer();
                    RicercaIdCombination tempResult = (RicercaIdCombination)serializer.Deserialize(node);
                    foreach (IdCombination value in tempResult.combination)
                    {
                        idList.Add(value.id);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any transport or parse error is logged, and the ids collected up to that point
                // are returned, possibly as an empty list.
                logger.Error(ex);
            }
            return idList;
        }

        public List<int> GetCombinationIdEAN(string EAN)
        {
            List<int> idList = new List<int>();
            try
            {
                // Works the same way as the product lookup but filters on the ean13 field; the
                // barcode is appended to the query exactly as passed.
                IRestRequest request = new RestSharp.RestRequest("combinations?filter[ean13]=" + EAN);
                RestClient client = new RestClient(host);
                client.Authenticator = new HttpBasicAuthenticator(apiKey, null);

                IRestResponse response = client.Execute(request);

                using (StringReader reader = new StringReader(response.Content))
                using (XmlReader node = System.Xml.XmlReader.Create(reader))
                {
                    XmlSerializer serializer = GetIdCombinationSerializer();
                    RicercaIdCombination tempResult = (RicercaIdCombination)serializer.Deserialize(node);
                    foreach (IdCombination value in tempResult.combination)
                    {
                        idList.Add(value.id);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
            }
            return idList;
        }
        #endregion
    }
}

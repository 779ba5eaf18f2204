/*
 * Reads, updates and deletes stock records on the shop service, and finds stock record ids for a
 * product or for one product variant. Single-record calls go through the base class helpers. The
 * two id lookups issue their own RestSharp GET, with the API key as the basic-auth user name. They
 * deserialise the XML reply into prestashop, with stockId as a known type. None of these methods
 * catch exceptions, so request and parse errors reach the caller.
 */
using System;
using System.Collections.Generic;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using RestSharp;
using RestSharp.Authenticators;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using log4net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class StockAvailableDal : AbstractDal
    {
        #region Logger

        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(StockAvailableDal).Name);

        private static readonly XmlSerializer stockIdSerializer = new XmlSerializer(typeof(prestashop), new Type[] { typeof(stockId) });
        #endregion

        #region Constructors

        public StockAvailableDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public StockAvailable GetBy(int stockAvailableId)
        {
            // With the id in the path, this reads that one record; the result is the
            // StockAvailable carried in the response.
            var response = PerformGetRequest(
                new GetRequest(string.Format("stock_availables/{0}", stockAvailableId)), host, apiKey);

            return response.StockAvailable;
        }
        
        public StockAvailable Insert(StockAvailable stockAvailable)
        {
            if (stockAvailable.Id != null)
            {
                throw new System.ArgumentException(
                    "Id must be null in order to insert a new option.");
            }

            return null;
        }
        
        public StockAvailable Update(StockAvailable StockAvailable)
        {
            // Update needs a positive Id; a null or non-positive one throws ArgumentException
            // before any request is made.
            if (StockAvailable.Id == null)
            {
                throw new System.ArgumentException(
                    "Id must not be null in order to update an option.");
            }
            if (StockAvailable.Id != null && StockAvailable.Id <= 0)
            {
                throw new System.ArgumentException(
                    "Id must be positive in order to update an option.");
            }

            var response = PerformPutRequest(new PutRequest("stock_availables", new Request { StockAvailable = StockAvailable }), host, apiKey);
            return response.StockAvailable;
        }

        /// <summary>
        /// Deletes by putting the id in the path; nothing comes back.
        /// </summary>
        public void Delete(int stockAvailableId)
        {
            PerformDeleteRequest(new DeleteRequest(string.Format("stock_availables/{0}", stockAvailableId)), host, apiKey);
        }

        public List<int> GetById(int productId)
        {
            List<int> stockIds = new List<int>();
            
                // This filters by product rather than by record id. For example, productId 7
                // requests stock_availables?filter[id_product]=7, and every returned stockId id is
                // collected.
                IRestRequest request = new RestSharp.RestRequest("stock_availables?filter[id_product]=" + productId.ToString());
                RestClient client = new RestClient(host);
                client.Authenticator = new HttpBasicAuthenticator(apiKey, null);

                IRestResponse response = client.Execute(request);
                
                // The body is parsed as XML into prestashop. A failure here throws, unlike the
                // lookups in CombinationDal, which log the error.
                using (StringReader reader = new StringReader(response.Content))
                using (XmlReader node = System.Xml.XmlReader.Create(reader))
                {
                    prestashop tempResult = (prestashop)stockIdSerializer.Deserialize(node);
                    foreach (stockId value in tempResult.stockId)
                    {
                        stockIds.Add(value.id);
                    }
                }
                
            return stockIds;
        }

        public List<int> GetBy(CombinationDetail detail)
        {
            List<int> stockIds = new List<int>();

            // Both the variant's ProductId and its Id filter the query. For example, product 7 and
            // variant 15 give filter[id_product]=7&filter[id_product_attribute]=15, which narrows
            // the result to that variant's stock.
            IRestRequest request = new RestSharp.RestRequest("stock_availables?filter[id_product]=" + detail.ProductId.ToString()
                + "&filter[id_product_attribute]=" + detail.Id.ToString());
            RestClient client = new RestClient(host);
            client.Authenticator = new HttpBasicAuthenticator(apiKey, null);

            IRestResponse response = client.Execute(request);

            using (StringReader reader = new StringReader(response.Content))
            using (XmlReader node = System.Xml.XmlReader.Create(reader))
            {
                prestashop tempResult = (prestashop)stockIdSerializer.Deserialize(node);
                foreach (stockId value in tempResult.stockId)
                {
                    stockIds.Add(value.id);
                }
            }

            return stockIds;
        }
        #endregion
    }
}

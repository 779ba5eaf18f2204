/*
 * Reads, creates, updates and deletes customers through the base class request helpers, using the
 * inherited host and API key. Get filters a full list on the id and returns null unless exactly
 * one customer matches.
 */
using System;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class CustomerDal : AbstractDal
    {
        #region Constructors

        public CustomerDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public Customer Get(int customerId)
        {
            Response response = PerformGetRequest(
                new GetRequest("customers", new System.Tuple<string, object>("filter[id]", customerId), new System.Tuple<string, object>("display", "full")), host, apiKey);
            if (response == null || response.Customers == null || response.Customers.Count != 1)
            {
                return null;
            }
            return response.Customers[0];
        }
        
        public Customer Insert(Customer customer)
        {
            // The customer is posted without any field checks, and request errors are not caught,
            // unlike the checked inserts of the category and supplier classes.
            Response response = PerformPostRequest(new PostRequest("customers", new Request{ Customer = customer}), host, apiKey);
            return response.Customer;
        }

        public Customer Update(Customer customer)
        {
            // Update likewise sends the customer as given and returns the customer the service
            // sent back.
            Response response = PerformPutRequest(new PutRequest("customers", new Request{ Customer = customer}), host, apiKey);
            return response.Customer;
        }

        public void Delete(int customerId)
        {
            PerformDeleteRequest(new DeleteRequest(string.Format("customers/{0}", customerId)), host, apiKey);
        }

        #endregion
    }
}

/*
 * Lists, reads, creates, updates and deletes suppliers through the base class request helpers,
 * using the inherited host and API key. Reads ask for full records. GetById adds an id filter and
 * returns null unless exactly one supplier matches. Insert and Update check Id and Name before
 * sending, and no method catches request errors.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class SupplierDal : AbstractDal
    {
        #region Constructors

        public SupplierDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion
        
        #region Methods
        
        public List<Supplier> Get()
        {
            // Returns the service's full supplier list as deserialised, with no filtering or
            // ordering here.
            Response response = PerformGetRequest(
                new GetRequest("suppliers",  new System.Tuple<string, object>("display", "full")), host, apiKey);
            return response.Suppliers;
        }

        public Supplier GetById(int supplierId)
        {
            Response response = PerformGetRequest(
                new GetRequest("suppliers",  new System.Tuple<string, object>("display", "full"), new System.Tuple<string, object>("filter[id]", supplierId)), host, apiKey);
            if (response == null || response.Suppliers == null || response.Suppliers.Count != 1)
            {
                return null;
            }
            return response.Suppliers.First();
        }

        public Supplier Insert(Supplier supplier)
        {
            // A new supplier must have no Id and a non-empty Name; either violation throws
            // ArgumentException, and nothing is sent.
            if (supplier.Id != null)
            {
                throw new System.ArgumentException(
                    "Id must be null in order to insert a new supplier.");
            }
            if (String.IsNullOrEmpty(supplier.Name))
            {
                throw new System.ArgumentException(
                    "Name must not be empty in order to insert a new supplier.");
            }

            Response response = PerformPostRequest(new PostRequest("suppliers", new Request{ Supplier = supplier}), host, apiKey);
            return response.Supplier;
        }

        public Supplier Update(Supplier supplier)
        {
            // Update requires an Id and a non-empty Name; the result is the supplier the service
            // returns.
            if (supplier.Id == null)
            {
                throw new System.ArgumentException(
                    "Id must not be null in order to update a supplier.");
            }
            if (String.IsNullOrEmpty(supplier.Name))
            {
                throw new System.ArgumentException(
                    "Name must not be empty in order to update a supplier.");
            }

            Response response = PerformPutRequest(new PutRequest("suppliers", new Request{ Supplier = supplier}), host, apiKey);
            return response.Supplier;
        }

        public void Delete(int supplierId)
        {
            // Deletes by putting the id in the path; the call returns nothing.
            PerformDeleteRequest(new DeleteRequest(string.Format("suppliers/{0}", supplierId)), host, apiKey);
        }

        #endregion
    }
}

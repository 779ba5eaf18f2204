/*
 * Lists, reads, creates, updates and deletes manufacturers through the base class request helpers,
 * using the inherited host and API key. Get returns every manufacturer in full. GetById adds an id
 * filter and yields null unless exactly one record matches. Insert and Update reject a missing or
 * unexpected Id and an empty Name before sending. Request errors are not caught here.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class ManufacturerDal : AbstractDal
    {
        #region Constructors

        public ManufacturerDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion
        
        #region Methods
        
        public List<Manufacturer> Get()
        {
            Response response = PerformGetRequest(
                new GetRequest("manufacturers",  new System.Tuple<string, object>("display", "full")), host, apiKey);
            return response.Manufacturers;
        }

        public Manufacturer GetById(int manufacturerId)
        {
            Response response = PerformGetRequest(
                new GetRequest("manufacturers",  new System.Tuple<string, object>("display", "full"), new System.Tuple<string, object>("filter[id]", manufacturerId)), host, apiKey);
            // Zero and several matches both give null, so a caller cannot tell a missing id from a
            // duplicate one.
            if (response == null || response.Manufacturers == null || response.Manufacturers.Count != 1)
            {
                return null;
            }
            return response.Manufacturers.First();
        }

        public Manufacturer Insert(Manufacturer manufacturer)
        {
            // Insert requires a null Id and a non-empty Name; a violation throws ArgumentException
            // before any request is made.
            if (manufacturer.Id != null)
            {
                throw new System.ArgumentException(
                    "Id must be null in order to insert a new manufacturer.");
            }
            if (String.IsNullOrEmpty(manufacturer.Name))
            {
                throw new System.ArgumentException(
                    "Name must not be empty in order to insert a new manufacturer.");
            }
            

            Response response = PerformPostRequest(new PostRequest("manufacturers", new Request{ Manufacturer = manufacturer}), host, apiKey);
            return response.Manufacturer;
        }

        public Manufacturer Update(Manufacturer manufacturer)
        {
            // Update requires a set Id and a non-empty Name; the returned manufacturer is the one
            // in the service's response, not the argument.
            if (manufacturer.Id == null)
            {
                throw new System.ArgumentException(
                    "Id must not be null in order to update a manufacturer.");
            }
            if (String.IsNullOrEmpty(manufacturer.Name))
            {
                throw new System.ArgumentException(
                    "Name must not be empty in order to update a manufacturer.");
            }
            Response response = PerformPutRequest(new PutRequest("manufacturers", new Request{ Manufacturer = manufacturer}), host, apiKey);
            return response.Manufacturer;
        }

        public void Delete(int manufacturerId)
        {
            // Removes the manufacturer by putting its id in the path; nothing is returned.
            PerformDeleteRequest(new DeleteRequest(string.Format("manufacturers/{0}", manufacturerId)), host, apiKey);
        }

        #endregion
    }
}

/*
 * Reads one address or deletes one by id on the shop service, using the base class request helpers
 * with the inherited host and API key.
 */
using System;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class AddressDal : AbstractDal
    {
        #region Constructors

        public AddressDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods
        
        public Address Get(int addressId)
        {
            Response response = PerformGetRequest(
                new GetRequest("addresses", new System.Tuple<string, object>("filter[id]", addressId), new System.Tuple<string, object>("display", "full" )), host, apiKey);
            // The lookup asks for a full list filtered on the id. Anything but exactly one match,
            // whether none or several, yields null.
            if (response == null || response.Addresses == null || response.Addresses.Count != 1)
            {
                return null;
            }
            return response.Addresses[0];
        }

        public void Delete(int addressId)
        {
            PerformDeleteRequest(new DeleteRequest(string.Format("addresses/{0}", addressId)), host, apiKey);
        }

        #endregion
    }
}

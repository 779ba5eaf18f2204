/*
 * Reads a single carrier by id by asking the service for a full list filtered on that id, and
 * returns null unless exactly one carrier comes back, so an unknown id gives null rather than an
 * exception.
 */
using System;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class CarrierDal : AbstractDal
    {
        #region Constructors

        public CarrierDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public Carrier Get(int carrierId)
        {
            Response response = PerformGetRequest(
                new GetRequest("carriers", new System.Tuple<string, object>("filter[id]", carrierId), new System.Tuple<string, object>("display", "full")), host, apiKey);
            if (response == null || response.Carriers == null || response.Carriers.Count != 1)
            {
                return null;
            }
            return response.Carriers[0];
        }

        #endregion
    }
}

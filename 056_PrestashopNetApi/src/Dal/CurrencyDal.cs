/*
 * Reads a currency by id and updates one through the base class helpers. Get requests a full list
 * filtered on the id and returns null unless exactly one currency matches.
 */
using System;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class CurrencyDal : AbstractDal
    {
        #region Constructors

        public CurrencyDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public Currency Get(int currencyId)
        {
            Response response = PerformGetRequest(
                new GetRequest("currencies", new System.Tuple<string, object>("filter[id]", currencyId), new System.Tuple<string, object>("display", "full")), host, apiKey);
            if (response == null || response.Currencies == null || response.Currencies.Count != 1)
            {
                return null;
            }
            return response.Currencies[0];
        }
        
        public Currency Update(Currency currency)
        {
            // The currency is put without field checks, and the returned value is the service's
            // copy taken from the response, not the argument.
            Response response = PerformPutRequest(new PutRequest("currencies", new Request{ Currency = currency}), host, apiKey);
            return response.Currency;
        }

        #endregion

    }
}

/*
 * Reads one tax rule by putting its id in the tax_rules path and returns the rule carried in the
 * response; no exception from the request is caught here.
 */
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;

namespace Prestashop.Net.Api.Dal
{
    public sealed class Tax_RuleDal : AbstractDal
    {
        #region Logger

        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(Tax_RuleDal).Name);

        #endregion

        #region Constructors

        public Tax_RuleDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        public Tax_Rule GetBy(int Id)
        {
            var response = PerformGetRequest(
                new GetRequest(string.Format("tax_rules/{0}", Id)), host, apiKey);

            return response.Tax_Rule;
        }

        #endregion

    }
}

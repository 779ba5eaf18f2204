using System;
using Prestashop.Net.Api;
using Prestashop.Net.Api.Dal;
using Prestashop.Net.Api.Model;
using PrestaShopStandIn;
using Xunit;

namespace Prestashop.Net.Api.Tests
{
    /// <summary>The shop client's data access against the PrestaShop stand-in.</summary>
    public class DalTests : IDisposable
    {
        const string Key = "TESTKEY0123456789TESTKEY01234567";
        readonly ShopServer shop = new ShopServer(0, Key);

        public DalTests()
        {
            shop.Start();
        }

        public void Dispose()
        {
            shop.Stop();
        }

        [Fact]
        public void TaxRuleGroupIsFoundByRate()
        {
            var dal = new ProductDal(shop.BaseUrl, Key);

            Assert.Equal(2, dal.GetTaxIdByRate(10));
            Assert.Null(dal.GetTaxIdByRate(0));
            Assert.Throws<SynchException>(() => dal.GetTaxIdByRate(7));
        }

        [Fact]
        public void CustomerIsReadBackWithItsDates()
        {
            shop.Store.Add("customers", System.Xml.Linq.XElement.Parse("<customer><id/><lastname>Rossi</lastname><firstname>Mario</firstname><email>mario.rossi@example.com</email><birthday>1980-05-17</birthday><date_add/><date_upd/></customer>"));

            var customer = new CustomerDal(shop.BaseUrl, Key).Get(1);

            Assert.Equal("mario.rossi@example.com", customer.Email);
            Assert.Equal(new DateTime(1980, 5, 17), customer.Birthday);
        }

        [Fact]
        public void MissingProductIsReportedAsNotFound()
        {
            Assert.Throws<ResourceNotFoundServiceException>(() => new ProductDal(shop.BaseUrl, Key).Delete(42));
        }
    }
}

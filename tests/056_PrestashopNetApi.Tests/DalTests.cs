using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Xml.Linq;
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
        public void TaxRuleGroupIsFoundByRateUnderItalianCulture()
        {
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("it-IT");
            try
            {
                Assert.Equal(2, new ProductDal(shop.BaseUrl, Key).GetTaxIdByRate(10));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void ProductIsReadBackWithItsCombinationsAndUpdateDate()
        {
            shop.Store.Add("products", XElement.Parse("<product><id/><name>Pagnotta</name><associations><combinations><combination><id>3</id></combination><combination><id>4</id></combination></combinations></associations></product>"));
            ShopStore.SetValue(shop.Store.Get("products", 1), "date_upd", "2020-01-02 03:04:05");

            var product = new ProductDal(shop.BaseUrl, Key).GetById(1);

            Assert.Equal(new[] { 3, 4 }, product.Associations.Combinations.Items.Select(c => c.Id));
            Assert.Equal(new DateTime(2020, 1, 2, 3, 4, 5), product.UpdateDate);
        }

        [Fact]
        public void CategoryIsSentWithItsDateUnderThaiCulture()
        {
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("th-TH");
            try
            {
                var pane = new CategoryDal(shop.BaseUrl, Key).Insert(new Category { ParentId = 2, IsActive = true, Name = Text("Pane"), LinkRewrite = Text("pane"), AdditionDate = new DateTime(2020, 1, 2, 3, 4, 5) });

                Assert.Equal("2020-01-02 03:04:05", ShopStore.Value(shop.Store.Get("categories", pane.Id.Value), "date_add"));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void ProductIsSentWithItsPriceAndWeightUnderFrenchCulture()
        {
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
            try
            {
                var product = new ProductDal(shop.BaseUrl, Key).Insert(new Product { CategoryId = 2, Name = Text("Pagnotta"), Description = Text("Pane"), LinkRewrite = Text("pagnotta"), SalePrice = 12.5, Weight = 1.5 });

                Assert.Equal("12.5", ShopStore.Value(shop.Store.Get("products", product.Id.Value), "price"));
                Assert.Equal("1.5", ShopStore.Value(shop.Store.Get("products", product.Id.Value), "weight"));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void CategoryImageFromAFileGoesToTheCategory()
        {
            var category = new CategoryDal(shop.BaseUrl, Key).Insert(new Category { ParentId = 2, IsActive = true, Name = Text("Pane"), LinkRewrite = Text("pane") });
            var path = Path.GetTempFileName();
            try
            {
                File.WriteAllBytes(path, new byte[] { 0xFF, 0xD8, 0xFF, 0xD9 });

                new ImageDal(shop.BaseUrl, Key).Insert(ImageType.Category, category.Id.Value, path);

                Assert.Single(shop.Store.ImageIds("categories", category.Id.Value));
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void RejectedImageUploadIsReported()
        {
            var path = Path.GetTempFileName();
            try
            {
                File.WriteAllBytes(path, new byte[] { 0xFF, 0xD8, 0xFF, 0xD9 });

                Assert.Throws<WebException>(() => new ImageDal(shop.BaseUrl, Key).Insert(ImageType.Product, 42, path));
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void AddressAskedWithAWrongKeyIsNull()
        {
            Assert.Null(new AddressDal(shop.BaseUrl, "WRONGKEY").Get(1));
        }

        [Fact]
        public void CustomerAskedOfAnUnreachableShopIsReportedWithItsCause()
        {
            var failure = Assert.Throws<ServiceException>(() => new CustomerDal("http://127.0.0.1:1/api/", Key).Get(1));

            Assert.IsType<WebException>(failure.InnerException);
        }

        [Fact]
        public void CustomerIsReadBackWithItsDates()
        {
            shop.Store.Add("customers", System.Xml.Linq.XElement.Parse("<customer><id/><firstname>Mario</firstname><lastname>Rossi</lastname><email>mario.rossi@example.com</email><birthday>1980-05-17</birthday><date_add/><date_upd/></customer>"));

            var customer = new CustomerDal(shop.BaseUrl, Key).Get(1);

            Assert.Equal("Rossi", customer.LastName);
            Assert.Equal("mario.rossi@example.com", customer.Email);
            Assert.Equal(new DateTime(1980, 5, 17), customer.Birthday);
        }

        static LocalizedString Text(string value)
        {
            return new LocalizedString { LanguageId = 1, Value = value };
        }

        [Fact]
        public void ProductCategoryManufacturerAndOrderAreReadBack()
        {
            var products = new ProductDal(shop.BaseUrl, Key);
            var inserted = products.Insert(new Product { CategoryId = 2, Name = Text("Pagnotta"), Description = Text("Pane integrale"), LinkRewrite = Text("pagnotta"), Reference = "P100" });
            var product = products.GetById(inserted.Id.Value);
            Assert.Equal("Pagnotta", product.Name.Value);
            Assert.Equal("P100", product.Reference);

            var categories = new CategoryDal(shop.BaseUrl, Key);
            var pane = categories.Insert(new Category { ParentId = 2, IsActive = true, Name = Text("Pane"), LinkRewrite = Text("pane") });
            var home = categories.Get().Single().Categories.Single();
            Assert.Equal("Pane", home.Categories.Single(c => c.Id == pane.Id).Name.Value);

            var manufacturers = new ManufacturerDal(shop.BaseUrl, Key);
            var mulino = manufacturers.Insert(new Manufacturer { Name = "Mulino Rossi" });
            Assert.Equal("Mulino Rossi", manufacturers.GetById(mulino.Id.Value).Name);

            shop.Store.Add("orders", System.Xml.Linq.XElement.Parse("<order><id/><id_customer>1</id_customer><current_state>2</current_state><payment>Bonifico bancario</payment><total_paid_tax_incl>8.54</total_paid_tax_incl><associations><order_rows><order_row><product_id>1</product_id><product_quantity>2</product_quantity><product_name>Pagnotta</product_name><unit_price_tax_incl>4.27</unit_price_tax_incl><unit_price_tax_excl>3.50</unit_price_tax_excl></order_row></order_rows></associations></order>"));
            var orders = new OrderDal(shop.BaseUrl, Key);
            Assert.Equal(new List<int> { 1 }, orders.Get());
            var order = orders.Get(1, 1).Single();
            Assert.Equal(8.54f, order.TotalPaidTaxIncluded);
            Assert.Equal(DateTime.Today, order.AdditionDate.Date);
            var row = orders.GetRow(order.Associations.OrderRows.Single().Id);
            Assert.Equal("Pagnotta", row.ProductName);
            Assert.Equal(3.5f, row.ProductPrice);
        }

        [Fact]
        public void MissingProductIsReportedAsNotFound()
        {
            Assert.Throws<ResourceNotFoundServiceException>(() => new ProductDal(shop.BaseUrl, Key).Delete(42));
        }
    }
}

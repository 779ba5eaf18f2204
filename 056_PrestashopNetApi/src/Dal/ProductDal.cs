/*
 * Reads, creates, updates and deletes shop products and finds the tax rule group for a VAT rate.
 * Product calls build GetRequest, PostRequest, PutRequest or DeleteRequest objects and pass them,
 * with the host and API key, to the inherited Perform helpers, then read the Products list or the
 * single Product from the parsed response. Insert and Update check the product before sending, and
 * Insert also trims the name and link rewrite to 128 characters in the caller's object.
 * GetTaxIdByRate instead uses the PrestaSharp tax, tax rule and tax rule group factories, walking
 * from tax to rule to group until it finds an active group.
 */
#region Using Directives

using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Net;
using PrestaSharp.Entities;
using PrestaSharp.Factories;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

#endregion

namespace Prestashop.Net.Api.Dal
{
    public sealed class ProductDal : AbstractDal
    {
        #region Constructors

        public ProductDal(string host, string apiKey)
            : base(host, apiKey)
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Gets all products.
        /// </summary>
        /// <returns>List of products.</returns>
        public List<Product> Get()
        {
            // display=full asks the service for every field of each product, not only the ids.
            var request = new GetRequest("products", new Tuple<string, object>("display", "full"));
            var response = PerformGetRequest(request, host, apiKey);

            return response.Products;
        }

        /// <summary>
        /// Gets all products associates to specified category.
        /// </summary>
        
        /// <returns>List of products.</returns>
        public List<Product> Get(int categoryId)
        {
            // Prepare GET request.
            var request = new GetRequest("products", new Tuple<string, object>("display", "full"), new Tuple<string, object>("filter[id_category_default]", categoryId));
            // Filters on the default category only, so a product tied to the category only through
            // its other associations is not returned.
            var response = PerformGetRequest(request, host, apiKey);

            // Return found products list.
            return response.Products;
        }

        /// <summary>
        /// Gets the product referred by its id.
        /// </summary>
        /// <param name="productId">Product identifier.</param>
        /// <returns>Found product.</returns>
        public Product GetById(int productId)
        {
            // Prepare GET request.
            var request = new GetRequest("products", new Tuple<string, object>("display", "full"), new Tuple<string, object>("filter[id]", productId));
            // The product is returned only when the filter matches exactly one, so no match gives
            // null.
            var response = PerformGetRequest(request, host, apiKey);

            // If the expected number of products is other than 1 then return null.
            return response != null && response.Products != null && response.Products.Count == 1 ? response.Products.First() : null;
        }

        /// <summary>
        /// Gets the product referred by its UPC.
        /// </summary>
        /// <param name="productUpc">Product UPC.</param>
        /// <returns>Found product.</returns>
        public Product GetByUPC(string productUpc)
        {
            // Prepare GET request.
            var request = new GetRequest("products", new Tuple<string, object>("display", "full"), new Tuple<string, object>("filter[upc]", productUpc));
            // UPC uniqueness is not enforced here; when two products share a UPC the result is
            // null, the same as when none has it.
            var response = PerformGetRequest(request, host, apiKey);

            // If the expected number of products is other than 1 then return null.
            return response != null && response.Products != null && response.Products.Count == 1 ? response.Products.First() : null;
        }

        /// <summary>
        /// Insert a new product.
        /// </summary>
        /// <param name="product">New product.</param>
        /// <returns>Inserted product.</returns>
        public Product Insert(Product product)
        {
            // A set Id means the product already exists, so insertion is refused.
            if (product.Id != null)
                throw new ArgumentException("Id must be null in order to insert a new product.");

            // CategoryId is nullable, so it is checked for null first and then for being positive.
            if (product.CategoryId == null)
                throw new ArgumentException("CategoryId must not be null in order to insert a new product.");

            if (product.CategoryId <= 0)
                throw new ArgumentException("CategoryId must be positive in order to insert a new product.");

            // Any non-empty manufacturer text is refused; only null or empty passes.
            if (!string.IsNullOrEmpty(product.Manufacturer))
                throw new ArgumentException("Manufacturer must be null in order to insert a new product.");

            if (product.Name == null)
                throw new ArgumentException("Name must not be null in order to insert a new product.");

            // Longer names are cut, e.g. a 140-character name keeps its first 128 characters; this
            // changes the caller's product object.
            if (product.Name.Value.Length > 128)
                product.Name.Value = product.Name.Value.Substring(0, 128);

            if (product.Description == null)
                throw new ArgumentException("Description must not be null in order to insert a new product.");

            if (product.LinkRewrite == null)
                throw new ArgumentException("LinkRewrite must not be null in order to insert a new product.");

            // Link rewrite values get the same 128-character cut as the name.
            if (product.LinkRewrite.Value.Length > 128)
                product.LinkRewrite.Value = product.LinkRewrite.Value.Substring(0, 128);

            // (1): Insert of new product.
            var request = new PostRequest("products", new Request { Product = product });
            // The product is wrapped in a Request before posting, and the reply's Product is the
            // created record.
            var response = PerformPostRequest(request, host, apiKey);

            // If for some reason the product is not created then at the end return null.
            if (response.Product != null)
                return response.Product;
            else
            {
                // When the reply holds no product, the description value is written to the console
                // and the method returns null instead of throwing.
                Console.WriteLine("Attenzione prodotto {0} non correttamente caricato / aggiornato", product.Description.Value);
                return null;
            }


        }

        /// <summary>
        /// Updates the specified product.
        /// </summary>
        /// <param name="product">Specified product.</param>
        /// <returns>Updated product.</returns>
        public Product Update(Product product)
        {
            // Validation on values asked for updating.
            if (product.Id == null)
                throw new ArgumentException("Id must not be null in order to update the product.");

            // Id must also be positive because it identifies the product being replaced.
            if (product.Id <= 0)
                throw new ArgumentException("Id must be positive in order to update the product.");

            if (product.Associations != null && product.Associations.Images != null)
            {
                // Any image whose legend is null or has an empty value stops the update before a
                // request is sent.
                if (product.Associations.Images.Items.Count(image => image.Legend == null || (image.Legend != null && string.IsNullOrEmpty(image.Legend.Value))) > 0)
                    throw new ArgumentException("Image legend must not be blank or null in order to update the product.");
            }

            // Perform update and return updated product.
            var request = new PutRequest("products", new Request { Product = (Product)product.Clone() });
            // The request carries the result of product.Clone(), not the object passed in.
            var response = PerformPutRequest(request, host, apiKey);

            return response.Product;
        }

        /// <summary>
        /// Deletes the product referred by its id.
        /// </summary>
        /// <param name="productId">Product identifier.</param>
        public void Delete(int productId)
        {
            // Build url for product deletion.

            // Perform product deletion.
            PerformDeleteRequest(new DeleteRequest(string.Format("products/{0}", productId)), host, apiKey);
        }

        /// <summary>
        /// Maps a VAT rate to the id of an active tax rule group that holds an active, non-deleted
        /// tax with that rate; a rate of 0 means no tax and yields null. It throws SynchException
        /// when no tax matches the rate, or when none of the matching taxes belongs to an active
        /// group.
        /// </summary>
        public int? GetTaxIdByRate(double rate)
        {
            // no taxes
            if (rate == 0)
                return null;

            int taxRuleGroupId = 0;

            /// Ottengo l'id della tassa per il valor rate indicato in ingresso
            var taxFactory = new TaxFactory(host, apiKey);
            var filter = new Dictionary<string, string>();
            // The rate is written with three decimals, e.g. 22 becomes 22.000; the decimal
            // separator is always a dot, whatever the current culture.
            filter.Add("rate", rate.ToString("F3", CultureInfo.InvariantCulture));
            filter.Add("active", "1");
            filter.Add("deleted", "0");

            var l_taxes = taxFactory.GetByFilter(filter);

            if (l_taxes.Count == 0)
                throw new SynchException(string.Format("In PrestaShop non è stata trovata nessuna tassa attiva con aliquota pari a {0}", rate.ToString("F3")));


            /// recupero l'id del gruppo di tasse e verifico che il valore sia corretto
            var taxRuleFactory = new TaxRuleFactory(host, apiKey);
            var filterRule = new Dictionary<string, string>();

            var taxRuleGroupFactory = new TaxRuleGroupFactory(host, apiKey);
            var filterGroup = new Dictionary<string, string>();


            bool found = false;
            // Walks each matching tax, then each rule that uses that tax, and queries the rule's
            // group with an active filter; the found flag ends both loops at the first active
            // group, so later taxes and rules are never queried.
            foreach (var tax in l_taxes)
            {
                if (found)
                    break;

                // The filter dictionaries are reused across iterations, so each is cleared before
                // the next id is added.
                filterRule.Clear();
                filterRule.Add("id_tax", tax.id.Value.ToString());

                var l_taxRules = taxRuleFactory.GetByFilter(filterRule);
                foreach (var taxRule in l_taxRules)
                {
                    if (found)
                        break;

                    filterGroup.Clear();
                    filterGroup.Add("id", taxRule.id_tax_rules_group.ToString());
                    filterGroup.Add("active", "1");

                    var l_taxGroup = taxRuleGroupFactory.GetByFilter(filterGroup);
                    found = l_taxGroup.Count > 0;
                    if (found)
                        taxRuleGroupId = (int)l_taxGroup.First().id;
                }
            }

            // Reached when matching taxes exist but none of their rules points to an active group.
            if (!found)
                throw new SynchException(string.Format("In PrestaShop non è stato trovato alcun gruppo di regole per le tasse contenente una tassa con aliquota pari a {0}", rate.ToString("F3")));

            return taxRuleGroupId;
        }

        #endregion
    }
}

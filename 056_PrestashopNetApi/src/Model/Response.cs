/*
 * Deserialization target for shop replies under a prestashop root element. Every member is
 * optional, so whichever elements the reply contains are filled and the rest stay null. Plural
 * element names map to lists and singular ones to a single object: a reply listing products fills
 * Products, while one for a single product fills Product. Errors collects the error entries the
 * shop returns. The members carry no Order, so the serializer expects elements alphabetically by
 * name, and elements out of that order are not read into their members.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "prestashop", Namespace = "")]
    public sealed class Response
    {
        /// <summary>
        /// Filled only when the reply carries an errors element; otherwise it stays null rather
        /// than becoming an empty list.
        /// </summary>
        [DataMember(Name = "errors", IsRequired = false)]
        public List<Error> Errors { get; set; }

        [DataMember(Name = "categories", IsRequired = false)]
        public List<Category> Categories { get; set; }

        [DataMember(Name = "category", IsRequired = false)]
        public Category Category { get; set; }

        [DataMember(Name = "products", IsRequired = false)]
        public List<Product> Products { get; set; }

        [DataMember(Name = "customers", IsRequired = false)]
        public List<Customer> Customers { get; set; }

        [DataMember(Name = "customer", IsRequired = false)]
        public Customer Customer { get; set; }

        [DataMember(Name = "product", IsRequired = false)]
        public Product Product { get; set; }

        [DataMember(Name = "currency", IsRequired = false)]
        public Currency Currency { get; set; }

        [DataMember(Name = "combination", IsRequired = false)]
        public CombinationDetail Combination { get; set; }

        [DataMember(Name = "product_option_value", IsRequired = false)]
        public OptionValueDetail OptionValue { get; set; }

        [DataMember(Name = "product_options", IsRequired = false)]
        public List<Option> Options { get; set; }

        [DataMember(Name = "product_option", IsRequired = false)]
        public Option Option { get; set; }

        [DataMember(Name = "tags", IsRequired = false)]
        public List<Tag> Tags { get; set; }

        [DataMember(Name = "tag", IsRequired = false)]
        public Tag Tag { get; set; }

        [DataMember(Name = "product_features", IsRequired = false)]
        public List<Feature> Features { get; set; }

        [DataMember(Name = "product_feature", IsRequired = false)]
        public Feature Feature { get; set; }

        [DataMember(Name = "product_feature_values", IsRequired = false)]
        public List<FeatureValue> FeatureValues { get; set; }

        [DataMember(Name = "product_feature_value", IsRequired = false)]
        public FeatureValue FeatureValue { get; set; }

        [DataMember(Name = "manufacturers", IsRequired = false)]
        public List<Manufacturer> Manufacturers { get; set; }

        [DataMember(Name = "manufacturer", IsRequired = false)]
        public Manufacturer Manufacturer { get; set; }

        [DataMember(Name = "suppliers", IsRequired = false)]
        public List<Supplier> Suppliers { get; set; }

        [DataMember(Name = "supplier", IsRequired = false)]
        public Supplier Supplier { get; set; }

        [DataMember(Name = "orders", IsRequired = false)]
        public List<Order> Orders { get; set; }

        [DataMember(Name = "order_details", IsRequired = false)]
        public List<DetailedOrderRow> OrderRows { get; set; }

        [DataMember(Name = "addresses", IsRequired = false)]
        public List<Address> Addresses { get; set; }

        [DataMember(Name = "currencies", IsRequired = false)]
        public List<Currency> Currencies { get; set; }

        [DataMember(Name = "carriers", IsRequired = false)]
        public List<Carrier> Carriers { get; set; }

        [DataMember(Name = "taxes", IsRequired = false)]
        public List<Tax> Taxes { get; set; }

        /// <summary>
        /// Despite the singular element name image, this maps to a list of image declinations.
        /// </summary>
        [DataMember(Name = "image", IsRequired = false)]
        public List<ProductImageDeclination> ProductImages { get; set; }

        /// <summary>
        /// stock_available and tax_rule have only a single-object member, with no list form for
        /// several entries.
        /// </summary>
        [DataMember(Name = "stock_available", IsRequired = false)]
        public StockAvailable StockAvailable { get; set; }

        [DataMember(Name = "tax_rule", IsRequired = false)]
        public Tax_Rule Tax_Rule { get; set; }
    }
}

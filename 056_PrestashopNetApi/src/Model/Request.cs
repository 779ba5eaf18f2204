/*
 * Envelope for data sent to the shop, written under a prestashop root element. Every member has
 * EmitDefaultValue false, so null members are left out and only the resources that were set appear
 * in the body. Set the member for the resource being sent and leave the rest null. The members
 * carry no Order, so the serializer writes them alphabetically by element name.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "prestashop", Namespace = "")]
    public sealed class Request
    {
        [DataMember(Name = "category", IsRequired = false, EmitDefaultValue = false)]
        public Category Category { get; set; }

        [DataMember(Name = "product", IsRequired = false, EmitDefaultValue = false)]
        public Product Product { get; set; }

        [DataMember(Name = "customer", IsRequired = false, EmitDefaultValue = false)]
        public Customer Customer { get; set; }

        [DataMember(Name = "currency", IsRequired = false, EmitDefaultValue = false)]
        public Currency Currency { get; set; }

        /// <summary>
        /// The element name combination maps to the CombinationDetail type, and
        /// product_option_value below maps to OptionValueDetail.
        /// </summary>
        [DataMember(Name = "combination", IsRequired = false, EmitDefaultValue = false)]
        public CombinationDetail Combination { get; set; }

        [DataMember(Name = "product_option_value", IsRequired = false, EmitDefaultValue = false)]
        public OptionValueDetail OptionValue { get; set; }

        [DataMember(Name = "product_option", IsRequired = false, EmitDefaultValue = false)]
        public Option Option { get; set; }

        [DataMember(Name = "tag", IsRequired = false, EmitDefaultValue = false)]
        public Tag Tag { get; set; }

        [DataMember(Name = "product_feature", IsRequired = false, EmitDefaultValue = false)]
        public Feature Feature { get; set; }

        [DataMember(Name = "product_feature_value", IsRequired = false, EmitDefaultValue = false)]
        public FeatureValue FeatureValue { get; set; }

        [DataMember(Name = "manufacturer", IsRequired = false, EmitDefaultValue = false)]
        public Manufacturer Manufacturer { get; set; }

        [DataMember(Name = "supplier", IsRequired = false, EmitDefaultValue = false)]
        public Supplier Supplier { get; set; }

        [DataMember(Name = "stock_available", IsRequired = false, EmitDefaultValue = false)]
        public StockAvailable StockAvailable { get; set; }
    }
}

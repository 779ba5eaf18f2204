/*
 * Groups a combination's option values and images under one associations element. Option values
 * start as an empty collection, while images start null.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "associations", Namespace = "")]
    public sealed class CombinationAssociations
    {
        public CombinationAssociations()
        {
            OptionValues = new CombinationOptionValues();
            Images = null;
        }

        [DataMember(Name = "product_option_values", Order = 1)]
        public CombinationOptionValues OptionValues { get; set; }

        /// <summary>
        /// EmitDefaultValue = false drops this element while Images is null. With no Order, it is
        /// placed before OptionValues.
        /// </summary>
        [DataMember(Name = "images", IsRequired = false, EmitDefaultValue = false)]
        public CombinationImages Images { get; set; }
    }
}

/*
 * Holds a single option value id, serialized as a product_option_value element with an id child.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{

    [DataContract(Name = "product_option_value", Namespace = "")]
    public sealed class CombinationOptionValue
    {
        [DataMember(Name = "id")]
        public int Id { get; set; }
    }
}

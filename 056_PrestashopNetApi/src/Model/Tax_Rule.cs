/*
 * Maps a tax rule's id and its tax rules group id. Both are nullable ints, unlike the plain int
 * ids in the other models.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "tax_rule", Namespace = "")]
    public sealed class Tax_Rule
    {
        [DataMember(Name = "id", Order = 1)]
        public int? Id { get; set; }

        [DataMember(Name = "id_tax_rules_group", Order = 2)]
        public int? id_tax_rules_group { get; set; }
    }
}

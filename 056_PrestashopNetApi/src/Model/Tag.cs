/*
 * Data contract for a tag: its id, language id and the name text, written in Order 1 to 3.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "tag", Namespace = "")]
    public sealed class Tag
    {
        [DataMember(Name = "id", Order = 1)]
        public int? Id { get; set; }

        [DataMember(Name = "id_lang", Order = 2)]
        public int? LanguageId { get; set; }

        [DataMember(Name = "name", Order = 3)]
        public string Value { get; set; }
    }
}

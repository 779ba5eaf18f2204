/*
 * Holds only a combination's id, serialized as "id" inside a "combinations" element.
 */
using System.Deployment.Internal;
using System.Runtime;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "combinations", Namespace = "")]
    public sealed class Combination
    {
        [DataMember(Name = "id")]
        public int Id { get; set; }
    }
}

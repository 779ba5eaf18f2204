/*
 * Holds a single image id, serialized as an image element with an id child.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{

    [DataContract(Name = "image", Namespace = "")]
    public class CombinationImage
    {
        [DataMember(Name = "id")]
        public int Id { get; set; }
    }
}

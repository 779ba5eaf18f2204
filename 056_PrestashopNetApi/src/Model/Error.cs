/*
 * Data contract for one error entry in a shop reply, carrying a numeric code and a message text.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract(Name = "error", Namespace = "")]
    public sealed class Error
    {
        [DataMember(Name = "code")]
        public int Code { get; set; }

        [DataMember(Name = "message")]
        public string Message { get; set; }
    }
}

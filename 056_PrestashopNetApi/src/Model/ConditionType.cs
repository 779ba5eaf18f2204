/*
 * Lists item conditions, and the EnumMember values make DataContractSerializer write them as
 * lowercase text.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    [DataContract]
    public enum ConditionType
    {
        [EnumMember(Value = "new")]
        New,
        [EnumMember(Value = "used")]
        Used,
        [EnumMember(Value = "refurbished")]
        Refurbished
    }
}

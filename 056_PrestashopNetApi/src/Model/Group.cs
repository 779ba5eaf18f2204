/*
 * Maps a group reference, holding only its id, inside customer associations.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "group", Namespace = "")]
	public sealed class Group
	{
		[DataMember(Name = "id")]
		public int Id { get; set; }
	}
}

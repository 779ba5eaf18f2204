/*
 * Maps a declination element of a product image, holding only its id.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "declination", Namespace = "")]
	public sealed class ProductImageDeclination
	{
		[DataMember(Name = "id")]
		public int Id { get; set; }
	}
}

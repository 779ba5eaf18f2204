/*
 * Maps a stock_available element reduced to its id alone, unlike the full StockAvailable.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "stock_available", Namespace="")]
	public sealed class StockAvailableListItem
	{
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }
	}
}

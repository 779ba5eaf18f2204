/*
 * Maps a stock_available record, the quantity held for one product or product attribute in a shop
 * or shop group, to a C# object.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name="stock_available", Namespace="")]
	public sealed class StockAvailable
	{
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }

		[DataMember(Name = "id_product", Order = 2)]
		public int id_product { get; set; }

		[DataMember(Name = "id_product_attribute", Order = 3)]
		public int id_product_attribute { get; set; }

		[DataMember(Name = "id_shop", Order = 4)]
		public int id_shop { get; set; }

		[DataMember(Name = "id_shop_group", Order = 5)]
		public int id_shop_group { get; set; }

		[DataMember(Name = "quantity", Order = 6)]
		public int quantity { get; set; }

		/// <summary>
		/// depends_on_stock and out_of_stock stay raw ints as received; unlike the flags in the
		/// other models, no bool wrapper interprets them.
		/// </summary>
		[DataMember(Name = "depends_on_stock", Order = 7)]
		public int depends_on_stock { get; set; }

		[DataMember(Name = "out_of_stock", Order = 8)]
		public int out_of_stock { get; set; }
	}
}

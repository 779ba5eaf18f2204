/*
 * Maps one order_row entry nested in an order's associations, a lighter view of a line with
 * product ids, quantity, name and price, while DetailedOrderRow carries the full per-line detail.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "order_row", Namespace = "")]
	public sealed class OrderRow
	{
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }

		[DataMember(Name = "product_id", Order = 2)]
		public int ProductId { get; set; }

		[DataMember(Name = "product_attribute_id", Order = 3)]
		public int ProductAttributeId { get; set; }

		[DataMember(Name = "product_quantity", Order = 4)]
		public int ProductQuantity { get; set; }

		[DataMember(Name = "product_name", Order = 5)]
		public string ProductName { get; set; }

		[DataMember(Name = "product_price", Order = 6)]
		public float ProductPrice { get; set; }
	}
}

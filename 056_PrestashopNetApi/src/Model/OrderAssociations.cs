/*
 * Wraps an order's order_rows list; the constructor's empty list applies only to objects built in
 * code.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "associations", Namespace = "")]
	public sealed class OrderAssociations
	{
		public OrderAssociations()
		{
			OrderRows = new List<OrderRow>();
		}

		[DataMember(Name = "order_rows", Order = 1)]
		public List<OrderRow> OrderRows { get; set; }
	}
}

/*
 * Maps one order_detail record, a single line of an order with its product, quantities,
 * reductions, taxes and prices, between the shop's XML web service and a C# object. Almost every
 * member is a plain serialized value; only the download deadline goes through a private string and
 * a lazily parsed, cached DateTime. The Order values from 1 to 38 set the element sequence, and
 * DataContractSerializer expects elements in that sequence, so a new member needs an Order
 * matching where its element appears.
 */
using System;
using System.Runtime.Serialization;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "order_detail", Namespace = "")]
	public sealed class DetailedOrderRow
	{
		/// <summary>
		/// Id identifies this row, while OrderId links it to the order it belongs to.
		/// </summary>
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }

		[DataMember(Name = "id_order", Order = 2)]
		public int OrderId { get; set; }

		[DataMember(Name = "product_id", Order = 3)]
		public int ProductId { get; set; }

		[DataMember(Name = "product_attribute_id", Order = 4)]
		public int ProductAttributeId { get; set; }

		[DataMember(Name = "product_quantity_reinjected", Order = 5)]
		public int ReinjectedQuantity { get; set; }

		[DataMember(Name = "group_reduction", Order = 6)]
		public float GroupReduction { get; set; }

		[DataMember(Name = "discount_quantity_applied", Order = 7)]
		public int DiscountQuantityApplied { get; set; }

		[DataMember(Name = "download_hash", Order = 8)]
		public string DownloadHash { get; set; }

		/// <summary>
		/// The deadline travels as a raw string; the public property below turns it into a
		/// DateTime? through SerializationHelper.TryParseDate.
		/// </summary>
		[DataMember(Name = "download_deadline", Order = 9)]
		private string InternalDownloadDeadline { get; set; }
		private DateTime? downloadDeadline;
		public DateTime? DownloadDeadline
		{
			get
			{
				// While nothing is cached the helper runs on every read; a non-null result is
				// kept, so later reads skip parsing until the setter replaces it.
				if (!downloadDeadline.HasValue) downloadDeadline = SerializationHelper.TryParseDate(InternalDownloadDeadline);

				return downloadDeadline;
			}

			set { downloadDeadline = value; }
		}

		[DataMember(Name = "id_order_invoice", Order = 10)]
		public int InvoiceId { get; set; }

		[DataMember(Name = "id_warehouse", Order = 11)]
		public int WarehouseId { get; set; }

		[DataMember(Name = "id_shop", Order = 12)]
		public int ShopId { get; set; }

		[DataMember(Name = "product_name", Order = 13)]
		public string ProductName { get; set; }

		[DataMember(Name = "product_quantity", Order = 14)]
		public int Quantity { get; set; }

		[DataMember(Name = "product_quantity_in_stock", Order = 15)]
		public int QuantityInStock { get; set; }

		[DataMember(Name = "product_quantity_return", Order = 16)]
		public int ReturnQuantity { get; set; }

		[DataMember(Name = "product_quantity_refunded", Order = 17)]
		public int RefundedQuantity { get; set; }

		[DataMember(Name = "product_price", Order = 18)]
		public float ProductPrice { get; set; }

		[DataMember(Name = "reduction_percent", Order = 19)]
		public float ReductionPercent { get; set; }

		[DataMember(Name = "reduction_amount", Order = 20)]
		public float ReductionAmount { get; set; }

		/// <summary>
		/// Reductions and prices come in pairs with and without tax as separate elements; the class
		/// computes nothing and holds each value as received.
		/// </summary>
		[DataMember(Name = "reduction_amount_tax_incl", Order = 21)]
		public float ReductionAmountTaxIncluded { get; set; }

		[DataMember(Name = "reduction_amount_tax_excl", Order = 22)]
		public float ReductionAmountTaxExcluded { get; set; }

		[DataMember(Name = "product_quantity_discount", Order = 23)]
		public float QuantityDiscounted { get; set; }

		[DataMember(Name = "product_ean13", Order = 24)]
		public string Ean13 { get; set; }

		[DataMember(Name = "product_upc", Order = 25)]
		public string Upc { get; set; }

		[DataMember(Name = "product_reference", Order = 26)]
		public string ProductReference { get; set; }

		[DataMember(Name = "product_supplier_reference", Order = 27)]
		public string ProductSupplierReference { get; set; }

		[DataMember(Name = "product_weight", Order = 28)]
		public float Weight { get; set; }

		[DataMember(Name = "tax_computation_method", Order = 29)]
		public float TaxComputationMethod { get; set; }

		[DataMember(Name = "ecotax", Order = 30)]
		public float EcoTax { get; set; }

		[DataMember(Name = "ecotax_tax_rate", Order = 31)]
		public float EcoTaxRate { get; set; }

		[DataMember(Name = "download_nb", Order = 32)]
		public float DownloadNb { get; set; }

		/// <summary>
		/// Unit and total prices likewise arrive as separate elements, so nothing here multiplies
		/// the unit price by Quantity.
		/// </summary>
		[DataMember(Name = "unit_price_tax_incl", Order = 33)]
		public float UnitPriceTaxIncluded { get; set; }

		[DataMember(Name = "unit_price_tax_excl", Order = 34)]
		public float UnitPriceTaxExcluded { get; set; }

		[DataMember(Name = "total_price_tax_incl", Order = 35)]
		public float TotalPriceTaxIncluded { get; set; }

		[DataMember(Name = "total_price_tax_excl", Order = 36)]
		public float TotalPriceTaxExcluded { get; set; }

		[DataMember(Name = "purchase_supplier_price", Order = 37)]
		public float PurchaseSupplierPrice	{ get; set; }

		[DataMember(Name = "original_product_price", Order = 38)]
		public float OriginalProductPrice { get; set; }
	}
}

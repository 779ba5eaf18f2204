/*
 * Maps an order between the shop's XML web service and a C# object, covering state, payment,
 * totals, gift and packaging flags, and the order rows nested under associations. Flags are
 * private serialized ints behind bool properties, and dates are private serialized strings behind
 * DateTime properties that parse on first read and cache the result. Invoice and delivery dates
 * are parsed only when their matching number is above zero, so an order without an invoice or
 * delivery reports null for that date.
 */
using System;
using System.Runtime.Serialization;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "order", Namespace = "")]
	public sealed class Order
	{
		/// <summary>
		/// Order values run from 1 up to 44 with gaps; only their relative order counts, and it
		/// sets the sequence in which DataContractSerializer writes and expects the elements.
		/// </summary>
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }

		[DataMember(Name = "current_state", Order = 9)]
		public int CurrentState { get; set; }

		[DataMember(Name = "module", Order = 10)]
		public string PaymentModule { get; set; }

		[DataMember(Name = "invoice_number", Order = 11)]
		public int InvoiceNumber { get; set; }

		[DataMember(Name = "invoice_date", Order = 12)]
		private string InternalInvoiceDate { get; set; }
		private DateTime? invoiceDate;
		public DateTime? InvoiceDate
		{
			get
			{
				// An InvoiceNumber of 0 leaves InvoiceDate null without touching the string; with
				// 1 or more, the string is parsed once and cached.
				if (!invoiceDate.HasValue && InvoiceNumber > 0)
				{
					invoiceDate = InternalInvoiceDate.ParseDate();
				}

				return invoiceDate;
			}

			set { invoiceDate = value; }
		}

		[DataMember(Name = "delivery_number", Order = 13)]
		public int DeliveryNumber { get; set; }

		[DataMember(Name = "delivery_date", Order = 14)]
		private string InternalDeliveryDate { get; set; }
		private DateTime? deliveryDate;
		public DateTime? DeliveryDate
		{
			get
			{
				// The same rule is keyed on DeliveryNumber: at 0 the result is null, and above 0
				// the string is parsed and kept.
				if (!deliveryDate.HasValue && DeliveryNumber > 0)
				{
					deliveryDate = InternalDeliveryDate.ParseDate();
				}

				return deliveryDate;
			}

			set { deliveryDate = value; }
		}

		[DataMember(Name = "date_add", Order = 16)]
		private string InternalAdditionDate { get; set; }
		private DateTime? additionDate;
		public DateTime AdditionDate
		{
			get
			{
				if (!additionDate.HasValue)
				{
					additionDate = InternalAdditionDate.ParseDate();
				}

				// Unlike the invoice and delivery dates, this property is not nullable, so if
				// parsing leaves the cache null, .Value throws InvalidOperationException.
				return additionDate.Value;
			}

			set { additionDate = value; }
		}

		[DataMember(Name = "date_upd", Order = 17)]
		private string InternalUpdateDate { get; set; }
		private DateTime? updateDate;
		public DateTime UpdateDate
		{
			get
			{
				if (!updateDate.HasValue)
				{
					updateDate = InternalUpdateDate.ParseDate();
				}

				// Same non-nullable contract as AdditionDate.
				return updateDate.Value;
			}

			set { updateDate = value; }
		}

		[DataMember(Name = "payment", Order = 21)]
		public string Payment { get; set; }

		[DataMember(Name = "recyclable", Order = 22)]
		private int InternalIsRecyclablePackage { get; set; }
		/// <summary>
		/// Reads true only when the serialized int is exactly 1; writing stores 1 or 0.
		/// </summary>
		public bool IsRecyclablePackage
		{
			get { return InternalIsRecyclablePackage == 1; }
			set { InternalIsRecyclablePackage = value ? 1 : 0; }
		}

		[DataMember(Name = "gift", Order = 23)]
		private int InternalIsGift { get; set; }
		public bool IsGift
		{
			get { return InternalIsGift == 1; }
			set { InternalIsGift = value ? 1 : 0; }
		}

		[DataMember(Name = "gift_message", Order = 24)]
		public string GiftMessage { get; set; }

		[DataMember(Name = "total_discount", Order = 25)]
		public float TotalDiscount { get; set; }

		[DataMember(Name = "total_discounts_tax_incl", Order = 26)]
		public float TotalDiscountTaxIncluded { get; set; }

		[DataMember(Name = "total_discounts_tax_excl", Order = 27)]
		public float TotalDiscountTaxExcluded { get; set; }

		/// <summary>
		/// Each total is an independent element taken as sent; no member here sums shipping,
		/// wrapping and products or checks them against TotalPaid.
		/// </summary>
		[DataMember(Name = "total_paid", Order = 28)]
		public float TotalPaid { get; set; }

		[DataMember(Name = "total_paid_tax_incl", Order = 29)]
		public float TotalPaidTaxIncluded { get; set; }

		[DataMember(Name = "total_paid_tax_excl", Order = 30)]
		public float TotalPaidTaxExcluded { get; set; }

		[DataMember(Name = "total_paid_real", Order = 31)]
		public float TotalPaidReal { get; set; }

		[DataMember(Name = "total_products", Order = 32)]
		public float TotalOfProducts { get; set; }

		[DataMember(Name = "total_products_wt", Order = 33)]
		public float TotalOfProductsTaxIncluded { get; set; }

		[DataMember(Name = "total_shipping", Order = 34)]
		public float TotalShipping { get; set; }

		[DataMember(Name = "total_shipping_tax_incl", Order = 35)]
		public float TotalShippingTaxIncluded { get; set; }

		[DataMember(Name = "total_shipping_tax_excl", Order = 36)]
		public float TotalShippingTaxExcluded { get; set; }

		[DataMember(Name = "carrier_tax_rate", Order = 37)]
		public float CarrierTaxRate { get; set; }

		[DataMember(Name = "total_wrapping", Order = 38)]
		public float TotalWrapping { get; set; }

		[DataMember(Name = "total_wrapping_tax_incl", Order = 39)]
		public float TotalWrappingTaxIncluded { get; set; }

		[DataMember(Name = "total_wrapping_tax_excl", Order = 40)]
		public float TotalWrappingTaxExcluded { get; set; }

		[DataMember(Name = "conversion_rate", Order = 42)]
		public float CurrencyConversionRate { get; set; }

		[DataMember(Name = "reference", Order = 43)]
		public string PerPaymentOrderReference { get; set; }

		[DataMember(Name = "associations", Order = 44)]
		public OrderAssociations Associations { get; set; }
	}
}

/*
 * Maps a currency record from the shop's XML web service to a C# object through data-contract
 * serialization; the element names and Order values set the XML layout. Each yes/no flag is held
 * in a private int member, which is what gets serialized. A public bool property wraps that int:
 * it reads true only for 1 and writes 1 or 0.
 */
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	[DataContract(Name = "currency", Namespace = "")]
	public sealed class Currency
	{
		[DataMember(Name = "id", Order = 1)]
		public int Id { get; set; }

		[DataMember(Name = "name", Order = 2)]
		public string Name { get; set; }

		[DataMember(Name = "iso_code", Order = 3)]
		public string IsoCode { get; set; }

		[DataMember(Name = "iso_code_num", Order = 4)]
		public string IsoCodeNumber { get; set; }

		/// <summary>
		/// This int is the serialized form of the flag; the wrapper below reads 1 as true and any
		/// other number, such as 2 or -1, as false.
		/// </summary>
		[DataMember(Name = "blank", Order = 5)]
		private int InternalIsShowSpacesBetweenSignAndPrice { get; set; }
		public bool IsShowSpacesBetweenSignAndPrice
		{
			get { return InternalIsShowSpacesBetweenSignAndPrice == 1; }
			set { InternalIsShowSpacesBetweenSignAndPrice = value ? 1 : 0; }
		}

		[DataMember(Name = "sign", Order = 6)]
		public string Symbol { get; set; }

		[DataMember(Name = "format", Order = 7)]
		public int Format { get; set; }

		[DataMember(Name = "decimals", Order = 8)]
		private int InternalIsShowDecimals { get; set; }
		public bool IsShowDecimals
		{
			get { return InternalIsShowDecimals == 1; }
			set { InternalIsShowDecimals = value ? 1 : 0; }
		}

		[DataMember(Name = "conversion_rate", Order = 9)]
		public float ConversionRate { get; set; }

		[DataMember(Name = "deleted", Order = 10)]
		private int InternalIsDeleted { get; set; }
		public bool IsDeleted
		{
			get { return InternalIsDeleted == 1; }
			set { InternalIsDeleted = value ? 1 : 0; }
		}

		[DataMember(Name = "active", Order = 11)]
		private int InternalIsActive { get; set; }
		public bool IsActive
		{
			get { return InternalIsActive == 1; }
			set { InternalIsActive = value ? 1 : 0; }
		}
	}
}

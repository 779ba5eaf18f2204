using System;
using System.Linq;
using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	/// <summary>
    /// Provides a way to represent a manufacturer
    /// </summary>
    [DataContract(Name = "manufacturer", Namespace = "")]
    public sealed class Manufacturer
    {
		#region Fields
		private DateTime? additionDate;
		private DateTime? updateDate;
		#endregion

		/// <summary>
		/// Default constructor
		/// </summary>
		public Manufacturer()
		{
			InternalIsActive = "1";
		}

        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 0, EmitDefaultValue = false)]
        public int? Id { get; set; }

		/// <summary>
		/// Gets a value indicating whether the manufacturer is active
		/// </summary>
		[DataMember(Name = "active", Order = 1)]
		private string InternalIsActive { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the manufacturer is active
		/// </summary>
		public bool IsActive
		{
			get { return SerializationHelper.ParseBoolean(InternalIsActive); }
			set { InternalIsActive = SerializationHelper.BooleanToString(value); }
		}

        /// <summary>
        /// Gets the link rewrite of the manufacturer
        /// </summary>
        [DataMember(Name = "link_rewrite", Order = 3, EmitDefaultValue = false)]
        public string LinkRewrite { get; set; }

        /// <summary>
        /// Gets or sets the manufacturer's name
        /// </summary>
        [DataMember(Name = "name", Order = 4)]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the manufacturer's short description
        /// </summary>
        [DataMember(Name = "short_description", Order = 5)]
        public LocalizedString ShortDescription { get; set; }

		#region SEO properties

		/// <summary>
		/// Gets or sets the manufacturer's meta title.
		/// </summary>
		[DataMember(Name = "meta_title", Order = 6)]
		public LocalizedString MetaTitle { get; set; }

		/// <summary>
		/// Gets or sets the manufacturer's meta description.
		/// </summary>
		[DataMember(Name = "meta_description", Order = 7)]
		public LocalizedString MetaDescription { get; set; }

		#endregion

		/// <summary>
		/// Gets or sets the manufacturer's description.
		/// </summary>
		[DataMember(Name = "description", Order = 8)]
		public LocalizedString Description { get; set; }

		#region SEO properties

		/// <summary>
		/// Gets or sets the manufacturer's meta keywords.
		/// </summary>
		[DataMember(Name = "meta_keywords", Order = 9)]
		public LocalizedString MetaKeywords { get; set; }

		#endregion
		/// <summary>
		/// Gets the addition date from the internal representation.
		/// </summary>
		[DataMember(Name = "date_add", Order = 10)]
		private string InternalAdditionDate { get; set; }

		/// <summary>
		/// Gets the modification date from the internal representation.
		/// </summary>
		[DataMember(Name = "date_upd", Order = 11)]
		private string InternalUpdateDate { get; set; }

		/// <summary>
		/// Provides the date of manufacturer addition
		/// </summary>
		public DateTime AdditionDate
		{
			get
			{
				if (!additionDate.HasValue)
				{
					additionDate = SerializationHelper.ParseDate(InternalAdditionDate);
				}

				return additionDate.Value;
			}
			set { additionDate = value; }
		}

		/// <summary>
		/// Provides the date of last manufacturer update
		/// </summary>
		public DateTime UpdateDate
		{
			get
			{
				if (!updateDate.HasValue)
				{
					updateDate = SerializationHelper.ParseDate(InternalUpdateDate);
				}

				return updateDate.Value;
			}
			set { updateDate = value; }
		}
    }
}

using System;
using System.Linq;
using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	/// <summary>
    /// Provides a way to represent a supplier
    /// </summary>
    [DataContract(Name = "supplier", Namespace = "")]
    public sealed class Supplier
    {
		#region Fields
		private DateTime? additionDate;
		private DateTime? updateDate;
		#endregion

        #region Api properties

        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 0, EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// Gets the link rewrite of the supplier
        /// </summary>
        [DataMember(Name = "link_rewrite", Order = 1, EmitDefaultValue = false)]
        public string LinkRewrite { get; set; }

        /// <summary>
        /// Gets or sets the supplier's name
        /// </summary>
        [DataMember(Name = "name", Order = 2)]
        public string Name { get; set; }

		#region SEO properties

		/// <summary>
		/// Gets or sets the supplier's meta title.
		/// </summary>
		[DataMember(Name = "meta_title", Order = 3)]
		public LocalizedString MetaTitle { get; set; }

		/// <summary>
		/// Gets or sets the supplier's meta description.
		/// </summary>
		[DataMember(Name = "meta_description", Order = 4)]
		public LocalizedString MetaDescription { get; set; }

		/// <summary>
		/// Gets or sets the supplier's meta keywords.
		/// </summary>
		[DataMember(Name = "meta_keywords", Order = 5)]
		public LocalizedString MetaKeywords { get; set; }

		#endregion

		/// <summary>
		/// Gets the addition date from the internal representation.
		/// </summary>
		[DataMember(Name = "date_add", Order = 6)]
		private string InternalAdditionDate { get; set; }

		/// <summary>
		/// Gets the modification date from the internal representation.
		/// </summary>
		[DataMember(Name = "date_upd", Order = 7)]
		private string InternalUpdateDate { get; set; }

		/// <summary>
		/// Provides the date of supplier addition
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
		/// Provides the date of last supplier update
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
        

        #endregion
    }
}

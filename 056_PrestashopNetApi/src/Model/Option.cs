using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
	/// <summary>
    /// Provides a way to represent a product attribute
    /// </summary>
    [DataContract(Name = "product_option", Namespace = "")]
    public sealed class Option
    {
        #region Api properties

        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 1, EmitDefaultValue = false)]
        public int? Id { get; set; }

		/// <summary>
		/// Gets a value indicating whether the attribute is a color group
		/// </summary>
		[DataMember(Name = "is_color_group", Order = 2)]
		private string InternalIsColor { get; set; }
		
		/// <summary>
		/// Gets or sets a value indicating whether the attribute is a color group
		/// </summary>
		public bool IsColor
		{
			get { return SerializationHelper.ParseBoolean(InternalIsColor); }
			set { InternalIsColor = SerializationHelper.BooleanToString(value); }
		}
		
		/// <summary>
        /// Gets or sets the type of the group
        /// </summary>
        [DataMember(Name = "group_type", Order = 3)]
        public string Group_type { get; set; }

		/// <summary>
		/// Gets or sets the position of the attribute in its group
		/// </summary>
		[DataMember(Name = "position", Order = 4)]
		public string Position { get; set; }

        /// <summary>
        /// Gets the name of the attribute
        /// </summary>
        [DataMember(Name = "name", Order = 5)]
        public LocalizedString Name { get; set; }

        /// <summary>
        /// Gets the translated name for the attribute group in the Front Office
        /// </summary>
        [DataMember(Name = "public_name", Order = 6)]
        public LocalizedString PublicName { get; set; }
		
		/// <summary>
		/// Gets or set value list of this group
		/// </summary>
		[DataMember(Name = "associations", Order = 7)]
		public CombinationAssociations Associations { get; set; }
		
        #endregion
    }
}

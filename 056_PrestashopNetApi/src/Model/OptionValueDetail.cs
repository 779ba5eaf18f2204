using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
	/// <summary>
    /// Provides a way to represent a option value
    /// </summary>
    [DataContract(Name = "product_option_value", Namespace = "")]
    public sealed class OptionValueDetail
    {
		/// <summary>
		/// Default constructor
		/// </summary>
		public OptionValueDetail()
		{
			Color = "#000000";
		}

        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 1, EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// Gets or sets the identifier of the group of this value
        /// </summary>
        [DataMember(Name = "id_attribute_group", Order = 2, EmitDefaultValue = false)]
        public int? AttributeGroupId { get; set; }

        /// <summary>
        /// Gets or sets the color
        /// </summary>
        [DataMember(Name = "color", Order = 3)]
        public string Color { get; set; }
		
		/// <summary>
        /// Gets or sets the value's name
        /// </summary>
        [DataMember(Name = "name", Order = 4)]
        public LocalizedString Name { get; set; }
    }
}

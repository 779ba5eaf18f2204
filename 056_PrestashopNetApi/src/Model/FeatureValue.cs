using System.Runtime.Serialization;

using Prestashop.Net.Api.Helper;


namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Provides a way to represent a feature value
    /// </summary>
    [DataContract(Name = "product_feature_value", Namespace = "")]
    public sealed class FeatureValue
    {
		/// <summary>
		/// Default constructor
		/// </summary>
		public FeatureValue()
		{
			InternalIsCustom = "0";
		}

        /// <summary>
        /// Identifier
        /// </summary>
        [DataMember(Name = "id", Order = 1, EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// Gets or sets the identifier of the feature of this value
        /// </summary>
        [DataMember(Name = "id_feature", Order = 2, EmitDefaultValue = false)]
        public int? FeatureId { get; set; }

		/// <summary>
		/// Gets a value indicating whether the substitution of value is authorized
		/// </summary>
		[DataMember(Name = "custom", Order = 3)]
		private string InternalIsCustom { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the substitution of value is authorized
		/// </summary>
		public bool IsCustom
		{
			get { return SerializationHelper.ParseBoolean(InternalIsCustom); }
			set { InternalIsCustom = SerializationHelper.BooleanToString(value); }
		}

        /// <summary>
        /// Gets or sets the value's text
        /// </summary>
        [DataMember(Name = "value", Order = 4)]
        public LocalizedString Value { get; set; }
    }
}

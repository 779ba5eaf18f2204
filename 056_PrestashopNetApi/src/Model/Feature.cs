using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Represents a feature. i.e. Width, height etc.
    /// </summary>
    [DataContract(Name = "product_feature", Namespace = "")]
    public sealed class Feature
    {
        #region Public Properties

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>The id.</value>
        [DataMember(Name = "id", EmitDefaultValue = false)]
        public int? Id { get; set; }

        /// <summary>
        /// Gets or sets the value id.
        /// </summary>
        /// <value>The value id.</value>
        [DataMember(Name = "id_feature_value", EmitDefaultValue = false)]
        public int? ValueId { get; set; }

        /// <summary>
        /// Gets or sets the name of the feature.
        /// </summary>
        /// <value>The name.</value>
        [DataMember(Name = "name")]
        public LocalizedString Name { get; set; }

        #endregion
    }
}

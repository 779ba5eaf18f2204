using System.Deployment.Internal;
using System.Runtime;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Represents a product option value.
    /// </summary>
    [DataContract(Name = "product_options_values", Namespace = "")]
    public sealed class OptionValue
    {
        #region Public Properties

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>The id.</value>
        [DataMember(Name = "id")]
        public int Id { get; set; }

        #endregion
    }
}

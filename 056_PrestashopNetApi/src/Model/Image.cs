using System.Deployment.Internal;
using System.Runtime;
using System.Runtime.Serialization;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// Represents an image.
    /// </summary>
    [DataContract(Name = "image", Namespace = "")]
    public sealed class Image
    {
        #region Public Properties

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>The id.</value>
        [DataMember(Name = "id")]
        public int Id { get; set; }

        /// <summary>
        /// Gets or sets the legend.
        /// </summary>
        /// <value>The legend.</value>
        [DataMember(Name = "legend")]
        public LocalizedString Legend { get; set; }

        /// <summary>
        /// Gets or sets the URL.
        /// </summary>
        /// <value>The URL.</value>
        public string Url { get; set; }
        #endregion
    }
}

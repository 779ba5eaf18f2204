using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to discover id of tax
    /// </summary>
    public class IdTax
    {
        #region Properties

        /// <summary>
        /// Gets or sets the id
        /// </summary>
        [XmlAttribute("id")]
        public int id { get; set; }

        #endregion
    }
}

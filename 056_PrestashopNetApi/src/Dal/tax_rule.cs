using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to represent a tax rule
    /// </summary>
    public class tax_rule
    {
        #region Properties

        /// <summary>
        /// Gets or sets the id tax rule
        /// </summary>
        [XmlAttribute("id")]
        public int id { get; set; }

        #endregion
    }
}

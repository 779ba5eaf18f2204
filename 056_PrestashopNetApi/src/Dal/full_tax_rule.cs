using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to represent a full tax rule
    /// </summary>
    public class full_tax_rule
    {
        #region Properties

        /// <summary>
        /// Gets or Sets the id
        /// </summary>
        [XmlElement("id")]
        public int id { get; set; }

        /// <summary>
        /// Gets or Sets the id tax rule gruop
        /// </summary>
        [XmlElement("id_tax_rules_group")]
        public int id_tax_rules_group { get; set; }

        /// <summary>
        /// Gets or Sets the id state
        /// </summary>
        [XmlElement("id_state")]
        public int id_state { get; set; }

        /// <summary>
        /// Gets or Sets the id country
        /// </summary>
        [XmlElement("id_country")]
        public int id_country { get; set; }

        /// <summary>
        /// Gets or Sets the zipcode_from
        /// </summary>
        [XmlElement("zipcode_from")]
        public int zipcode_from { get; set; }

        /// <summary>
        /// Gets or Sets the zipcode_to
        /// </summary>
        [XmlElement("zipcode_to")]
        public int zipcode_to { get; set; }

        /// <summary>
        /// Gets or Sets the id tax
        /// </summary>
        [XmlElement("id_tax")]
        public int id_tax { get; set; }

        /// <summary>
        /// Gets or Sets the behavior
        /// </summary>
        [XmlElement("behavior")]
        public int behavior { get; set; }

        #endregion
    }
}

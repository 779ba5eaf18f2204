using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to read the full tax rules
    /// </summary>
    [XmlRoot("prestashop")]
    public class full_tax_rules
    {
        #region Properties

        /// <summary>
        /// The tax rules
        /// </summary>
        [XmlArrayItem("tax_rule", typeof(full_tax_rule)), XmlArray("tax_rules")]
        public full_tax_rule[] full_tax_rule;

        #endregion
    }
}

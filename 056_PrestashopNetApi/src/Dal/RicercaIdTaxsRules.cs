using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to research Id for TaxRule
    /// </summary>
    [XmlRoot("prestashop")]
    public class RicercaIdTaxsRules
    {
        #region Properties

        /// <summary>
        /// Gets or Sets the id tax rules
        /// </summary>
        [XmlArrayItem("tax_rule", typeof(tax_rule)), XmlArray("tax_rules")]
        public tax_rule[] tax_rule;

        #endregion
    }
}

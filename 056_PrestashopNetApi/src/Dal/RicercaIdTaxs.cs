using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    /// <summary>
    /// Provides a way to research Id for Tax
    /// </summary>
    [XmlRoot("prestashop")]
    public class RicercaIdTaxs
    {
        #region Properties

        /// <summary>
        /// The taxes
        /// </summary>
        [XmlArrayItem("tax", typeof(IdTax)), XmlArray("taxes")]
        public IdTax[] tax;

        #endregion
    }
}

/*
 * XML shape of a PrestaShop reply listing combinations: a prestashop root holding a combinations
 * array whose combination elements carry only an id attribute.
 */
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    [XmlRoot("prestashop")]
    public class RicercaIdCombination
    {
        [XmlArrayItem("combination", typeof(IdCombination))]
        [XmlArray("combinations")]
        public IdCombination[] combination;

        public RicercaIdCombination() { }
    }
    public class IdCombination
    {
        [XmlAttribute("id")]
        public int id { get; set; }
        public IdCombination()
        {
            
        }
    }
}

/*
 * XML shape of a reply listing stock_available elements under stock_availables in a prestashop
 * root, each read only for its id attribute.
 */
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Dal
{
    [XmlRoot("prestashop")]
    public class prestashop
    {               
    
      [XmlArrayItem("stock_available", typeof(stockId))]
      [XmlArray("stock_availables")]
      public stockId[] stockId;

        public prestashop() { }
    }


    public class stockId
    {
        [XmlAttribute("id")]
        public int id { get; set; }
        public stockId()  { }
    }
}

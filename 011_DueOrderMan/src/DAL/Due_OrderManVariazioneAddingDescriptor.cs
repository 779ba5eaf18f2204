/*
 * Holds one buffered Variazione with its kTipoVariazione and an overridden quantity; VariazioneStr
 * gives the descrizione, or null when no Variazione is set.
 */
using System.Xml.Serialization;
using zennoLia;

namespace Due.OrderMan.DAL
{
    public class Due_OrderManVariazioneAddingDescriptor
    {
        [XmlIgnore]
        public Variazione Variazione { get; set; }
        public int OverriddenQuantity { get; set; }
        public string VariazioneStr
        {
            get
            {
                if (Variazione == null)
                    return null;
                return Variazione.descrizione;
            }
        }
        public kTipoVariazione Tipo { get; set; }
    }
}

/*
 * Plain holder for a purchase order reference; every field is a string, and any field left null is
 * left out of the serialized XML.
 */
namespace BrineRo
{
    public class DatiOrdineAcquisto
    {
        public string RiferimentoNumeroLinea;
        public string IdDocumento;
        public string Data;
        public string NumItem;
        public string CodiceCommessaConvenzione;
        public string CodiceCUP;
        public string CodiceCIG;

        public DatiOrdineAcquisto()
        {
        }
    }
}

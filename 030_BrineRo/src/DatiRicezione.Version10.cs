/*
 * String fields for a receipt reference, with the same shape as DatiOrdineAcquisto; null fields
 * are not written to the XML.
 */
namespace BrineRo
{
    public class DatiRicezione
    {
        public string RiferimentoNumeroLinea;
        public string IdDocumento;
        public string Data;
        public string NumItem;
        public string CodiceCommessaConvenzione;
        public string CodiceCUP;
        public string CodiceCIG;

        public DatiRicezione()
        {
        }
    }
}

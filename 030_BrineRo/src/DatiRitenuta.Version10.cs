/*
 * Withholding tax data as four plain strings with no checks; null fields are not serialized.
 */
namespace BrineRo
{
    public class DatiRitenuta
    {
        public string TipoRitenuta;
        public string ImportoRitenuta;
        public string AliquotaRitenuta;
        public string CausalePagamento;

        public DatiRitenuta()
        {
        }
    }
}

namespace BrineRo
{
    public class DatiRitenuta
    {
        public string TipoRitenuta;               //O     
        public string ImportoRitenuta;                         //O
        public string AliquotaRitenuta;            //O
        public string CausalePagamento;             //O


        public DatiRitenuta()
        {

        }
    }
}

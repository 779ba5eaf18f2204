namespace BrineRo
{
    public class DatiConvenzione
    {
        public string RiferimentoNumeroLinea;      // OR
        public string IdDocumento;                 //O2R    Identificativo 
        public string Data;                        //O2M     Data relativa al documento indicato
        public string NumItem;                     //OR
        public string CodiceCommessaConvenzione;   // O
        public string CodiceCUP;                   // O
        public string CodiceCIG;                   // O

        public DatiConvenzione()
        {

        }
    }
}

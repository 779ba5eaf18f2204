namespace BrineRo
{
    public class DatiFattureCollegate
    {
        public string RiferimentoNumeroLinea;     // OR
        public string IdDocumento;                //OR  Indicazione del codice del documento (ad esempio numero) della fattura collegata
        public string Data;                       //OR  Indicazione della data della fattura collegata
        public string NumItem;                    // profC2470  Si tratta del numero identificativo della riga all’interno della fattura collegata, a cui la fattura attuale fa riferimento. È un campo opzionale.
        public string CodiceCommessaConvenzione;  // profC2480
        public string CodiceCUP;                  // profC2490
        public string CodiceCIG;                  // profC2500

        public DatiFattureCollegate()
        {

        }
    }
}

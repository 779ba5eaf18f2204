namespace BrineRo
{
    public class DatiRicezione
    {
        public string RiferimentoNumeroLinea;      // OR
        public string IdDocumento;                 //O2R    Identificativo del documento (ad esempio numero) di riferimento dell'ordine di acquisto
        public string Data;                        //O2M     Data relativa al documento indicato
        public string NumItem;                     //OR     Numero della riga nell’ambito dell’ordine di acquisto al quale si fa riferimento
        public string CodiceCommessaConvenzione;  // O
        public string CodiceCUP;                   // O     Riferimento al Codice Unico di Proggetto relativo all’ordine di acquisto >  stringa alfanumerica
        public string CodiceCIG;             // O     Riferimento al Codice Identificativo di Gara (CIG) relativo all’ordine di acquisto

        public DatiRicezione()
        {

        }
    }
}

namespace BrineRo
{
    public class DatiContratto
    {
        public string RiferimentoNumeroLinea;      // OR
        public string IdDocumento;                 //OR    Identificativo del documento (ad esempio numero) di riferimento dell'ordine di acquisto
        public string Data;                        //OM     Data relativa al documento indicato
        public string NumItem;                     //OR     Numero della riga nell’ambito dell’ordine di acquisto al quale si fa riferimento
        public string CodiceCommessaConvenzione;   // O
        public string CodiceCUP;                   // O     Riferimento al Codice Unico di Proggetto relativo all’ordine di acquisto >  stringa alfanumerica
        public string CodiceCIG;                   // O     Riferimento al Codice Identificativo di Gara (CIG) relativo all’ordine di acquisto

        public DatiContratto()
        {

        }
    }
}

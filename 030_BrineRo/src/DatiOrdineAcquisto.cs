using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiOrdineAcquisto
    {
        public string RiferimentoNumeroLinea;      // OR
        [XmlElement]
        private string IdDocumento_;                 //OR    Identificativo del documento (ad esempio numero) di riferimento dell'ordine di acquisto
        public string Data;                        //OM     Data relativa al documento indicato
        public string NumItem;                     //OR     Numero della riga nell’ambito dell’ordine di acquisto al quale si fa riferimento
        public string CodiceCommessaConvenzione;   // O
        public string CodiceCUP;                   // O     Riferimento al Codice Unico di Proggetto relativo all’ordine di acquisto >  stringa alfanumerica
        [XmlElement]
        private string CodiceCIG_;                   // O     Riferimento al Codice Identificativo di Gara (CIG) relativo all’ordine di acquisto
        private int IdDocuemntoMax = 20;
        private int CodiceCIGMax = 15;
        public string IdDocumento
        {
            get { return IdDocumento_; }
            set
            {
                if (value.Length <= IdDocuemntoMax)
                {
                    IdDocumento_ = value;
                }
                else
                {
                    throw new Exception("IdDocuemnto troppo lungo\n\r verificare il campo Rirefimento documento nella testata della fattura ");
                }
            }
        }
        public string CodiceCIG
        {
            get { return CodiceCIG_; }
            set
            {
                if (value.Length <= CodiceCIGMax)
                {
                    CodiceCIG_ = value;
                }
                else
                {
                    throw new Exception("CIG troppo lungo\n\r verificare il campo note nella testata della fattura ");
                }
            }
        }

        public DatiOrdineAcquisto()
        {

        }

        public DatiOrdineAcquisto(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string idDoc = utilityFatturaPa.GetIdDocumentoOrdineAcquisto(sqlConnection, idFattura);
                string cig = utilityFatturaPa.GetCigOrdineAcquisto(sqlConnection, idFattura);
                this.IdDocumento = idDoc;
                this.CodiceCIG = cig;
                Log.save_Log.saveEndLog();
            }
            catch (System.Exception esc)
            {
                Log.save_Log.saveErrorLog(esc.ToString());
                throw new Exception(esc.Message);
            }
        }

    }
}

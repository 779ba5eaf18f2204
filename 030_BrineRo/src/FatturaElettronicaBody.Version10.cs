/*
 * Builds the invoice body by reading the general data first and then the goods and services data
 * for one invoice id. Vehicles, payment and attachments are never filled here and stay null, so
 * XmlSerializer leaves them out. A failure in either step is logged and rethrown with only its
 * message, so the user text from the inner classes is kept.
 */
using Log;
using System;
using System.Xml.Serialization;

namespace BrineRo
{
    // Dati Fattura Body
    public class FatturaElettronicaBody
    {
        //Dati Principali del documento
        [XmlElement]
        public DatiGenerali DatiGenerali;
        //Dati relativi alla cessione di beni e servizi oggetto dell’operazione
        [XmlElement]
        public DatiBeniServizi DatiBeniServizi;
        //Dati veicoli
        public DatiVeicoli DatiVeicoli;
        //Dati pagamento
        public DatiPagamento DatiPagamento;
        //Dati allegati
        public Allegati Allegati;
        #region Constructor
        public FatturaElettronicaBody()
        {

        }

        public FatturaElettronicaBody(string sqlConnection, int idfattura)
        {
            save_Log.saveStartLog();
            try
            {
                this.DatiGenerali = new DatiGenerali(sqlConnection, idfattura);
                this.DatiBeniServizi = new DatiBeniServizi(sqlConnection, idfattura);
                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                throw new Exception(ex.Message);
            }
        }

        #endregion
    }
}

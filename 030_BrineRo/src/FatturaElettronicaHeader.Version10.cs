/*
 * Builds the invoice header from the database. The transmission data and the customer depend on
 * the invoice id, while the supplier is read from the connection alone, so it is the same for
 * every invoice. Tax representative and issuer stay null and are left out of the XML. Any failing
 * step is logged and rethrown with only its message, and the first failure stops the remaining
 * steps.
 */
using Log;
using System;
using System.Xml.Serialization;

namespace BrineRo
{
    // Dati Fattura Header
    public class FatturaElettronicaHeader
    {

        //Dati di trasmissione del documento

        [XmlElement]
        public DatiTrasmissione DatiTrasmissione;
        // Dati Anagrafici Cedente/Prestatore
        [XmlElement]
        public CedentePrestatore CedentePrestatore;
        // Dati Anagrafici Cessionario/Committente
        [XmlElement]
        public CessionarioCommittente CessionarioCommittente;
        // Rappresntante Fiscale Cedente
        public RappresentanteFiscale RappresentanteFiscale;
        // Soggetto Emittente
        public string SoggettoEmittente;

        #region Constructor
        public FatturaElettronicaHeader()
        {

        }

        public FatturaElettronicaHeader(string sqlConnection, int idfattura)
        {
            save_Log.saveStartLog();

            try
            {
                this.DatiTrasmissione = new DatiTrasmissione(sqlConnection,idfattura);
                this.CedentePrestatore = new CedentePrestatore(sqlConnection);
                this.CessionarioCommittente = new CessionarioCommittente(sqlConnection, idfattura);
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

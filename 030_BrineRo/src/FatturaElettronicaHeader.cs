using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class FatturaElettronicaHeader
    {
        [XmlElement()]
        public DatiTrasmissione DatiTrasmissione;

        [XmlElement()]
        public CedentePrestatore CedentePrestatore;

        [XmlElement()]
        public CessionarioCommittente CessionarioCommittente;

        public RappresentanteFiscale RappresentanteFiscale;

        public string SoggettoEmittente;

        public FatturaElettronicaHeader()
        { }

        public FatturaElettronicaHeader(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            try
            {

                DatiTrasmissione = new DatiTrasmissione(sqlConnection, idfattura);
                CedentePrestatore = new CedentePrestatore(sqlConnection);
                CessionarioCommittente = new CessionarioCommittente(sqlConnection, idfattura);
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }
    }
}

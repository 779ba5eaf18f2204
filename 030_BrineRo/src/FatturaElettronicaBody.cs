using Log;
using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class FatturaElettronicaBody
    {
        [XmlElement()]
        public DatiGenerali DatiGenerali;

        [XmlElement()]
        public DatiBeniServizi DatiBeniServizi;

        [XmlElement()]
        public DatiPagamento DatiPagamento;

        public DatiVeicoli DatiVeicoli;

        public Allegati Allegati;

        public FatturaElettronicaBody()
        { }

        public FatturaElettronicaBody(string sqlConnection, int idfattura)
        {
            save_Log.saveStartLog();
            try
            {
                this.DatiGenerali = new DatiGenerali(sqlConnection,idfattura);
                this.DatiBeniServizi = new DatiBeniServizi(sqlConnection,idfattura);
                this.DatiPagamento = new DatiPagamento(sqlConnection,idfattura);
                save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }

    }
}

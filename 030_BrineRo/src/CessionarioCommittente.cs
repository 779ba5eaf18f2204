using System;
using System.Windows.Forms;
using System.Xml;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.OleDb;

namespace BrineRo
{
    public class CessionarioCommittente
    {
        //1.4.1
        //Dati anagrafici del cessionario o committente
        //<DatiAnagrafici>
        [System.Xml.Serialization.XmlElement]
        public DatiAnagrafici DatiAnagrafici;



        //1.4.2
        //Sequenza di valori relativi alla sede del cessionario (quando acquirente) di beni o committente di servizi.
        //<Sede>
        [System.Xml.Serialization.XmlElement]
        public Sede Sede;





        public CessionarioCommittente() { }
        public CessionarioCommittente(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                this.DatiAnagrafici = new DatiAnagrafici(sqlConnection, idfattura);
                this.Sede = new Sede(sqlConnection, idfattura);
                Log.save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }

    }
}

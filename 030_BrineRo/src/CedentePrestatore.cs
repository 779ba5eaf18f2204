using System;
using System.Windows.Forms;
using System.Xml;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.OleDb;

namespace BrineRo
{
    public class CedentePrestatore
    {
        //1.2.1
        //Dati anagrafici del soggetto emittente
        //<DatiAnagrafici>
        [System.Xml.Serialization.XmlElement]
        public DatiAnagrafici DatiAnagrafici;


        //1.2.2
        //Sequenza di valori relativi alla sede del cedente prestatore che utilizza lo strumento organizzativo di uno stabile nell’ambito proprio dell’attività sua primaria.
        //<Sede>
        [System.Xml.Serialization.XmlElement]
        public Sede Sede;


        //1.2.3
        //Sequenza di valori relativi all’eventuale stabile organizzazione in dell'operatore in Italia ovvero, nel caso dell’operatore non residente, quella svolgente l’attività mediante la quale viene effettuata l’operazione per cui si emette fattura.
        //<StabileOrganizzazione>
        public StabileOrganizzazione StabileOrganizzazione;

        //1.2.4
        //Sequenza di valori relativi all’iscrizione dell’emittente in pubblici registri
        //<IscrizioneREA>
        public IscrizioneREA IscrizioneREA;


        //1.2.5
        //Sequenza di valori relativi a contatti diretti per comunicazioni varie (informazioni promozionali, organizzazione lavoro eccezionale)
        //<Contatti>
        public Contatti Contatti;



        //1.2.6
        //L’informazione è obbligatoria unicamente nel caso in cui l’emittente sia un soggetto pubblico, al fine di porre in rilievo l’eventuale struttura organizzativa che ha trattato la fornitura.
        //<RiferimentoAmministrazione>
        public string RiferimentoAmministrazione;




        public CedentePrestatore() { }
        public CedentePrestatore(string sqlConnection)
        {
            Log.save_Log.saveStartLog();
            try
            {
                this.DatiAnagrafici = new DatiAnagrafici(sqlConnection);
                this.Sede = new Sede(sqlConnection);
                Log.save_Log.saveEndLog();

            }
            catch (Exception e)
            {
                Log.save_Log.saveEndLog(e.ToString());
                throw new Exception(e.Message);
            }
        }
    }
}

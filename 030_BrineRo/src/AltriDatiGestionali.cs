using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.OleDb;

namespace BrineRo
{
    public class AltriDatiGestionali
    {

        //2.2.1.14
        //Sequenza di informazioni dettaglio opzionali per ogni tipo di dato inserito
        //<AltriDatiGestionali>

        //2.2.1.14.1
        //Caratterizzazione del dato aggiuntivo rispetto a quelli previsti dal tracciato
        //<TipoDato>
        public string TipoDato;

        //2.2.1.14.2
        //Riferimento a dati di tipo alfanumerico
        //<RiferimentoTesto>
        public string RiferimentoTesto;

        //2.2.1.14.3
        //Riferimento a dati di tipo numerico
        //<RiferimentoNumero>
        public string RiferimentoNumero;

        //2.2.1.14.4
        //Riferimento a dati di tipo data
        //<RiferimentoData>
        public string RiferimentoData;




    }
}

using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.OleDb;

namespace BrineRo
{
    public class Contatti
    {
        //1.2.5.1
        //Numero di telefono del centro/ufficio di competenza
        //<Telefono>
        public string Telefono;

        //1.2.5.2
        //Numero di fax del centro/ufficio di competenza
        //<Fax>
        public string Fax;


        //1.2.5.3
        //Indirizzo e-mail del centro/ufficio di competenza
        //<Email>
        public string Email;
    }
}

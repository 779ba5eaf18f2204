using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.OleDb;

namespace BrineRo
{
    public class ContattiTrasmittente
    {
        //1.1.5.1
        //Numero di telefono del centro/ufficio di competenza
        //<Telefono>
        public string Telefono;

        //1.1.5.3
        //Indirizzo e-mail del centro/ufficio di competenza
        //<Email>
        public string Email;

    }
}

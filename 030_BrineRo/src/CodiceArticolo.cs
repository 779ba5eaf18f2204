using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.OleDb;

namespace BrineRo
{
    public class CodiceArticolo
    {

        //2.2.1.5.1
        //Indica la tipologia del codice (ad esempio: EAN, SSC, TARIC, CPV, CPA, etc.)
        //<CodiceTipo>
        public string CodiceTipo;

        //2.2.1.5.2
        //Il valore del campo è da calcolare secondo le indicazioni della fonte indicata nel campo Natura.
        //<CodiceValore>
        public string CodiceValore;
    }

}

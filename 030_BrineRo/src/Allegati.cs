using System.Windows.Forms;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.Odbc;
using System.Data.OleDb;

namespace BrineRo
{
    public class Allegati
    {
        //1.1.3
        //Sequenza di informazioni opzionali relative a eventuali allegati
        //<Allegati>

        //1.1.3.1
        //Nome dell’allegato incluso nel file aventi una delle estensioni ammesse
        //<NomeAttachment>

        public string NomeAttachment;

        //1.1.3.3
        //Algoritmo utilizzato per la compressione dell’allegato
        //<AlgoritmoCompressione>

        public string AlgoritmoCompressione;

        //1.1.3.2
        //Estensione del formato dell’allegato
        //<FormatoAttachment> 

        public string FormatoAttachment;

        //1.1.3.4
        //Aspetto, elemento o personaggio raffigurato nell’allegato
        //<DescrizioneAttachment>

        public string DescrizioneAttachment;

        //1.1.3.5
        //Allegato
        //<Attachment>

        public string Attachment;
    }
}

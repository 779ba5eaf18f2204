using System;
using System.IO;

namespace CalteRel
{
    /// <summary>
    /// Cartelle di un backup: quella di lavoro dove si copiano i file e quella dove si crea lo zip
    /// </summary>
    class DirectoryUsing
    {
        public string DirectorySave { get; private set; }
        public string DirectoryZip { get; private set; }

        /// <param name="destinationPath">cartella di destinazione scelta dall'utente</param>
        public DirectoryUsing(string destinationPath)
        {
            DirectoryZip = destinationPath;
            DirectorySave = destinationPath + @"\BackUp_" + DateTime.Now.ToString("ddMMyyyy_HHmmss");
            Directory.CreateDirectory(DirectoryZip);
            Directory.CreateDirectory(DirectorySave);
        }
    }
}

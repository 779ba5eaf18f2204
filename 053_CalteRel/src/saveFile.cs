using System;
using System.IO;

namespace CalteRel
{
    class saveFile
    {
        /// <summary>
        /// Copia un file nella cartella indicata, creandola se serve
        /// </summary>
        public static void simpleSaveFile(string _file, string _destinationDirectory)
        {
            try
            {
                Directory.CreateDirectory(_destinationDirectory);
                File.Copy(_file, Path.Combine(_destinationDirectory, savedirectory.fileName(_file)), true);
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore copia file {0}: \n\r{1}", _file, ex));
            }
        }
    }
}

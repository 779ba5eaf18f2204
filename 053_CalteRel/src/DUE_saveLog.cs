using System;
using System.IO;

namespace CalteRel
{
    class DUE_saveLog
    {
        /// <summary>
        /// Copia i file .log della cartella di installazione
        /// </summary>
        public static void saveLog(string _installDirectory, string _pathToSave)
        {
            DUE_Log.savelog("Start log backup");
            try
            {
                Directory.CreateDirectory(_pathToSave + @"\LOG");
                foreach (string file in Directory.GetFiles(_installDirectory, "*.log"))
                    saveFile.simpleSaveFile(file, _pathToSave + @"\LOG\");
                DUE_Log.savelog("End log backup");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore log backup: \n\r{0}", ex));
            }
        }
    }
}

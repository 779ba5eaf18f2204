using System;
using System.IO;

namespace CalteRel
{
    class DUE_saveIni
    {
        /// <summary>
        /// Copia i file .ini della cartella di installazione
        /// </summary>
        public static void saveIni(string _installDirectory, string _pathToSave)
        {
            DUE_Log.savelog("Start ini backup");
            try
            {
                Directory.CreateDirectory(_pathToSave + @"\INI");
                foreach (string file in Directory.GetFiles(_installDirectory, "*.ini"))
                    saveFile.simpleSaveFile(file, _pathToSave + @"\INI\");
                DUE_Log.savelog("End ini backup");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore ini backup: \n\r{0}", ex));
            }
        }

        /// <summary>
        /// Rimette i file .ini del backup nella cartella di installazione
        /// </summary>
        public static void restoreIni(string _pathBackup, string _installDirectory)
        {
            DUE_Log.savelog("Start ini restore");
            try
            {
                foreach (string file in Directory.GetFiles(_pathBackup + @"\INI", "*.ini"))
                    saveFile.simpleSaveFile(file, _installDirectory);
                DUE_Log.savelog("End ini restore");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore ini restore: \n\r{0}", ex));
            }
        }
    }
}

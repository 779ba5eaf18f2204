using System;
using System.Diagnostics;
using System.IO;

namespace CalteRel
{
    class Utility
    {
        /// <summary>
        /// La chiave di licenza scritta nel file License.key della cartella di installazione, "" se manca
        /// </summary>
        public static string getLicenseKey(string _installDirectory)
        {
            try
            {
                string file = _installDirectory + "License.key";
                if (!File.Exists(file)) return "";
                using (StreamReader r = new StreamReader(file))
                    return (r.ReadLine() ?? "").Trim();
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore lettura licenza: \n\r{0}", ex));
                return "";
            }
        }

        /// <summary>
        /// La versione dell'eseguibile: 1 DUE.exe, 2 EasyPOS.exe; "" se manca
        /// </summary>
        public static string getVersionExe(string _installDirectory, int _isEasyPOS)
        {
            try
            {
                string exe = _installDirectory + (_isEasyPOS == 1 ? "DUE.exe" : "EasyPOS.exe");
                if (!File.Exists(exe)) return "";
                return FileVersionInfo.GetVersionInfo(exe.Replace('\\', Path.DirectorySeparatorChar)).FileVersion ?? "";
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore lettura versione: \n\r{0}", ex));
                return "";
            }
        }
    }
}

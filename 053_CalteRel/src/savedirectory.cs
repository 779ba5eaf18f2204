using System;
using System.IO;

namespace CalteRel
{
    class savedirectory
    {
        /// <summary>
        /// Copia una cartella con le sue sottocartelle; una cartella che non c'e' viene saltata
        /// </summary>
        public static void simpleSaveDirectory(string _source, string _destination)
        {
            try
            {
                if (!Directory.Exists(_source))
                {
                    DUE_Log.savelog("Cartella non trovata: " + _source);
                    return;
                }
                Directory.CreateDirectory(_destination);
                foreach (string file in Directory.GetFiles(_source))
                    saveFile.simpleSaveFile(file, _destination);
                foreach (string dir in Directory.GetDirectories(_source))
                    simpleSaveDirectory(dir, Path.Combine(_destination, fileName(dir)));
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore copia cartella {0}: \n\r{1}", _source, ex));
            }
        }

        // l'ultimo elemento del path, con '\' o '/'
        internal static string fileName(string _path)
        {
            string path = _path.TrimEnd('\\', '/');
            return path.Substring(path.LastIndexOfAny(new[] { '\\', '/' }) + 1);
        }
    }
}

using System;
using System.IO;
using Ionic.Zip;
using Ionic.Zlib;

namespace CalteRel
{
    class DUE_manageZIP
    {
        /// <summary>
        /// Zip veloce di una cartella
        /// </summary>
        /// <param name="_directory">cartella da comprimere</param>
        /// <param name="_zipFile">file zip da creare</param>
        public static void createFastZip(string _directory, string _zipFile)
        {
            DUE_Log.savelog("Start zip");
            try
            {
                using (ZipFile zip = new ZipFile())
                {
                    zip.CompressionLevel = CompressionLevel.BestSpeed;
                    zip.AddDirectory(Path.GetFullPath(_directory.Replace('\\', Path.DirectorySeparatorChar)));
                    zip.Save(_zipFile.Replace('\\', Path.DirectorySeparatorChar));
                }
                DUE_Log.savelog("End zip");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore zip: \n\r{0}", ex));
            }
        }

        /// <summary>
        /// Estrae uno zip in una cartella
        /// </summary>
        /// <param name="_zipFile">file zip da estrarre</param>
        /// <param name="_directory">cartella dove estrarlo</param>
        public static void extractZip(string _zipFile, string _directory)
        {
            DUE_Log.savelog("Start unzip");
            try
            {
                using (ZipFile zip = ZipFile.Read(_zipFile.Replace('\\', Path.DirectorySeparatorChar)))
                {
                    zip.ExtractAll(_directory.Replace('\\', Path.DirectorySeparatorChar), ExtractExistingFileAction.OverwriteSilently);
                }
                DUE_Log.savelog("End unzip");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore unzip: \n\r{0}", ex));
            }
        }
    }
}

using System.IO;
using Due.Utils;

namespace Due.Sys.Diagnosys
{
    /// <summary>
    /// Rappresenta un generatore di file diagnostici che comprime la cartella
    /// dei log dell'applicativo
    /// </summary>

    public sealed class Due_CompressedLogFolderDiagnosticFileGenerator : Due_BaseDiagnosticFileGenerator
    {
        /// <summary>
        /// Restituisce un oggetto <see cref="System.IO.FileInfo"/> che rappresenta l'archivio della cartella compressa
        /// </summary>
        /// <param name="assemblyDescriptor">Descrittore dell'assembly</param>
        /// <param name="destinationFolder">La directory base dove andrà salvato il file descrittivo</param>
        /// <returns>Il file generato, oppure null se la cartella non esiste</returns>

        public override FileInfo ExecuteFileGeneration(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder)
        {
             string fileName = Path.Combine(destinationFolder.FullName, "Logs.zip");
            var mgr =Due_ManagersPool.GetManager<Due.Compression.Due_CompressionManager>();
            FileInfo filed = new FileInfo(fileName);
            string dirPath = Path.Combine(destinationFolder.Parent.Parent.FullName, "Log");
            if (Directory.Exists(dirPath))
            {
                mgr.CompressFolder(dirPath, filed, 7);
                return filed; 
            }
            return null;
        }

        public override string Name
        {
            get { return "Logs.zip"; }
        }

        public override string Description
        {
            get
            {
                return
                    "Genera un file 'Logs.zip' contenente tutti i logs dell'applicativo";
            }
        }
   }
}

using System.IO;

namespace Due.Sys.Diagnosys
{
    /// <summary>
    /// Rappresenta un generatore di file diagnostici che comprime la cartella
    /// dei backup della configurazione dell'applicativo
    /// </summary>
    public sealed class Due_CompressedConfigurationBackupsFolderDiagnosticFileGenerator:Due_BaseDiagnosticFileGenerator
    {
        /// <summary>
        /// Restituisce un oggetto <see cref="System.IO.FileInfo"/> che rappresenta l'archivio della cartella compressa
        /// </summary>
        /// <param name="assemblyDescriptor">Descrittore dell'assembly</param>
        /// <param name="destinationFolder">La directory base dove andrà salvato il file descrittivo</param>
        /// <returns>Il file generato, oppure null se la cartella non esiste</returns>
        public override FileInfo ExecuteFileGeneration(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder)
        {
            string fileName=Path.Combine(destinationFolder.FullName,"Configurations.zip");
            var mgr =Due_ManagersPool.GetManager<Due.Compression.Due_CompressionManager>();
            FileInfo filed = new FileInfo(fileName);
            string dirPath = Path.Combine(destinationFolder.Parent.Parent.FullName, "ConfigurationBackups");
            if (Directory.Exists(dirPath))
            {
                mgr.CompressFolder(dirPath, filed, 7);
                return filed;
            }
            return null;
        }

        public override string Name
        {
            get { return "Configurations.zip"; }
        }

        public override string Description
        {
            get { return "Genera un file 'Configurations.zip' contenente tutte le versioni della configurazione dell'applicativo"; }
        }
    }
}

/*
 * Diagnostic file generator that writes the assembly descriptor's XML to AssemblyDescriptor.xml in
 * the destination folder and returns that file. The base Execute rejects null arguments before
 * this override runs, and File.WriteAllText replaces any existing file of that name.
 */
using System.IO;

namespace Due.Sys.Diagnosys
{
    public sealed class Due_AssemblyDescriptorDiagnosticFileGenerator : Due_BaseDiagnosticFileGenerator
    {
        #region Override from Due_BaseDiagnosticFileGenerator (execution)
        public override FileInfo ExecuteFileGeneration(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder)
        {
            string destinationFilePath = Path.Combine(destinationFolder.FullName, "AssemblyDescriptor.xml");

            File.WriteAllText(
                destinationFilePath,
                assemblyDescriptor.ToXml().ToString());

            return new FileInfo(destinationFilePath);
        }
        #endregion

        #region Properties (IHasName, IHasDescription)
        public override string Name { get { return "Assembly"; } }

        public override string Description { get { return "Genera un file 'AssemblyDescriptor.xml' contenente le informazioni dell'assembly principale dell'applicazione"; } }
        #endregion
    }
}

/*
 * A named, described contract whose Execute takes an assembly descriptor and a destination folder
 * and returns a FileInfo.
 */
using System.IO;

namespace Due.Sys.Diagnosys
{
    public interface Due_IDiagnosticFileGenerator : Due_IHasName, Due_IHasDescription
    {
        System.IO.FileInfo Execute(Due_IAssemblyDescriptor assemblyDescriptor, System.IO.DirectoryInfo destinationFolder);
    }
}

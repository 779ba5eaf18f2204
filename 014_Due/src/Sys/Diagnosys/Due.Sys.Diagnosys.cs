/*
 * Declares a generator that writes a diagnostic file for an assembly descriptor into a folder and
 * returns that file.
 */
using Due.Events;
using System.Windows;
using System.IO;
using Due.Sys;
using System.CodeDom.Compiler;
using Microsoft.CSharp;

namespace Due.Sys.Diagnosys {
  public interface Due_IDiagnosticFileGenerator : Due_IHasName, Due_IHasDescription {
    FileInfo Execute(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder);
  }
}

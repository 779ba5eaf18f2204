/*
 * Builds a plain-text report about the application assembly and the running process, and saves it
 * into a destination folder. Execute adds one line per value: the descriptor's title, product and
 * version, a file version, the current time and its ticks, the executable path, and several
 * Environment properties. ExecuteFileGeneration calls Execute and writes the text as
 * AssemblyEnvironmentInfo.txt.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;

namespace Due.Sys.Diagnosys
{
    public sealed class Due_AssemblyEnvironmentInfoFileGenerator:Due_BaseDiagnosticFileGenerator
        ,Due_ICommand<Due_IAssemblyDescriptor,string>
    {
        public string Execute(Due_IAssemblyDescriptor assemblyDescriptor)
        {
            StringBuilder bld = new StringBuilder();
            bld.AppendLine("Descrizione diagnostica:");

            // The file version comes from the assembly that contains this class, not from the
            // descriptor passed in.
            var versionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
            string fileVersion = versionInfo.FileVersion;

            bld.AppendLine("-Assembly Title = " + assemblyDescriptor.AssemblyTitle);
            bld.AppendLine("-Assembly Product = " + assemblyDescriptor.AssemblyProduct);
            bld.AppendLine("-Assembly Version = " + assemblyDescriptor.AssemblyVersion);
            bld.AppendLine("-File Version = " + fileVersion);

            bld.AppendLine("-DateTime.Now = " + DateTime.Now);
            bld.AppendLine("-DateTime.Ticks = " + DateTime.Now.Ticks);


            // GetEntryAssembly can return null, for example when the process was started by
            // unmanaged code, so the executing assembly's location is used instead.
            bld.AppendLine("-Exe path = " + (Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly()).Location);
            bld.AppendLine("-Environment.UserDomainName = " + Environment.UserDomainName);
            bld.AppendLine("-Environment.UserName = " + Environment.UserName);
            bld.AppendLine("-Environment.Version = " + Environment.Version);
            bld.AppendLine("-Environment.SystemDirectory = " + Environment.SystemDirectory);
            bld.AppendLine("-Environment.MachineName = " + Environment.MachineName);
            bld.AppendLine("-Environment.OSVersion = " + Environment.OSVersion);
            bld.AppendLine("-Environment.CommandLine = " + Environment.CommandLine);
            // WorkingSet is the physical memory mapped to the process, in bytes.
            bld.AppendLine("-Environment.WorkingSet = " + Environment.WorkingSet);

            return bld.ToString();
        }

        public override string Name
        {
            get { return "README"; }
        }

        public override string Description
        {
            get { return "Genera un file 'AssemblyEnvironmentInfo.txt' contenente le informazioni generali del software"; }
        }

        public override FileInfo ExecuteFileGeneration(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder)
        {
            var data = Execute(assemblyDescriptor);
            // destinationFolder must already exist, or the write below throws
            // DirectoryNotFoundException.
            var file = Path.Combine(destinationFolder.FullName, "AssemblyEnvironmentInfo.txt");
            // WriteAllText replaces any earlier file of the same name.
            File.WriteAllText(file, data);
            return new FileInfo(file);
        }
    }
}

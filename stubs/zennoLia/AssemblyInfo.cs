// Stands in for the back office's COM server zennoLia: its version, which PizzeriaClass.Versione4 reports and the
// table-service app compares with the file version of zennoLia.dll.
using System.Reflection;

[assembly: AssemblyVersion("1.2.0.0")]
[assembly: AssemblyFileVersion("1.2.0.0")]

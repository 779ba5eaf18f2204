// Stands in for the interop assembly of the Microsoft Scripting Runtime (scrrun.dll): the coclass interface
// Dictionary that PrinterDriverV10's display drivers take. Declaration only.
namespace Scripting
{
    public interface Dictionary
    {
    }
}

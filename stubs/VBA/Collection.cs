// Stands in for the interop assembly of the Visual Basic for Applications runtime (VBA): the coclass
// interface Collection that PrinterDriverV10's free driver takes. Declaration only.
namespace VBA
{
    public interface Collection
    {
    }
}

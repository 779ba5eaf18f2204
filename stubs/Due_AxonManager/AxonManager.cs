// Stands in for the COM type library Due_AxonManager (coclass interface AxonManager, the Axon printer
// manager that PrinterDriverV10's fiscal driver holds in its axnPrinter property). Declaration only.
namespace Due_AxonManager
{
    public interface AxonManager
    {
    }
}

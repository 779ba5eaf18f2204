// Stands in for the COM type library CustomDLLManager (coclass interface CustomKube_Scontrino, the Custom
// Kube receipt printer manager that PrinterDriverV10's fiscal driver holds in its CustomManager property).
// Declaration only.
namespace CustomDLLManager
{
    public interface CustomKube_Scontrino
    {
    }
}

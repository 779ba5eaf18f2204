/*
 * Declares the COM-callable contract of the manager: listing Windows printers, picking or checking
 * printers under a TestPolicy, monitoring a job under a JobPolicy, and a SortedList property
 * ListaEsitiJobs with removeJobFromList taking a job string.
 */
using System.Collections;
using System.Runtime.InteropServices;


namespace EscPosManager.Entities.Interfaces
{
    /// <summary>
    /// COM clients bind to the Guid and the DispId values, so changing either breaks already
    /// registered callers.
    /// </summary>
    [Guid("3A5CAB14-D1A9-6BA7-984D-FAE7A6074BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComVisible(true)]
    public interface IManager
    {
        [DispId(1)]
        ArrayList getWindowsPrinters();
        
        [DispId(2)]
        EthernetPrinter returnFirstAvailablePrinter(TestPolicy policy);
        
        [DispId(3)]
        ArrayList checkStatus(TestPolicy policy);

        [DispId(4)]
        void monitorJob(JobPolicy policy);

        [DispId(5)]
        SortedList ListaEsitiJobs{
            get;
            set;
        }

        [DispId(6)]
        bool removeJobFromList(string job);
    }

}

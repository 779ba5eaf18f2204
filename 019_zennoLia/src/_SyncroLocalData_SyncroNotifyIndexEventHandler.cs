/*
 * Handler shape passing a BSTR documentName, a KSincroLocalData step, a short percentProgress and
 * abortByUser, all by reference.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SyncroLocalData_SyncroNotifyIndexEventHandler([Out, MarshalAs(UnmanagedType.BStr), In] ref string documentName, [Out, In] ref KSincroLocalData enumStepType, [Out, In] ref short percentProgress, [Out, In] ref bool abortByUser);
}

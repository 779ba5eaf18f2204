/*
 * Handler shape passing a BSTR documentName, a short percentProgress and abortByUser, all by
 * reference.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SyncroLocalData_SyncroRunningEventHandler([Out, MarshalAs(UnmanagedType.BStr), In] ref string documentName, [In, Out] ref short percentProgress, [Out, In] ref bool abortByUser);
}

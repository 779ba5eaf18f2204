/*
 * Handler shape passing errDesc by reference, marshalled as a COM BSTR.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SyncroLocalData_SyncroErrorEventHandler([Out, MarshalAs(UnmanagedType.BStr), In] ref string errDesc);
}

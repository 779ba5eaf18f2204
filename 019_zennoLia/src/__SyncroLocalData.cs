/*
 * __SyncroLocalData is a dispatch-only COM interface whose six members, DispIds 1 to 6, match the
 * __SyncroLocalData_…EventHandler delegates in name and parameters.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceType 2 means calls go through IDispatch::Invoke by DispId, so each DispId must
    /// match the COM side exactly.
    /// </summary>
    [ComImport, InterfaceType((short) 2), TypeLibType((short) 0x1090), Guid("8368E012-0046-4538-8B5C-27CC329E498C")]
    public interface __SyncroLocalData
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1), PreserveSig]
        void ListOfTasks([In, Out] ref Array arrTaskList);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2), PreserveSig]
        void SyncroStart();
        /// <summary>
        /// SyncroRunning and SyncroNotifyIndex pass abortByUser and percentProgress by ref, so a
        /// receiver can write them back to the sender.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3), PreserveSig]
        void SyncroRunning([In, Out, MarshalAs(UnmanagedType.BStr)] ref string documentName, [Out, In] ref short percentProgress, [In, Out] ref bool abortByUser);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4), PreserveSig]
        void SyncroNotifyIndex([In, Out, MarshalAs(UnmanagedType.BStr)] ref string documentName, [Out, In] ref KSincroLocalData enumStepType, [Out, In] ref short percentProgress, [Out, In] ref bool abortByUser);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5), PreserveSig]
        void SyncroEnd();
        /// <summary>
        /// errDesc crosses as a BSTR by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6), PreserveSig]
        void SyncroError([In, Out, MarshalAs(UnmanagedType.BStr)] ref string errDesc);
    }
}

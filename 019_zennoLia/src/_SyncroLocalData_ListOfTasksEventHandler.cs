/*
 * Handler shape passing a System.Array by ref, with no element type fixed.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SyncroLocalData_ListOfTasksEventHandler([Out, In] ref Array arrTaskList);
}

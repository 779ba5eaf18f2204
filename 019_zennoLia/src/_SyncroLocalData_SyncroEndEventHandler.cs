/*
 * Parameterless handler shape; ComVisible(false) keeps it out of COM's view.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SyncroLocalData_SyncroEndEventHandler();
}

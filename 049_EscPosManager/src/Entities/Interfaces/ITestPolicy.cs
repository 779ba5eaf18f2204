/*
 * Declares the COM-visible settings for a printer test: a priority flag, an ArrayList of printers,
 * a retry count and a sleep time.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace EscPosManager.Entities.Interfaces
{
    [Guid("7B9CAB14-D1A9-6BA7-984D-DDE7A8989BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComVisible(true)]
    public interface ITestPolicy
    {
        [DispId(1)]
        bool IsAPriorityTest
        {
            get;
            set;
        }

        [DispId(2)]
        ArrayList Printer
        {
            get;
            set;
        }

        /// <summary>
        /// The interface sets no lower bound on RetriesNumber or SleepTime, so zero or negative
        /// values reach the implementer unchecked.
        /// </summary>
        [DispId(3)]
        short RetriesNumber
        {
            get;
            set;
        }

        [DispId(4)]
        int SleepTime
        {
            get;
            set;
        }
    }
}

/*
 * Dual COM interface through which clients read SystemPrinter entries from getWindowsPrinters.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [ComVisible(true), Guid("7B9CAB14-D1A9-6BA7-984D-FAE7A1114BD8"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISystemPrinter
    {
        /// <summary>
        /// Late-bound COM callers address members by these DispId numbers, so renumbering them
        /// breaks existing callers.
        /// </summary>
        [DispId(1)]
        bool IsDefault { get; set; }

        [DispId(2)]
        bool IsNetPrinter { get; set; }

        [DispId(3)]
        string Name { get; set; }

        [DispId(4)]
        bool IsRawOnly { get; set; }

        [DispId(5)]
        bool IsLocal { get; set; }

        [DispId(6)]
        string DriverName { get; set; }
    }
}

/*
 * Dual COM interface through which clients fill a JobPolicy before calling monitorJob.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [ComVisible(true), Guid("7B9CAB14-D1A9-6BA7-984D-DDE7A5566CA0"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IJobPolicy
    {
        [DispId(1)]
        int JobID { get; set; }

        [DispId(2)]
        EthernetPrinter Printer { get; set; }

        /// <summary>
        /// In seconds, where zero or less means no deadline.
        /// </summary>
        [DispId(3)]
        int Ttl { get; set; }

        [DispId(4)]
        String JobName { get; set; }
    }
}

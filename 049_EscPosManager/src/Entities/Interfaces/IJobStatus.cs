/*
 * Dual COM interface for reading a monitored job's outcome from the result list.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [Guid("7B9CAB14-D1A9-1A56-333D-FAE7A3334BD8"), ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IJobStatus
    {
        /// <summary>
        /// Stays -1 until a verdict, and any higher value ends monitoring for that job.
        /// </summary>
        [DispId(1)]
        short ErrorCode { get; set; }

        [DispId(2)]
        String ErrorMessage { get; set; }

        [DispId(3)]
        bool Printed { get; set; }

        [DispId(4)]
        int IDJob { get; set; }

        [DispId(5)]
        String PrinterName { get; set; }

        [DispId(6)]
        String JobName { get; set; }
    }
}

/*
 * Declares the COM-visible printer description: a RawOnly flag plus string properties Name, IP,
 * Port and Protocol, all read-write and reachable through dispatch IDs 1 to 5.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [Guid("3A5CAB14-D1A9-6BA7-984D-AAA7A8888BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComVisible(true)]
    public interface IPrinter
    {
        [DispId(1)]
        bool RawOnly
        {
            get;set;
        }
        [DispId(2)]
        string Name
        {
            get;set;
        }

        [DispId(3)]
        string IP
        {
            get;set;
        }

        /// <summary>
        /// Port is a string, so the interface imposes no numeric form or range on it.
        /// </summary>
        [DispId(4)]
        string Port
        {
            get;set;
        }

        [DispId(5)]
        string Protocol
        {
            get;set;
        }
    }
}

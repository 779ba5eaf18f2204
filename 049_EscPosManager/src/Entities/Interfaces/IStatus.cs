/*
 * Declares the COM-visible status record of one printer: an error code and message, availability,
 * a permanent-error flag and the printer's name, every member read-write.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [Guid("7B9CAB14-D1A9-1F2D-984D-FAE7A1114BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComVisible(true)]
    public interface IStatus
    {
        /// <summary>
        /// A short is marshalled to COM as a 16-bit signed integer, so codes must fit from -32768
        /// to 32767.
        /// </summary>
        [DispId(1)]
        short ErrorCode
        {
            get;
            set;
        }

        [DispId(2)]
        string ErrorMessage
        {
            get;
            set;
        }

        [DispId(3)]
        bool IsAvailable
        {
            get;
            set;
        }

        [DispId(4)]
        bool IsInPermanentError
        {
            get;
            set;
        }

        [DispId(5)]
        string PrinterName
        {
            get;
            set;
        }
    }
}

/*
 * Holds the readiness verdict for one network printer. checkStatus fills it from the printer's
 * reply byte or from a failed connection, and COM clients read it through IStatus.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [ComVisible(true), Guid("D72D4D55-5A9F-438B-8F26-E0F3B5A9A23C")]
    [ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.IStatus))]
    [ClassInterface(ClassInterfaceType.None)]
    public class Status : EscPosManager.Entities.Interfaces.IStatus
    {
        private string _printerName = "";
        private bool _isAvailable = true;
        private bool _isInPermanentError = false;
        /// <summary>
        /// -1 means no error code was set. checkStatus leaves it at -1 for a ready reply of 18, and
        /// performCheck reads that as printed.
        /// </summary>
        private short _errorCode = -1;
        private String _errorMessage = "";

        public string PrinterName
        {
            set { this._printerName = value; }
            get { return this._printerName; }
        }

        public bool IsAvailable
        {
            set { this._isAvailable = value; }
            get { return this._isAvailable; }
        }

        public bool IsInPermanentError
        {
            set { this._isInPermanentError = value; }
            get { return this._isInPermanentError; }
        }

        public short ErrorCode
        {
            set { this._errorCode = value; }
            get { return this._errorCode; }
        }

        public string ErrorMessage
        {
            set { this._errorMessage = value; }
            get { return this._errorMessage; }
        }
    }
}

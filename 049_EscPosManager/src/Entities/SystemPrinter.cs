/*
 * Holds one installed Windows printer as reported by WMI, with its name, its driver and the
 * default, raw-only, network and local flags. It is exposed to COM through ISystemPrinter.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [ComVisible(true), Guid("D72D9C25-5A9F-438B-8F26-E9C1B5A9A23C")]
    [ComSourceInterfaces(typeof(EscPosManager.Entities.ISystemPrinter))]
    [ClassInterface(ClassInterfaceType.None)]
    public class SystemPrinter : EscPosManager.Entities.ISystemPrinter
    {
        /// <summary>
        /// Flags start false and strings start empty until getSystemPrinters overwrites them. Name
        /// and DriverName become null when WMI returns no string, because the copy uses an "as
        /// String" cast.
        /// </summary>
        private bool _isDefault = false;
        private bool _isNetPrinter = false;
        private bool _isRawOnly = false;
        private bool _isLocal = false;
        private String _name = "";
        private String _driverName = "";

        public bool IsLocal
        {
            set { this._isLocal = value; }
            get { return this._isLocal; }
        }

        public string DriverName
        {
            set { this._driverName = value; }
            get { return this._driverName; }
        }

        public bool IsRawOnly
        {
            set { this._isRawOnly = value; }
            get { return this._isRawOnly; }
        }

        public bool IsNetPrinter 
        {
            set { this._isNetPrinter = value; }
            get { return this._isNetPrinter; }
        }

        public bool IsDefault
        {
            set { this._isDefault = value; }
            get { return this._isDefault; }
        }

        public string Name
        {
            set { this._name = value; }
            get { return this._name; }
        }
    }
}

/*
 * Describes a network printer by host and port for TCP probing. performCheck also uses its Name as
 * the Windows print queue name.
 */
using System;
using EscPosManager.Entities.Interfaces;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [Guid("D89D4D55-5A9F-438B-8F26-C7C3B5A9A23C"), ComVisible(true), ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.IPrinter))]
    [ClassInterface(ClassInterfaceType.None)]
    public class EthernetPrinter : EscPosManager.Entities.Interfaces.IPrinter
    {
        private string _IP;
        /// <summary>
        /// Stored as text but converted with Convert.ToInt16 before connecting, so it must be
        /// numeric and no larger than 32767.
        /// </summary>
        private string _port;
        private string _protocol;
        private String _name;
        private bool _rawOnly;

        public string IP
        {
            set { this._IP = value; }
            get { return this._IP;  }
        }

        public string Port
        {
            set { this._port = value; }
            get { return this._port; }
        }

        public string Protocol
        {
            set { this._protocol = value; }
            get { return this._protocol; }
        }

        /// <summary>
        /// checkStatus copies this into Status.PrinterName, and performCheck passes it to the local
        /// print server to find the queue.
        /// </summary>
        public string Name
        {
            set { this._name = value; }
            get { return this._name; }
        }

        public bool RawOnly
        {
            set { this._rawOnly = value; }
            get { return this._rawOnly; }
        }
    }
}

/*
 * Settings for a printer probe: which printers to try and in what order, how many extra attempts
 * each gets, and the connect wait in seconds.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [ComVisible(true), Guid("D72D4D88-7D7D-438B-8F26-E0F3B5A9A23C")]
    [ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.ITestPolicy))]
    [ClassInterface(ClassInterfaceType.None)]
    public class TestPolicy : EscPosManager.Entities.Interfaces.ITestPolicy
    {
        /// <summary>
        /// Every element must be an EthernetPrinter, because the probing loops cast each one.
        /// </summary>
        private ArrayList _printer;
        /// <summary>
        /// Extra attempts per printer. At 0 each printer gets exactly one attempt, and at 2 it gets
        /// three.
        /// </summary>
        private short _retriesNumber = 0;
        /// <summary>
        /// In seconds. It is multiplied by 1000 for the connect wait, so the default gives one
        /// second.
        /// </summary>
        private int _sleepTime = 1;
        private bool _isAPriorityTest = false;

        public ArrayList Printer
        {
            set { this._printer = value; }
            get { return this._printer; }
        }

        public short RetriesNumber
        {
            set { this._retriesNumber = value; }
            get { return this._retriesNumber; }
        }

        public int SleepTime
        {
            set { this._sleepTime = value; }
            get { return this._sleepTime; }
        }

        public bool IsAPriorityTest
        {
            set { this._isAPriorityTest = value; }
            get { return this._isAPriorityTest; }
        }

    }
}

/*
 * Carries the options for probing network printers: the list to test, how many extra connection
 * attempts to make and the connect wait in seconds. PrinterTester walks Printer with a foreach
 * over EthernetPrinter, so any other element type makes that cast fail.
 */
using System.Collections;
using EscPosManager.Entities.Interfaces;
using System.Runtime.InteropServices;
using System;

namespace EscPosManager.Entities
{
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [ComSourceInterfaces(typeof(ITestPolicy))]
    [Guid("D72D4D88-7D7D-438B-8F26-E0F3B5A9A23C")]                       //Per il CompilerGeneratedID.
    public class TestPolicy : ITestPolicy
    {
        private ArrayList _printer;
        private short _retriesNumber;
        /// <summary>
        /// Seconds; the tester multiplies it by 1000, so the default of 1 waits up to 1000 ms for
        /// each connect.
        /// </summary>
        private int _sleepTime = 1;
        private bool _isAPriorityTest;

        public ArrayList Printer
        {
            get { return _printer; }
            set { _printer = value; }
        }
        public short RetriesNumber
        {
            get { return _retriesNumber; }
            set { _retriesNumber = value; }
        }
        public int SleepTime { get { return _sleepTime; } set { _sleepTime = value; } }
        public bool IsAPriorityTest
        {
            get { return _isAPriorityTest; }
            set { _isAPriorityTest = value; }
        }
    }
}

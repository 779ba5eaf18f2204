/*
 * Describes one spooled job to monitor. It holds the printer, whose Name must be the Windows queue
 * name, the job id in that queue, a time limit in seconds, and the name under which the outcome is
 * stored.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [ComVisible(true), Guid("D72D4D55-5A9F-438B-8F26-E0F3B5B6B22F")]
    [ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.IJobPolicy))]
    [ClassInterface(ClassInterfaceType.None)]
    public class JobPolicy : EscPosManager.Entities.Interfaces.IJobPolicy
    {
        private EthernetPrinter _printer;
        private int _jobID = -1;
        /// <summary>
        /// Zero or less means the monitoring loop has no deadline.
        /// </summary>
        private int _ttl = 0;
        private String _jobName;

        public EthernetPrinter Printer
        {
            set { this._printer = value; }
            get { return this._printer; }
        }

        public int JobID
        {
            set { this._jobID = value; }
            get { return this._jobID; }
        }

        public int Ttl
        {
            set { this._ttl = value; }
            get { return this._ttl; }
        }

        public String JobName
        {
            set { this._jobName = value; }
            get { return this._jobName; }
        }
    }
}

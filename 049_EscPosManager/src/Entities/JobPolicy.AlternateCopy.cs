/*
 * Holds the settings for monitoring one print job: the spooler job id and name, the network
 * printer it targets, and a time-to-live that the managers read as seconds before they stop
 * polling. With ClassInterfaceType.None, COM clients reach these properties only through
 * IJobPolicy.
 */
using EscPosManager.Entities.Interfaces;
using System.Runtime.InteropServices;
using System;

namespace EscPosManager.Entities
{
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [ComSourceInterfaces(typeof(IJobPolicy))]
    [Guid("D72D4D55-5A9F-438B-8F26-E0F3B5B6B22F")]                       //Per il CompilerGeneratedID.
    public class JobPolicy : IJobPolicy
    {
        private EthernetPrinter _printer;
        /// <summary>
        /// Stays -1 until a caller assigns the spooler job id that performCheck looks up.
        /// </summary>
        private int _jobID = -1;
        private int _ttl;
        private String _jobName;

        public EthernetPrinter Printer
        {
            get { return _printer; }
            set { _printer = value; }
        }
        public int JobID
        {
            get { return _jobID; }
            set { _jobID = value; }
        }
        public int Ttl
        {
            get { return _ttl; }
            set { _ttl = value; }
        }
        public String JobName
        {
            get { return _jobName; }
            set { _jobName = value; }
        }
    }
}

/*
 * Carries the outcome of one monitored job. performCheck fills the printer, id and verdict, and
 * the monitoring loop adds the job name before storing the result.
 */
using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [Guid("D99D4D00-5A9F-438B-8F26-E0F3B5A9D99C"), ComVisible(true), ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.IStatus))]
    [ClassInterface(ClassInterfaceType.None)]
    public class JobStatus : EscPosManager.Entities.Interfaces.IJobStatus
    {
        private string _printerName = "";
        /// <summary>
        /// Together with ErrorCode -1, false means no verdict yet. The monitoring loops keep
        /// polling until this is true or ErrorCode exceeds -1.
        /// </summary>
        private bool printed = false;
        private short _errorCode = -1;
        private String _errorMessage = "";
        private int _jobID = -1;
        /// <summary>
        /// Key of the result list entry, set by the monitoring loop from JobPolicy.JobName.
        /// </summary>
        private String _jobName;

        public string PrinterName
        {
            set { this._printerName = value; }
            get { return this._printerName; }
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

        public bool Printed
        {
            set { this.printed = value; }
            get { return this.printed; }
        }

        public int IDJob
        {
            set { this._jobID = value; }
            get { return this._jobID; }
        }

        public String JobName
        {
            set { this._jobName = value; }
            get { return this._jobName; }
        }
    }
}

using System;

namespace Due.Sys.Diagnosys
{
    /// <summary>
    ///  Diagnosys result information
    /// </summary>
    public class Due_DiagnosysResultArgs : EventArgs
    {
        /// <summary>
        ///  The Value of the Result
        /// </summary>
        public Due_DiagnosysResult Result { get; set; }
        /// <summary>
        /// The details of the result
        /// </summary>
        public Object ResultDetails { get; set; }
    }
}

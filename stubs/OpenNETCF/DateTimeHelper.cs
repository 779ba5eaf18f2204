// Stands in for OpenNETCF.WindowsCE.DateTimeHelper (OpenNETCF Smart Device Framework): the device clock. Setting
// LocalTime does not change this machine's clock; the program's clock keeps the difference and runs on from the
// time set.
using System;

namespace OpenNETCF.WindowsCE
{
    public static class DateTimeHelper
    {
        private static TimeSpan _offset = TimeSpan.Zero;

        /// <summary>The device's local time</summary>
        public static DateTime LocalTime
        {
            get { return DateTime.Now + _offset; }
            set { _offset = value - DateTime.Now; }
        }
    }
}

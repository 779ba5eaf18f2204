/*
 * Shared base for network monitors that adds warning and error thresholds (5 and 3 by default). It
 * also formats a strength bar's percentage with the tick symbol when RenderTimerTicksSymbol is on.
 */
using System.Security.Cryptography;
using Due.Sys;
using Due.Utils;
using System.Windows.Forms;
using EasyPDA_NET.Due.NET;
using OpenNETCF.Net;
using log4net;

namespace Due.CF.Components
{
    public abstract class Due_CurrentNetworkInterfaceMonitorBase : Due_TimedControl
    {
        public Due_CurrentNetworkInterfaceMonitorBase()
        {
            WarningLevel = 5;
            ErrorLevel = 3;
        }

        public int WarningLevel { get; set; }
        public int ErrorLevel { get; set; }

        ILog _log = LogManager.GetLogger(typeof(Due_CurrentNetworkInterfaceMonitor));

        protected void SetApStrengthFormat(Due_ProgressBar pb)
        {
            // The new format takes effect at the bar's next re-render: with the symbol on and an
            // odd tick count, 80 renders as "80% [+]".
            if (RenderTimerTicksSymbol)
            {
                pb.PercentageOnlyFormat = "{0}% [" + TimerTicksSymbol + "]";
            }
            else
            {
                pb.PercentageOnlyFormat = "{0}%";
            }
        }
    }
}

/*
 * Shows the current access point name and a 1-to-6 signal quality bar on one row, refreshing both
 * from Due_NetUtils in the two setup overrides inherited from
 * Due_CurrentNetworkInterfaceMonitorBase. ExecuteSetupGui writes live values and recolours the bar
 * from the inherited WarningLevel and ErrorLevel, while ExecuteSetupGuiNoData shows a placeholder
 * and drops the bar to its minimum.
 */
using System.Windows.Forms;
using Due.Utils;
using EasyPDA_NET.Due.NET;

namespace Due.CF.Components
{
    /// <summary>
    /// This control is used to check the status of the network (Ping and access point name).
    /// The purpose is not to test the network, only the network infrastructures.
    /// </summary>
    public partial class Due_CurrentNetworkInterfaceMiniMonitor : Due_CurrentNetworkInterfaceMonitorBase
    {
        /// <summary>
        /// Constructs a new instance of a Due_CurrentNetworkInterfaceMiniMonitor control.
        /// </summary>
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar" />
        /// <seealso cref="T:System.Windows.Forms.ProgressBar" />
        public Due_CurrentNetworkInterfaceMiniMonitor()
        {
            InitializeComponent();
            Start();
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGui()
        {
            if (!ApNameLBL.IsDisposed)
            {
                string text = string.Format("AP: {0}", Due_NetUtils.CurrentNetworkInterfaceAccessPoint);

                // With RenderTimerTicksSymbol set, the inherited TimerTicksSymbol is prepended
                // with no separator, so a symbol S gives "SAP: name".
                if (RenderTimerTicksSymbol)
                {
                    text = TimerTicksSymbol + text;
                }

                ApNameLBL.Text = text;
            }
            if (!ApStrengthPB.IsDisposed)
            {
                // The signal quality value is cast to int and passed, with the bar's bounds (1 and
                // 6 as laid out), through Due_MathUtils.Constraint before it becomes Value.
                ApStrengthPB.Value = Due_MathUtils.Constraint((int)Due_NetUtils.CurrentNetworkInterfaceSignalStrengthQuality, ApStrengthPB.Minimum, ApStrengthPB.Maximum);
                Due_BarUtils.SetBarColorHigherIsBetter(ApStrengthPB, WarningLevel, ErrorLevel);
            }
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGuiNoData()
        {
            if (!ApNameLBL.IsDisposed)
            {
                string text = "AP: N.D.";

                if (RenderTimerTicksSymbol)
                {
                    text = TimerTicksSymbol + text;
                }

                ApNameLBL.Text = text;
            }
            if (!ApStrengthPB.IsDisposed)
            {
                // The bar's colour is left as the last live update set it; only its value drops to
                // Minimum.
                ApStrengthPB.Value = ApStrengthPB.Minimum;
            }
        }
    }
}

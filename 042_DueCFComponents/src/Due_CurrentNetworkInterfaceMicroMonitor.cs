/*
 * Shows the access point signal quality as a single bar with a percentage caption, updated in the
 * two setup overrides it inherits from Due_CurrentNetworkInterfaceMonitorBase. Live data sets the
 * bar and recolours it against WarningLevel and ErrorLevel; without data the bar only drops to its
 * minimum.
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
    public partial class Due_CurrentNetworkInterfaceMicroMonitor : Due_CurrentNetworkInterfaceMonitorBase
    {
        /// <summary>
        /// Constructs a new instance of a Due_CurrentNetworkInterfaceMicroMonitor control.
        /// </summary>
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar" />
        /// <seealso cref="T:System.Windows.Forms.ProgressBar" />
        public Due_CurrentNetworkInterfaceMicroMonitor()
        {
            InitializeComponent();
            Start();
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGui()
        {
            if (!ApStrengthPB.IsDisposed)
            {
                // The inherited SetApStrengthFormat is applied on both paths before Value is
                // assigned, so the caption format is reapplied on every update.
                SetApStrengthFormat(ApStrengthPB);
                // As in the mini monitor, the int-cast quality goes through
                // Due_MathUtils.Constraint with the bar's 1-to-6 bounds before it becomes Value.
                ApStrengthPB.Value = Due_MathUtils.Constraint((int)Due_NetUtils.CurrentNetworkInterfaceSignalStrengthQuality, ApStrengthPB.Minimum, ApStrengthPB.Maximum);
                Due_BarUtils.SetBarColorHigherIsBetter(ApStrengthPB, WarningLevel, ErrorLevel);
            }
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGuiNoData()
        {
            if (!ApStrengthPB.IsDisposed)
            {
                SetApStrengthFormat(ApStrengthPB);
                ApStrengthPB.Value = ApStrengthPB.Minimum;
            }
        }
    }
}

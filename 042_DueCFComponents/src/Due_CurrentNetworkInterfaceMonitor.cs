/*
 * Displays the access point name and a power line on two labels above a nested
 * Due_CurrentNetworkInterfaceMicroMonitor bar, filling the labels in the setup overrides it
 * inherits from Due_CurrentNetworkInterfaceMonitorBase. The nested bar has its own setup overrides
 * and its own Start call, and this class never touches it.
 */
using System.Windows.Forms;
using Due.Events;
using Due.Utils;
using EasyPDA_NET.Due.NET;

namespace Due.CF.Components
{
    /// <summary>
    /// This control is used to check the status of the network (Ping and access point name).
    /// The purpose is not to test the network, only the network infrastructures.
    /// </summary>
    public partial class Due_CurrentNetworkInterfaceMonitor : Due_CurrentNetworkInterfaceMonitorBase
    {
        /// <summary>
        /// Constructs a new instance of a Due_CurrentNetworkInterfaceMonitor control.
        /// </summary>
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar" />
        /// <seealso cref="T:System.Windows.Forms.ProgressBar" />
        public Due_CurrentNetworkInterfaceMonitor()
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
                ApNameLBL.Text = string.Format("Access point: {0}", Due_NetUtils.CurrentNetworkInterfaceAccessPoint);
            }
            if (!ApPowerLBL.IsDisposed)
            {
                // The power line combines the dB strength, the operational status and the quality
                // value's enum name, turned into words by Due_StringUtils.FromCamelCasingToPhrase;
                // WarningLevel and ErrorLevel play no part in this control's own labels.
                ApPowerLBL.Text = string.Format("Potenza: {0}db ({1}) {2}", Due_NetUtils.CurrentNetworkInterfaceSignalStrengthDb, Due_NetUtils.CurrentNetworkInterfaceOperationalStatus, Due_StringUtils.FromCamelCasingToPhrase(Due_NetUtils.CurrentNetworkInterfaceSignalStrengthQuality.ToString()));
            }
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGuiNoData()
        {
            if (!ApNameLBL.IsDisposed)
            {
                // Without data both labels are emptied rather than given a placeholder, unlike the
                // mini monitor's "AP: N.D.".
                ApNameLBL.Text = string.Empty;
            }
            if (!ApPowerLBL.IsDisposed)
            {
                ApPowerLBL.Text = string.Empty;
            }
        }
    }
}

/*
 * Stacks a connection-status viewer and a wireless monitor under two captions and presents them as
 * one control whose Start, Stop, Visible and threshold members pass through to those two children.
 * The children are created in InitializeComponent, and every forwarding member checks IsDisposed
 * before touching one, so a call made after a child is disposed simply skips that child. The
 * warning and error thresholds have no storage here; they live in the wireless monitor child.
 */
using System.Windows.Forms;
using Due.Events;

namespace Due.CF.Components
{
    /// <summary>
    /// This control is used to check the status of the current network interface.
    /// The purpose is not to test the network, only the network infrastructures.
    /// </summary>
    public partial class Due_CurrentNetworkInterfaceMasterViewer : UserControl, Sys.Due_IStartable, Sys.Due_IStoppable
    {
        /// <summary>
        /// Constructs a new instance of a Due_CurrentNetworkInterfaceMasterViewer control.
        /// </summary>
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar" />
        /// <seealso cref="T:Due.CF.Components.Due_CurrentNetworkInterfaceMonitor"/>
        /// <seealso cref="T:Due.CF.Components.Due_CurrentNetworkInterfaceViewer" />
        /// <seealso cref="T:System.Windows.Forms.ProgressBar" />
        public Due_CurrentNetworkInterfaceMasterViewer()
        {
            // InitializeComponent must run first because Start dereferences both child fields,
            // which are still null before it.
            InitializeComponent();
            // The wireless monitor child already called Start in its own constructor, so it
            // receives Start a second time here.
            Start();
        }

        /// <summary>
        /// Gets or sets a value indicating the warning threshold for the underlying 'Due_CurrentNetworkInterfaceMonitor'.
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar"/>
        /// </summary>
        /// <remarks>The unit depends on the control settings, by default it is percentage 0-100.
        /// This property sets the <see cref="Due.CF.Components.Due_CurrentNetworkInterfaceMonitor.WarningLevel" /> property that sets
        /// the <see cref="Due.CF.Components.Due_ProgressBar.WarningLevel" /> property that sets the <see cref="Due.CF.Components.Due_ProgressBar.WarningLevel" />
        /// property.</remarks>
        public int WarningLevel
        {
            get
            {
                // Reads straight through to the monitor child, so the value reported is whatever
                // that child holds at the moment; ErrorLevel below works the same way.
                return (due_CurrentNetworkInterfaceMonitor1.WarningLevel);
            }
            set
            {
                due_CurrentNetworkInterfaceMonitor1.WarningLevel = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating the error threshold for the underlying 'Due_CurrentNetworkInterfaceMonitor'.
        /// <seealso cref="T:Due.CF.Components.Due_ProgressBar"/>
        /// </summary>
        /// <remarks>The unit depends on the control settings, by default it is percentage 0-100.
        /// This property sets the <see cref="Due.CF.Components.Due_CurrentNetworkInterfaceMonitor.ErrorLevel" /> property that sets
        /// the <see cref="Due.CF.Components.Due_ProgressBar.ErrorLevel" /> property that sets the <see cref="Due.CF.Components.Due_ProgressBar.ErrorLevel" />
        /// property.</remarks>
        public int ErrorLevel
        {
            get
            {
                return (due_CurrentNetworkInterfaceMonitor1.ErrorLevel);
            }
            set
            {
                due_CurrentNetworkInterfaceMonitor1.ErrorLevel = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the control is visible or not.
        /// </summary>
        public new bool Visible
        {
            get
            {
                // Reports only this control's own flag; the children's flags are not consulted.
                return base.Visible;
            }
            set
            {
                // Because Visible is declared with new, this setter runs only when the caller
                // holds a Due_CurrentNetworkInterfaceMasterViewer reference; setting Visible
                // through a Control or UserControl reference changes only the base flag and leaves
                // the children untouched.
                if (!due_CurrentNetworkInterfaceMonitor1.IsDisposed)
                {
                    due_CurrentNetworkInterfaceMonitor1.Visible = value;
                }
                if (!due_CurrentNetworkInterfaceViewer1.IsDisposed)
                {
                    due_CurrentNetworkInterfaceViewer1.Visible = value;
                }
                // The base flag is set last, after both children already carry the new value.
                base.Visible = value;
            }
        }

#pragma warning disable 419

        #region RegionStartStopMethods

        /// <summary>Start the control</summary>
        /// <remarks>This method allows to start the management of the control</remarks>
        public void Start()
        {
            // The monitor is started before the viewer, and Stop below keeps the same order.
            if (!due_CurrentNetworkInterfaceMonitor1.IsDisposed)
            {
                due_CurrentNetworkInterfaceMonitor1.Start();
            }
            if (!due_CurrentNetworkInterfaceViewer1.IsDisposed)
            {
                due_CurrentNetworkInterfaceViewer1.Start();
            }
        }

        /// <summary>Stop the control</summary>
        /// <remarks>This method allows to stop the management of the control</remarks>
        public void Stop()
        {
            if (!due_CurrentNetworkInterfaceMonitor1.IsDisposed)
            {
                due_CurrentNetworkInterfaceMonitor1.Stop();
            }
            if (!due_CurrentNetworkInterfaceViewer1.IsDisposed)
            {
                due_CurrentNetworkInterfaceViewer1.Stop();
            }
        }
        #endregion
#pragma warning restore 419
    }
}

/*
 * Shows the outcome of a diagnosable object's checks in a modal window that hosts one diagnostic
 * control. Each entry point first sets the control's result filters and render mode, then assigns
 * Diagnosable, and only then reads Results. The two IfNeeded variants open the window only when
 * Results exists and is not valid; otherwise they return null without showing anything.
 */
using System.Reflection;
using System.Windows;
using log4net;

namespace Due.Windows.Wpf 
{
    /// <summary>
    /// Interaction logic for Due_DiagnosticWpfWindow.xaml
    /// </summary>
    public partial class Due_DiagnosticWpfWindow : Due.Sys.Due_BaseWindow 
    {
        private static ILog _log = LogManager.GetLogger(
            MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Initializes a new instance of the Due_DiagnosticWpfWindow
        /// </summary>
        public Due_DiagnosticWpfWindow()
        {
            InitializeComponent();
        }

		/// <summary>
		/// Shows every kind of result. ResultRenderMode is not set here, so it keeps the control
		/// default or whatever mode an earlier IfNeeded call left on this window.
		/// </summary>
		public bool? ShowDialog(Due.Sys.Due_IDiagnosable diagnosable)
        {            
			DiagnosticWpfControl1.ShowFailedResults = true;
			DiagnosticWpfControl1.ShowSucceededResults = true;
			DiagnosticWpfControl1.ShowNotExecutedResults = true;
			DiagnosticWpfControl1.Diagnosable = diagnosable;
            return base.ShowDialog();
        }

        public bool? ShowCompactDialogIfNeeded(Due.Sys.Due_IDiagnosable diagnosable)
        {
            DiagnosticWpfControl1.ShowFailedResults = true;
            DiagnosticWpfControl1.ShowSucceededResults = false;
            DiagnosticWpfControl1.ShowNotExecutedResults = false;
            DiagnosticWpfControl1.ResultRenderMode = Sys.Due_DiagnosysResultRenderMode.Compact;
            DiagnosticWpfControl1.Diagnosable = diagnosable;

            // A null Results or an IsValid of true both fall through to null, so callers can tell
            // "not shown" apart from a true or false dialog result. Because this.ShowDialog()
            // takes no argument, it is the inherited modal call and not the overload above.
            if (DiagnosticWpfControl1.Results != null )
                if (DiagnosticWpfControl1.Results.IsValid == false)
                    return this.ShowDialog();

            return null;
        }

		public bool? ShowDialogIfNeeded(Due.Sys.Due_IDiagnosable diagnosable)
		{
			DiagnosticWpfControl1.ShowFailedResults = true;
			DiagnosticWpfControl1.ShowSucceededResults = false;
			DiagnosticWpfControl1.ShowNotExecutedResults = false;
            DiagnosticWpfControl1.ResultRenderMode = Sys.Due_DiagnosysResultRenderMode.Full;
			DiagnosticWpfControl1.Diagnosable = diagnosable;

			if (DiagnosticWpfControl1.Results != null )
				if (DiagnosticWpfControl1.Results.IsValid == false)
					return this.ShowDialog();

			return null;
		}
    }
}

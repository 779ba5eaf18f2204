/*
 * Panel that shows a loaded plugin's name, display name, description, load time, version and
 * assembly path, and hands the plugin to an embedded diagnostic control. Assigning Plugin drives
 * everything: each field is read and written in its own guarded step, so a plugin whose getter
 * throws still shows the rest. MEF exports the panel as Due_IPluginInfoGui with a non-shared
 * policy, so each import receives a new instance.
 */
namespace Due.MEF
{
    using System.ComponentModel.Composition;
    using Due.Sys;
    using log4net;

    [Export(typeof(Due_IPluginInfoGui))]
    [PartCreationPolicy(CreationPolicy.NonShared)]
    public partial class Due_PluginInfoWpfControl : Due_UserWpfControl, Due_IPluginInfoGui, Due_IHasPlugin
    {
        /// <summary>
        /// Backing field, written only by the Plugin setter.
        /// </summary>
        private Due_IPlugin _plugin;
        private static ILog _log = LogManager.GetLogger(typeof(Due_PluginInfoWpfControl));

        public Due_PluginInfoWpfControl()
        {
            // Builds the labels and child controls declared in the markup; the Plugin setter
            // writes to them, so they must exist first.
            this.InitializeComponent();
        }

        #region Implementation of Due_IHasPlugin

        public Due_IPlugin Plugin
        {
            get
            {
                return this._plugin;
            }

            set
            {
                // Stored before any label is touched, so the getter returns the new plugin even if
                // a display step fails.
                this._plugin = value;

                // A null plugin shows a placeholder name, clears the other labels and the
                // diagnostic panel, and returns.
                if (_plugin == null)
                {
                    this.NameValLBL.Text = "Nessun plugin specificato";
                    this.DisplayNameValLBL.Text = string.Empty;
                    this.DescriptionValLBL.Text = string.Empty;
                    this.LoadingDateValLBL.Text = string.Empty;
                    this.VersionValLBL.Text = string.Empty;
                    this.AssemblyValLBL.Text = string.Empty;
                    this.DiagnosticWpfControl1.Diagnosable = this._plugin;
                    return;
                }

                try
                {
                    // Each read has its own try, so one failing property leaves the later ones
                    // unaffected. A failure is only logged at debug level, and that label keeps
                    // its earlier text.
                    this.NameValLBL.Text = this._plugin.Name;
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin name", ex);
                    }
                }

                try
                {
                    this.DisplayNameValLBL.Text = this._plugin.DisplayName;
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin display name", ex);
                    }
                }

                try
                {
                    this.DescriptionValLBL.Text = this._plugin.Description;
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin description", ex);
                    }
                }

                try
                {
                    this.LoadingDateValLBL.Text = this._plugin.LoadDate.ToString();
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin loading date", ex);
                    }
                }

                try
                {
                    // ToString is called on the returned value, so a null Version reference throws
                    // here and is caught like any other failure.
                    this.VersionValLBL.Text = this._plugin.Version.ToString();
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin version", ex);
                    }
                }

                try
                {
                    // A null Assembly throws on Location and is caught the same way.
                    this.AssemblyValLBL.Text = this._plugin.Assembly.Location;
                }
                catch (System.Exception ex)
                {
                    if (_log.IsDebugEnabled)
                    {
                        _log.Debug("Unable to get plugin assembly location", ex);
                    }
                }

                // This assignment sits outside any try, so an exception from the diagnostic
                // control reaches whoever set Plugin.
                this.DiagnosticWpfControl1.Diagnosable = this._plugin;
            }
        }

        #endregion
    }
}

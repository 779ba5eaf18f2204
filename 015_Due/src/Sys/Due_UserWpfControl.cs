/*
 * Base WPF user control that gives derived panels cached access to shared managers, control-scoped
 * configuration lookups, localized strings and logged message boxes. Construction wires two hooks.
 * Experience-mode changes from the UX manager go to ApplyUXRules. Visibility changes go to
 * UpdateGuiAsVisible or UpdateGuiAsInvisible. All three are empty virtuals that subclasses fill
 * in. Settings and localization share one key-scoping rule through Due_SettingsUtils, so a simple
 * key is turned into the same absolute key in both.
 */
namespace Due.Sys
{
    using System;
    using System.Collections.Specialized;
    using System.ComponentModel;
    using System.Windows;
    using System.Windows.Controls;
    using Due.Errors;
    using Due.Events;
    using Due.Globalization;
    using Due.MEF;
    using Due.Utils;
    using log4net;

    public class Due_UserWpfControl : UserControl, Due_ILocalizedStringProvider, Due_IHasSettingsCollection, Due_ISettingsRetriever, Due_IShow, Due_IHasUxManager, Due_IHasDisplayName, INotifyPropertyChanged
    {
        /// <summary>
        /// Each instance gets a fresh identity here; the private setter is the only other writer.
        /// </summary>
        private Guid _guid = Guid.NewGuid();
        private NameValueCollection _settings;
        /// <summary>
        /// The three lazy manager fields are static, so the first control that reads each property
        /// fills it, and every later instance of any subclass reuses that object.
        /// </summary>
        private static Due_PluginsManager _lazyPluginsManager;
        private static Due_ConfigurationManager _lazyConfigurationManager;
        private static Due_UXManager _lazyUXManager;
        private static readonly ILog _log = LogManager.GetLogger(typeof (Due_UserWpfControl));
        private Due_UXMode? _uxModeAtUnload;
        public event PropertyChangedEventHandler PropertyChanged;

        private void NotifyPropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = this.PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        public Due_UserWpfControl()
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug(".CTOR");
            }

            // Every instance subscribes at construction; if the pool yields no UX manager, this
            // control never receives mode changes.
            if (this.UXManager != null)
            {
                this.UXManager.UXModeChanged += this.UXManager_UXModeChanged;
            }

            this.IsVisibleChanged += this.Due_UserWpfControl_IsVisibleChanged;
            this.Loaded += this.Due_UserWpfControl_Loaded;
            this.Unloaded += this.Due_UserWpfControl_Unloaded;
        }

        private void Due_UserWpfControl_Loaded(object sender, RoutedEventArgs e)
        {
            if (this.UXManager != null)
            {
                this.UXManager.UXModeChanged -= this.UXManager_UXModeChanged;
                this.UXManager.UXModeChanged += this.UXManager_UXModeChanged;

                // A mode change that came while the control was unloaded is applied now.
                if (this._uxModeAtUnload.HasValue && this._uxModeAtUnload.Value != this.UXManager.UserExperienceMode)
                {
                    this.ApplyUXRules(this.UXManager.UserExperienceMode);
                }
            }

            this._uxModeAtUnload = null;
        }

        private void Due_UserWpfControl_Unloaded(object sender, RoutedEventArgs e)
        {
            if (this.UXManager != null)
            {
                this.UXManager.UXModeChanged -= this.UXManager_UXModeChanged;
                this._uxModeAtUnload = this.UXManager.UserExperienceMode;
            }
        }

        public Due_ErrorsManager ErrorsManager
        {
            get
            {
                // Unlike the other managers this one is not cached, so each read goes back to the
                // pool.
                return Due_ManagersPool.GetManager<Due_ErrorsManager>();
            }
        }

        public Due_PluginsManager PluginsManager
        {
            get
            {
                if (_lazyPluginsManager == null)
                {
                    _lazyPluginsManager = Due_ManagersPool.GetManager<Due_PluginsManager>();
                }

                return _lazyPluginsManager;
            }
        }

        public Due_BaseWpfApplication CurrentApplication
        {
            get
            {
                return Application.Current as Due_BaseWpfApplication;
            }
        }

        public Due_UXManager UXManager
        {
            get
            {
                if (_lazyUXManager == null)
                {
                    _lazyUXManager = Due_ManagersPool.GetManager<Due_UXManager>();
                }

                return _lazyUXManager;
            }
        }

        public Guid Guid
        {
            get { return this._guid; }
            private set { this._guid = value; }
        }

        public Due_ConfigurationManager ConfigurationManager
        {
            get
            {
                if (_lazyConfigurationManager == null)
                {
                    // Created directly instead of taken from the pool, and then shared by all
                    // controls through the static field.
                    _lazyConfigurationManager = new Due_ConfigurationManager();
                }

                return _lazyConfigurationManager;
            }
        }

        public NameValueCollection ManagerConfigurationSettings
        {
            get
            {
                // Cached per instance: the first non-null collection is kept, while a null result
                // is fetched again on the next read.
                if (this._settings == null)
                {
                    if (this.ConfigurationManager == null)
                    {
                        return null;
                    }

                    this._settings = this.ConfigurationManager.ManagerConfigurationSettings;
                }

                return this._settings;
            }
        }

        /// <summary>
        /// All settings readers pass the cached collection. The absolute variants also pass this
        /// control so the helper can scope the simple key to it, while the simple variants look the
        /// key up without reference to this control.
        /// </summary>
        public T GetAbsoluteSetting<T>(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting<T>(this.ManagerConfigurationSettings, this, key);
        }

        public T GetAbsoluteSetting<T>(string key, T defaultIfNull)
        {
            return Due_SettingsUtils.GetAbsoluteSetting<T>(this.ManagerConfigurationSettings, this, key, defaultIfNull);
        }

        public bool HasSetting(string key)
        {
            return Due_SettingsUtils.HasSetting(this.ManagerConfigurationSettings, key);
        }

        public string GetSimpleSetting(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting(this.ManagerConfigurationSettings, key);
        }

        public T GetSimpleSetting<T>(string key)
        {
            return Due_SettingsUtils.GetSimpleSetting<T>(this.ManagerConfigurationSettings, key);
        }

        public string GetAbsoluteSetting(string key)
        {
            return Due_SettingsUtils.GetAbsoluteSetting(this.ManagerConfigurationSettings, this, key);
        }

        public string GetAbsoluteSettingConfigKey(string simpleKy)
        {
            return Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, simpleKy);
        }

        private void Due_UserWpfControl_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Runs for both directions, so a subclass can start work when shown and stop it when
            // hidden.
            if (this.IsVisible)
            {
                this.UpdateGuiAsVisible();
            }
            else
            {
                this.UpdateGuiAsInvisible();
            }
        }

        protected virtual void UpdateGuiAsVisible()
        {
        }

        protected virtual void UpdateGuiAsInvisible()
        {
        }

        private void UXManager_UXModeChanged(object sender, Due_ValueEventArgs<Due_UXMode> args)
        {
            this.ApplyUXRules(args.Value);
        }

        /// <summary>
        /// Uses the mode the UX manager currently holds, letting a subclass apply its rules at any
        /// time instead of waiting for a change event.
        /// </summary>
        protected virtual void ApplyUXRules()
        {
            this.ApplyUXRules(this.UXManager.UserExperienceMode);
        }

        protected virtual void ApplyUXRules(Due_UXMode mode)
        {
        }

        /// <summary>
        /// Each helper logs the text before the modal box blocks the caller; ShowConfirm and
        /// ShowQuestion return true only for Yes.
        /// </summary>
        protected static void ShowMessage(ILog log, string caption, string msg)
        {
            log.Debug(msg);
            MessageBox.Show(msg, caption, MessageBoxButton.OK, MessageBoxImage.Asterisk);
        }

        protected static bool ShowConfirm(ILog log, string caption, string msg)
        {
            log.Debug(msg);
            return MessageBox.Show(msg, caption, MessageBoxButton.YesNo, MessageBoxImage.Asterisk) == MessageBoxResult.Yes;
        }

        protected static void ShowWarning(ILog log, string caption, string msg)
        {
            log.Warn(msg);
            MessageBox.Show(msg, caption, MessageBoxButton.OK, MessageBoxImage.Exclamation);
        }

        protected static bool ShowQuestion(ILog log, string caption, string question)
        {
            log.Warn(question);
            return MessageBox.Show(question, caption, MessageBoxButton.YesNo, MessageBoxImage.Asterisk) == MessageBoxResult.Yes;
        }

        public string GetLocalizedString(string key)
        {
            // The key is scoped with the same rule as GetAbsoluteSettingConfigKey. This overload
            // passes the simple key itself where the other overload passes defaultValue.
            string configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, key);
            return Due_LocalizationManager.LocalizationProviders.GetString(configKey, key);
        }

        public string GetLocalizedString(string key, string defaultValue)
        {
            string configKey = Due_SettingsUtils.GetAbsoluteSettingConfigKey(this, key);
            return Due_LocalizationManager.LocalizationProviders.GetString(configKey, defaultValue);
        }

        public virtual void Show()
        {
            // Acts only when the control is hidden or has no parent. The request goes by type to
            // the main window, and ExecutePluginGuiCommand throws if there is no main window or no
            // method marked for "Execute" on this type.
            if (this.Visibility != Visibility.Visible || this.Parent == null)
            {
                Due_ApplicationStaticEnvironment.ExecutePluginGuiCommand(this.GetType(), "Execute");
            }
        }

        private string _displayName;

        public string DisplayName
        {
            get
            {
                // An explicitly set name wins; otherwise the localized "DisplayName" entry for
                // this control is used, with the type name passed as its default. For example, an
                // unnamed subclass MyPanel passes "MyPanel" as that default.
                return Due_StringUtils.GetFirstNotEmptyAndNotNullString(new[]
                    {
                        this._displayName,
                        this.GetLocalizedString("DisplayName", this.GetType().Name)
                    });
            }
            set { this._displayName = value; }
        }
    }
}

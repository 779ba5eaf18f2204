/*
 * Holds the minimize-to-tray and minimize-on-close preferences as settings read through the base
 * manager. Each falls back to a fixed default of true and raises a change notification only when a
 * write actually changes the stored value.
 */
namespace Due.Sys
{
    /// <summary>
    /// Shares the settings environment for the Due framework as a whole
    /// </summary>
    public sealed class Due_DueCoreEnvironmentManager : Due_UnifiedViewModelBaseManager
    {
        #region Application properties
        /// <summary>
        /// These defaults apply whenever no setting is stored.
        /// </summary>
        public bool DefaultMinimizeApplicationOnCloseByWindowButton
        {
            get { return true; }
        }

        public bool DefaultMinimizeToSysTray
        {
            get { return true; }
        }

        public bool MinimizeToSysTray
        {
            get
            {
                return base.GetAbsoluteSetting<bool>("MinimizeToSysTray", this.DefaultMinimizeToSysTray);
            }

            set
            {
                // Compares against the effective value, default included, so assigning true when
                // nothing is stored writes nothing and raises no notification.
                if (base.GetAbsoluteSetting<bool>("MinimizeToSysTray", this.DefaultMinimizeToSysTray) == value) {return;}
    
                base.SetAbsoluteSetting<bool>("MinimizeToSysTray", value);
                this.OnPropertyChanged("MinimizeToSysTray");
            }
        }

        public bool MinimizeApplicationOnCloseByWindowButton
        {
            get
            {
                return base.GetAbsoluteSetting<bool>("MinimizeApplicationOnCloseByWindowButton", this.DefaultMinimizeApplicationOnCloseByWindowButton);
            }

            set
            {
                // Same comparison rule as MinimizeToSysTray.
                if (base.GetAbsoluteSetting<bool>("MinimizeApplicationOnCloseByWindowButton", this.DefaultMinimizeApplicationOnCloseByWindowButton) == value) {return;}

                base.SetAbsoluteSetting<bool>("MinimizeApplicationOnCloseByWindowButton", value);
                this.OnPropertyChanged("MinimizeApplicationOnCloseByWindowButton");
            }
        }
        #endregion
    }
}

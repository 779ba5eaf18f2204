/*
 * Holds the current user experience mode and raises UXModeChanged with the new value whenever the
 * mode changes.
 */
using Due.Events;
using Due.Utils;
using FenreTix.Classes.Utils;

namespace Due.Sys
{
    public sealed class Due_UXManager : Due_BaseManager
    {
        #region ATTRIBUTES

        private Due_UXMode _userExperienceMode;

        #endregion

        #region EVENTS

        public event Due_ValueEvent<Due_UXMode> UXModeChanged;

        #endregion

        #region PROPERTIES

        public Due_UXMode UserExperienceMode
        {
            get { return _userExperienceMode; }
            set
            {
                // Assigning the same mode again raises nothing; only a different value is stored
                // and broadcast.
                if (value != _userExperienceMode)
                {
                    _userExperienceMode = value;

                    // comunico il cambiamento
                    NotifyCurrenUXMode();
                }
            }
        }

        #endregion

        #region OPERATIONS

        /// <summary>
        /// Raises UXModeChanged with the current mode even when nothing has changed, which lets a
        /// subscriber that attached later receive the present value.
        /// </summary>
        public void NotifyCurrenUXMode()
        {
            // comunico il cambiamento
            if (UXModeChanged != null)
                UXModeChanged(this, new Due_ValueEventArgs<Due_UXMode>(this.UserExperienceMode));
        }

        #endregion
    }
}

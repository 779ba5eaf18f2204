// Stands in for OpenNETCF.WindowsCE.PowerManagement (OpenNETCF Smart Device Framework): the device's suspend and
// resume notifications. Here they follow the machine's own power mode changes (Microsoft.Win32.SystemEvents).
using System;
using Microsoft.Win32;

namespace OpenNETCF.WindowsCE
{
    public delegate void DeviceNotification();

    public static class PowerManagement
    {
        private static DeviceNotification _powerDown;
        private static DeviceNotification _powerUp;
        private static bool _joined;

        /// <summary>Raised when the machine is about to suspend</summary>
        public static event DeviceNotification PowerDown
        {
            add { Join(); _powerDown += value; }
            remove { _powerDown -= value; }
        }

        /// <summary>Raised when the machine resumes</summary>
        public static event DeviceNotification PowerUp
        {
            add { Join(); _powerUp += value; }
            remove { _powerUp -= value; }
        }

        private static void Join()
        {
            if (_joined) return;
            _joined = true;
            try { SystemEvents.PowerModeChanged += OnPowerModeChanged; }
            catch (Exception) { /* no system event source here: the events are never raised */ }
        }

        private static void OnPowerModeChanged(object sender, PowerModeChangedEventArgs e)
        {
            DeviceNotification handler = e.Mode == PowerModes.Suspend ? _powerDown : e.Mode == PowerModes.Resume ? _powerUp : null;
            if (handler != null) handler();
        }
    }
}

/*
 * Opens and closes devices on the shared control, keeping each device's IsOpen flag in step so
 * that a repeated open or close is logged and skipped. It also runs the macros recorded on a
 * device. The control is fetched from the global environment entry that RalvaRioAntennaDriver's
 * constructor registers, so that driver must already exist before the first successful use here. A
 * macro is added by printing a one-character index through the display driver, and a command's
 * macros are replayed index by index over the range the device reports.
 */
using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Max;
using System;
using AxEldaTor;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering
{
    public class RalvaRioChannelDriver : Due_BaseManager
    {
        #region fields

        private static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioChannelDriver));
        /// <summary>
        /// Static, so every instance shares one control reference once the first lookup succeeds.
        /// </summary>
        private static AxEldaTor.AxOman _ctrl;

        #region lazy fields
        private RalvaRioDisplayDriver _lazyDisplay;
        private RalvaRioAntennaDriver _lazyAntenna;
        #endregion lazy fields

        #endregion fields

        public RalvaRioChannelDriver()
        {
        }
        
        public RalvaRioAntennaDriver Antenna
        {
            get
            {
                if (_lazyAntenna == null)
                {
                    _lazyAntenna = Due_ManagersPool.GetManager<RalvaRioAntennaDriver>();
                }
                return _lazyAntenna;
            }
        }

        public RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }
                return _lazyDisplay;
            }
        }

        #region ctrl

        public AxEldaTor.AxOman OrderManCtrl
        {
            get { 
                if (_ctrl == null)
                {
                    // The as cast gives null when the entry is not an AxOman; the field then stays
                    // null and the lookup is repeated on the next access.
                    _ctrl = Due_GlobalEnvironment.Get("OrderManCtrl") as AxEldaTor.AxOman;
                }
                return _ctrl; }
        }

        #endregion ctrl
        
        public virtual void CloseDevice(Due_OrderManDevice device)
        {
            // The control is called only when IsOpen disagrees with the request. The flag changes
            // after the control call, so if that call throws, the flag keeps its old value.
            if (device.IsOpen)
            {
                OrderManCtrl.closedevice(device.SerialNumber);
                device.IsOpen = false;
            }
            else
            {
                if (_log.IsErrorEnabled) { Due_OrderManDeviceLogUtils.Error(_log, device, "CloseDevice has been ignored. The device is already closed"); }
            }
        }
        
        /// <summary>
        /// Opens the device in normal mode.
        /// </summary>
        public virtual void OpenDevice(Due_OrderManDevice device)
        {
            // This instruction type is the same one CloseDeviceForMacro uses when it reopens a
            // device.
            OpenDevice(device, 16);
        }

        public virtual void OpenDeviceForMacro(Due_OrderManDevice device)
        {
            // The device is closed first because OpenDevice ignores an already open device; if it
            // was closed already, CloseDevice only logs an error and the open still happens.
            CloseDevice(device);
            OpenDevice(device, 44);
        }

        public virtual void CloseDeviceForMacro(Due_OrderManDevice device)
        {
            CloseDevice(device);
            OpenDevice(device, 16);
        }
        
        public virtual void OpenDevice(Due_OrderManDevice device, int instructionType)
        {
            if (!device.IsOpen)
            {
                OrderManCtrl.opendevice(device.SerialNumber, instructionType);
                device.IsOpen = true;
            }
            else
            {
                if (_log.IsErrorEnabled) { Due_OrderManDeviceLogUtils.Error(_log, device, "OpenDevice has been ignored. The device is already opened"); }
            }
        }
        
        public string GetMacroIndex(int index)
        {
            // Convert.ToChar maps the index to the character with that code, so 65 becomes "A";
            // values outside 0 to 65535 throw OverflowException.
            return Convert.ToChar(index).ToString();
        }
        
        public int AddMacro(Due_OrderManDevice device, Due_IOrderManCommand command)
        {
            // The device assigns the index, which is printed through the display driver and also
            // returned to the caller.
            int macroIndex = device.AddMacroFor(command);

            string macroIndexString = GetMacroIndex(macroIndex);

            Display.omprint(macroIndexString);

            return macroIndex;
        }
        
        public void RunMacro(Due_OrderManDevice device, Due_IOrderManCommand loader)
        {
            int firstIndex, lastIndex;

            bool ok = device.GetMacroIndexesRange(loader, out firstIndex, out lastIndex);

            // When the device reports no valid range, the call stops with both range values in the
            // message, and no macro runs.
            if (!ok)
            {
                throw new InvalidOperationException(string.Format("Invalid macros range ({0},{1}) for {2}", firstIndex, lastIndex, loader));    
            }
            
            RunMacroRange(device, firstIndex, lastIndex);
        }

        public bool HasMacro(Due_OrderManDevice device, Due_IOrderManCommand loader)
        {
            int firstIndex, lastIndex;

            // Uses the same range lookup as RunMacro, but neither runs anything nor throws.
            return device.GetMacroIndexesRange(loader, out firstIndex, out lastIndex);
        }
        
        private void RunMacroRange(Due_OrderManDevice device, int firstIndex, int lastIndex)
        {
            // The range is inclusive: first 2 and last 4 run macros 2, 3 and 4, and a first index
            // greater than the last runs nothing.
            for (int i = firstIndex; i <= lastIndex; i++)
            {
                Display.runmacro(i);
            }
        }
    }
}

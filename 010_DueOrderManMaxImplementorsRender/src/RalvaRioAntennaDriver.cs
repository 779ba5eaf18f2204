/*
 * Wraps the hosted control. The constructor creates the host, publishes its control in the global
 * environment under "OrderManCtrl", and subscribes a private handler to each control event it
 * lists. The handlers update per-device flags on Due_OrderManDevice objects, which they look up
 * through the lazily resolved Devices manager. They then pass the event into ExecuteEventFunction
 * with a string key and an error flag. The list handlers also drive the channel and display
 * drivers, and the connection notification chooses between ReadyForDevices and
 * InitializationFailed. Every handler catches and logs its own exceptions, so none propagate back
 * into the control.
 */
using Due.Sys;
using Due.OrderMan.Core;
using Due.Utils;
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows;
using System.Linq;
using AxEldaTor;
using Due.OrderMan.Max;

namespace Due.OrderMan.Max.Implementors.Rendering
{
    public sealed class RalvaRioAntennaDriver : Due_BaseManager
    {
        #region fields

        /// <summary>
        /// One logger shared by all instances of the driver; the handlers write caught exceptions
        /// here instead of rethrowing them.
        /// </summary>
        private static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioAntennaDriver));
        /// <summary>
        /// Owns the control host created in the constructor; OrderManCtrl, ResetAntenna and
        /// InitializeAntenna all go through its Ctrl.
        /// </summary>
        private Due_OrderManWrapper.OrderManOcxHost _ctrHost;

        #region lazy fields
        
        /// <summary>
        /// Each lazily resolved manager is filled from Due_ManagersPool on the first access of its
        /// property and reused afterwards.
        /// </summary>
        private RalvaRioDisplayDriver _lazyDisplay;
        private RalvaRioChannelDriver _lazyChannel;
        private RalvaRioChecksumManager _lazyCM;
        private RalvaRioDevicesManager _lazyDevices;
        #endregion lazy fields
        
        #endregion fields

        #region Events
        
        /// <summary>
        ///     Triggered when the connection to the antenna is notified
        /// </summary>
        public event Due_OrderManManagerEvent ConnectedToAntenna;

        /// <summary>
        ///     Triggered when the initialization fails
        /// </summary>
        public event Due_OrderManManagerEvent InitializationFailed;

        /// <summary>
        ///     Triggered when the initialization ends correctly
        /// </summary>
        public event Due_OrderManManagerEvent ReadyForDevices;

        /// <summary>
        /// The funnel through which most control events reach subscribers. It receives the original
        /// event args, the handler's key string such as "ListClosed", and an error flag that is
        /// true only for DeviceNakTimeout, OmanError and OmanError2.
        /// </summary>
        public event ExecuteEventFunctionDelegate ExecuteEventFunction;

        #endregion Event

        /// <devdoc>Default constructor</devdoc>
        public RalvaRioAntennaDriver()
        {
            // The host must exist before the registration and the subscriptions below, since both
            // use its Ctrl.
            _ctrHost = new Due_OrderManWrapper.OrderManOcxHost();
            // Publishes the control under "OrderManCtrl" so that RalvaRioChannelDriver can fetch
            // it from the global environment without holding a reference to this driver.
            Due_GlobalEnvironment.Add<AxEldaTor.AxOman>("OrderManCtrl", _ctrHost.Ctrl);

            // From here, each listed control event is wired to the private handler of the same
            // name in the Event Management region; a control event left out of this list never
            // reaches ExecuteEventFunction.
            _ctrHost.Ctrl.RouterPowerOnReceived += new AxEldaTor._DOmanEvents_RouterPowerOnReceivedEventHandler(RouterPowerOnReceived);
            _ctrHost.Ctrl.MsgBoxClosed += new AxEldaTor._DOmanEvents_MsgBoxClosedEventHandler(MsgBoxClosed);
            _ctrHost.Ctrl.DeviceNakTimeout += new AxEldaTor._DOmanEvents_DeviceNakTimeoutEventHandler(DeviceNakTimeout);
            _ctrHost.Ctrl.DONPowerOn += new AxEldaTor._DOmanEvents_DONPowerOnEventHandler(DONPowerOn);
            _ctrHost.Ctrl.LEO2StatusParams += new AxEldaTor._DOmanEvents_LEO2StatusParamsEventHandler(LEO2StatusParams);
            _ctrHost.Ctrl.DevicePowerOff += new AxEldaTor._DOmanEvents_DevicePowerOffEventHandler(DevicePowerOff);
            _ctrHost.Ctrl.OMTKeyPowerOn += new AxEldaTor._DOmanEvents_OMTKeyPowerOnEventHandler(OMTKeyPowerOn);
            _ctrHost.Ctrl.ReceivedTelegram2 += new AxEldaTor._DOmanEvents_ReceivedTelegram2EventHandler(ReceivedTelegram2);
            _ctrHost.Ctrl.ListItemSelected += new AxEldaTor._DOmanEvents_ListItemSelectedEventHandler(ListItemSelected);
            _ctrHost.Ctrl.FAXReceived2 += new AxEldaTor._DOmanEvents_FAXReceived2EventHandler(FAXReceived2);
            _ctrHost.Ctrl.notifyconnection += new System.EventHandler(notifyconnection);
            _ctrHost.Ctrl.FAXReceived += new AxEldaTor._DOmanEvents_FAXReceivedEventHandler(FAXReceived);
            _ctrHost.Ctrl.MAXPowerOn += new AxEldaTor._DOmanEvents_MAXPowerOnEventHandler(MAXPowerOn);
            _ctrHost.Ctrl.KeybInstr += new AxEldaTor._DOmanEvents_KeybInstrEventHandler(KeybInstr);
            _ctrHost.Ctrl.OmanError2 += new AxEldaTor._DOmanEvents_OmanError2EventHandler(OmanError2);
            _ctrHost.Ctrl.DONStatusParams += new AxEldaTor._DOmanEvents_DONStatusParamsEventHandler(DONStatusParams);
            _ctrHost.Ctrl.KeybStringInstr += new AxEldaTor._DOmanEvents_KeybStringInstrEventHandler(KeybStringInstr);
            _ctrHost.Ctrl.OrdermanPowerOffInstr += new AxEldaTor._DOmanEvents_OrdermanPowerOffInstrEventHandler(OrdermanPowerOffInstr);
            _ctrHost.Ctrl.ListClosed += new AxEldaTor._DOmanEvents_ListClosedEventHandler(ListClosed);
            _ctrHost.Ctrl.OmanError += new AxEldaTor._DOmanEvents_OmanErrorEventHandler(OmanError);
            _ctrHost.Ctrl.LEOPowerOn += new AxEldaTor._DOmanEvents_LEOPowerOnEventHandler(LEOPowerOn);
            _ctrHost.Ctrl.TouchButtonPressed += new AxEldaTor._DOmanEvents_TouchButtonPressedEventHandler(TouchButtonPressed);
            _ctrHost.Ctrl.TelegramAvailable += new System.EventHandler(TelegramAvailable);
            _ctrHost.Ctrl.OMTKeyboardPowerOn += new AxEldaTor._DOmanEvents_OMTKeyboardPowerOnEventHandler(OMTKeyboardPowerOn);
            _ctrHost.Ctrl.NumpadClosed += new AxEldaTor._DOmanEvents_NumpadClosedEventHandler(NumpadClosed);
            _ctrHost.Ctrl.LEO2PowerOn += new AxEldaTor._DOmanEvents_LEO2PowerOnEventHandler(LEO2PowerOn);
            _ctrHost.Ctrl.MAXStatusParams += new AxEldaTor._DOmanEvents_MAXStatusParamsEventHandler(MAXStatusParams);
            _ctrHost.Ctrl.OMTKeyRemoved += new AxEldaTor._DOmanEvents_OMTKeyRemovedEventHandler(OMTKeyRemoved);
            _ctrHost.Ctrl.OrderCardRead += new AxEldaTor._DOmanEvents_OrderCardReadEventHandler(OrderCardRead);
            _ctrHost.Ctrl.receivedtelegram += new AxEldaTor._DOmanEvents_receivedtelegramEventHandler(receivedtelegram);
            _ctrHost.Ctrl.TelegramSent += new AxEldaTor._DOmanEvents_TelegramSentEventHandler(TelegramSent);
        }

        /// <summary>
        /// The device manager
        /// </summary>
        public RalvaRioDevicesManager Devices 
        {
            get
            {
                // If the pool returns null, the field stays null and the lookup is repeated on the
                // next access; the other lazy properties follow the same rule.
                if (_lazyDevices == null)
                {
                    _lazyDevices = Due_ManagersPool.GetManager<RalvaRioDevicesManager>();
                }
                return _lazyDevices;
            }
        }

        /// <summary>
        /// The display manager
        /// </summary>
        public RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    // Within this driver, Display and Channel are used only by ListItemSelected
                    // for its open, wait and close round.
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }
                return _lazyDisplay;
            }
        }

        /// <summary>
        /// The channel manager
        /// </summary>
        public RalvaRioChannelDriver Channel
        {
            get
            {
                if (_lazyChannel == null)
                {
                    _lazyChannel = Due_ManagersPool.GetManager<RalvaRioChannelDriver>();
                }
                return _lazyChannel;
            }
        }

        /// <summary>
        /// The checksum manager
        /// </summary>
        public RalvaRioChecksumManager ChecksumManager
        {
            get
            {
                if (_lazyCM == null)
                {
                    // Within this driver, ChecksumManager is used only by MAXPowerOn, to store the
                    // data reported at power-on.
                    _lazyCM = Due_ManagersPool.GetManager<RalvaRioChecksumManager>();
                }
                return _lazyCM;
            }
        }

        #region ctrl

        /// <summary>
        /// Returns the same control instance the constructor registered globally, so this driver
        /// and RalvaRioChannelDriver act on one control.
        /// </summary>
        public AxEldaTor.AxOman OrderManCtrl
        {
            get { return _ctrHost.Ctrl; }
        }

        #endregion ctrl

        #region Event Management

        private void KeybStringInstr(object sender, AxEldaTor._DOmanEvents_KeybStringInstrEvent e)
        {
            try
            {
                // Events for serial numbers the devices manager does not know are dropped
                // silently, with no log entry and no forwarding.
                Due_OrderManDevice device = Devices.GetDevice(e.serialNumber);
                if (device == null) return;

                // The waiting flag is cleared before forwarding, so ExecuteEventFunction
                // subscribers already see the device as no longer waiting for input.
                device.IsWaitingUserInput = false;

                OnExecuteEventFunction(e, "KeybStringInstr", false);
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        private void ListItemSelected(object sender, AxEldaTor._DOmanEvents_ListItemSelectedEvent e)
        {
            try
            {
                Due_OrderManDevice device = Devices.GetDevice(e.serialNumber);
                if (device == null) return;

                var closeReason = e.closeReason;
                // RenderingEnabled is switched off only for LIST_CR_NONE, and it is switched back
                // on for every other close reason.
                if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_NONE)
                {
                    device.RenderingEnabled = false;
                }
                else
                {
                    device.RenderingEnabled = true;
                }

                // Skips the wait-for-input step when the device is in state
                // "WAITING_ACTION_ON_LIST" and the list was left with a programmable key. In every
                // other case, a programmable-key or user close reaches the check below.
                if (!(device.State == "WAITING_ACTION_ON_LIST" && e.closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_PROGRAMMABLE_KEY))
                {
                    if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_PROGRAMMABLE_KEY
                        || closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_USER)
                    {
                        // A one-shot flag: when set, it is reset and the open, wait and close
                        // round is skipped this time only, so the next programmable-key or user
                        // close runs it again.
                        if (device.SkipNextDeviceWaitsForInputAfterButtonX)
                        {
                            device.SkipNextDeviceWaitsForInputAfterButtonX = false;
                        }
                        else
                        {
                            // DeviceWaitsForInput runs between OpenDevice and CloseDevice on the
                            // channel driver. If it throws, CloseDevice is not reached, the catch
                            // below logs the exception, and the device keeps IsOpen set.
                            Channel.OpenDevice(device);
                            Display.DeviceWaitsForInput(device, true);
                            Channel.CloseDevice(device);
                        }
                    }
                }
                // The list counts as gone for programmable-key, cancel and user closes;
                // LIST_CR_NONE and any other reason leave IsListOpenedOnDisplay as it was. For
                // example, a cancel close turns rendering on, skips the wait step and clears this
                // flag.
                if (closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_PROGRAMMABLE_KEY
                    || closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_CANCEL
                    || closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_USER)
                {
                    device.IsListOpenedOnDisplay = false;
                }

                // Forwarded whatever the close reason, but only after all device flags above have
                // been updated.
                OnExecuteEventFunction(e, "ListItemSelected", false);
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        private void ListClosed(object sender, AxEldaTor._DOmanEvents_ListClosedEvent e)
        {
            try
            {
                Due_OrderManDevice device = Devices.GetDevice(e.serialNumber);
                if (device == null) return;

                // Unlike ListItemSelected, this clears IsListOpenedOnDisplay for every close
                // reason before any other check.
                device.IsListOpenedOnDisplay = false;

                // When the device is in state "WAITING_ACTION_ON_LIST" and the list closed on a
                // programmable key, the event is not forwarded at all and IsWaitingUserInput is
                // left untouched.
                if (!(device.State == "WAITING_ACTION_ON_LIST" && e.closeReason == EldaTor.LIST_CLOSING_REASONS.LIST_CR_PROGRAMMABLE_KEY))
                {
                    device.IsWaitingUserInput = false;

                    OnExecuteEventFunction(e, "ListClosed", false);
                }
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        private void TouchButtonPressed(object sender, AxEldaTor._DOmanEvents_TouchButtonPressedEvent e)
        {
            try
            {
                Due_OrderManDevice device = Devices.GetDevice(e.serialNumber);
                if (device == null) return;

                // Only key codes listed in the device's KeyCodesForLists disable rendering; any
                // other key leaves RenderingEnabled as it was.
                if (device.KeyCodesForLists.Contains(e.keyCode))
                {
                    device.RenderingEnabled = false;
                }

                device.IsWaitingUserInput = false;
                // Recorded on the device before forwarding, so that later code can read the last
                // key from the device as well as from the event args.
                device.LastTouchButtonPressed = e.keyCode;

                OnExecuteEventFunction(e, "TouchButtonPressed", false);
            }
            catch (Exception ex)
            {
                _log.Error("Error", ex);
            }
        }

        private void DeviceNakTimeout(object sender, AxEldaTor._DOmanEvents_DeviceNakTimeoutEvent e)
        {
            try
            {
                // One of three handlers that mark the forwarded event as an error. The plain
                // forwarding handlers that follow differ only in their key string and in the text
                // they log on failure.
                OnExecuteEventFunction(e, "DeviceNakTimeout", true);
            }
            catch (Exception ex)
            {
                _log.Error("DeviceNakTimeout", ex);
            }
        }

        private void DevicePowerOff(object sender, AxEldaTor._DOmanEvents_DevicePowerOffEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "DevicePowerOff", false);
            }
            catch (Exception ex)
            {
                _log.Error("DevicePowerOff", ex);
            }
        }

        private void DONPowerOn(object sender, AxEldaTor._DOmanEvents_DONPowerOnEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "DONPowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("DONPowerOn", ex);
            }
        }

        private void DONStatusParams(object sender, AxEldaTor._DOmanEvents_DONStatusParamsEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "DONStatusParams", false);
            }
            catch (Exception ex)
            {
                _log.Error("DONStatusParams", ex);
            }
        }

        private void FAXReceived(object sender, AxEldaTor._DOmanEvents_FAXReceivedEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "FAXReceived", false);
            }
            catch (Exception ex)
            {
                _log.Error("FAXReceived", ex);
            }
        }

        private void FAXReceived2(object sender, AxEldaTor._DOmanEvents_FAXReceived2Event e)
        {
            try
            {
                OnExecuteEventFunction(e, "FAXReceived2", false);
            }
            catch (Exception ex)
            {
                _log.Error("FAXReceived2", ex);
            }
        }

        private void KeybInstr(object sender, AxEldaTor._DOmanEvents_KeybInstrEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "KeybInstr", false);
            }
            catch (Exception ex)
            {
                _log.Error("KeybInstr", ex);
            }
        }

        private void LEO2PowerOn(object sender, AxEldaTor._DOmanEvents_LEO2PowerOnEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "LEO2PowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("LEO2PowerOn", ex);
            }
        }

        private void LEO2StatusParams(object sender, AxEldaTor._DOmanEvents_LEO2StatusParamsEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "LEO2StatusParams", false);
            }
            catch (Exception ex)
            {
                _log.Error("LEO2StatusParams", ex);
            }
        }

        private void LEOPowerOn(object sender, AxEldaTor._DOmanEvents_LEOPowerOnEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "LEOPowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("LEOPowerOn", ex);
            }
        }

        private void MAXPowerOn(object sender, AxEldaTor._DOmanEvents_MAXPowerOnEvent e)
        {
            try
            {
                // The checksum is stored before forwarding; if SetChecksum throws, the event is
                // not forwarded and only the log entry remains.
                ChecksumManager.SetChecksum(e.serialNumber, e.maxData);
                OnExecuteEventFunction(e, "MAXPowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("MAXPowerOn", ex);
            }
        }

        private void MAXStatusParams(object sender, AxEldaTor._DOmanEvents_MAXStatusParamsEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "MAXStatusParams", false);
            }
            catch (Exception ex)
            {
                _log.Error("MAXStatusParams", ex);
            }
        }

        private void MsgBoxClosed(object sender, AxEldaTor._DOmanEvents_MsgBoxClosedEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "MsgBoxClosed", false);
            }
            catch (Exception ex)
            {
                _log.Error("MsgBoxClosed", ex);
            }
        }

        private void notifyconnection(object sender, System.EventArgs e)
        {
            try
            {
                // The generic forward comes first, and the connection-specific events follow it.
                OnExecuteEventFunction(e, "notifyconnection", false);
                // With no ConnectedToAntenna subscriber, neither ReadyForDevices nor
                // InitializationFailed fires, even though the generic forward above has already
                // happened.
                if (ConnectedToAntenna != null)
                {
                    // The public properties and fields of the control's event args are copied into
                    // a hashtable that travels inside the new event args.
                    Hashtable eventArgs = Due_HashtableUtils.GetPublicPropertiesAndFields(e);
                    var args = new Due_OrderManManagerEventArgs(e, "notifyconnection", eventArgs);
                    ConnectedToAntenna(this, args);
                    // A ConnectedToAntenna subscriber reports the result through args.Info; a
                    // missing "IsCorrectlyInitialized" entry defaults to false and so raises
                    // InitializationFailed. Both follow-up events receive the same args object,
                    // with the control as sender rather than this driver.
                    if (Due_HashtableUtils.SafeGet<bool>(args.Info, "IsCorrectlyInitialized", false))
                    {
                        if (ReadyForDevices != null)
                            ReadyForDevices(sender, args);
                    }
                    else
                    {
                        if (InitializationFailed != null)
                            InitializationFailed(sender, args);
                    }
                }
            }
            catch (Exception ex)
            {
                _log.Error("notifyconnection", ex);
            }
        }

        private void NumpadClosed(object sender, AxEldaTor._DOmanEvents_NumpadClosedEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "NumpadClosed", false);
            }
            catch (Exception ex)
            {
                _log.Error("NumpadClosed", ex);
            }
        }

        private void OmanError(object sender, AxEldaTor._DOmanEvents_OmanErrorEvent e)
        {
            try
            {
                // The error is logged only after forwarding; if a subscriber throws, the catch
                // logs that exception and the error type line is skipped.
                OnExecuteEventFunction(e, "OmanError", true);

                _log.ErrorFormat("OmanError: Type={0}", e.errorType);
            }
            catch (Exception ex)
            {
                _log.Error("OmanError:" + ex.ToString(), ex);
            }
        }

        private void OmanError2(object sender, AxEldaTor._DOmanEvents_OmanError2Event e)
        {
            try
            {
                OnExecuteEventFunction(e, "OmanError2", true);

                // The second error variant also carries a description, which is logged together
                // with the type.
                _log.ErrorFormat("OmanError2: Type={0}; Description={1}", e.errorType, e.description);
            }
            catch (Exception ex)
            {
                _log.Error("OmanError2:" + ex.ToString(), ex);
            }
        }

        private void OMTKeyboardPowerOn(object sender, AxEldaTor._DOmanEvents_OMTKeyboardPowerOnEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "OMTKeyboardPowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("OMTKeyboardPowerOn", ex);
            }
        }

        private void OMTKeyPowerOn(object sender, AxEldaTor._DOmanEvents_OMTKeyPowerOnEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "OMTKeyPowerOn", false);
            }
            catch (Exception ex)
            {
                _log.Error("OMTKeyPowerOn", ex);
            }
        }

        private void OMTKeyRemoved(object sender, AxEldaTor._DOmanEvents_OMTKeyRemovedEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "OMTKeyRemoved", false);
            }
            catch (Exception ex)
            {
                _log.Error("OMTKeyRemoved", ex);
            }
        }

        private void OrderCardRead(object sender, AxEldaTor._DOmanEvents_OrderCardReadEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "OrderCardRead", false);
            }
            catch (Exception ex)
            {
                _log.Error("OrderCardRead", ex);
            }
        }

        private void OrdermanPowerOffInstr(object sender, AxEldaTor._DOmanEvents_OrdermanPowerOffInstrEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "OrdermanPowerOffInstr", false);
            }
            catch (Exception ex)
            {
                _log.Error("OrdermanPowerOffInstr", ex);
            }
        }

        private void receivedtelegram(object sender, AxEldaTor._DOmanEvents_receivedtelegramEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "receivedtelegram", false);
            }
            catch (Exception ex)
            {
                _log.Error("receivedtelegram", ex);
            }
        }

        private void ReceivedTelegram2(object sender, AxEldaTor._DOmanEvents_ReceivedTelegram2Event e)
        {
            try
            {
                GetEventName(e);
            }
            catch (Exception ex)
            {
                _log.Error("ReceivedTelegram2", ex);
            }
        }

        private string GetEventName(AxEldaTor._DOmanEvents_ReceivedTelegram2Event e)
        {
            return string.Empty;
        }

        private void RouterPowerOnReceived(object sender, AxEldaTor._DOmanEvents_RouterPowerOnReceivedEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "RouterPowerOnReceived", false);
            }
            catch (Exception ex)
            {
                _log.Error("RouterPowerOnReceived", ex);
            }
        }

        /// <summary>
        /// This control event comes with plain EventArgs, so subscribers get nothing beyond the key
        /// string.
        /// </summary>
        private void TelegramAvailable(object sender, System.EventArgs e)
        {
            try
            {
                OnExecuteEventFunction(e, "TelegramAvailable", false);
            }
            catch (Exception ex)
            {
                _log.Error("TelegramAvailable", ex);
            }
        }

        private void TelegramSent(object sender, AxEldaTor._DOmanEvents_TelegramSentEvent e)
        {
            try
            {
                OnExecuteEventFunction(e, "TelegramSent", false);
            }
            catch (Exception ex)
            {
                _log.Error("TelegramSent", ex);
            }
        }

        #endregion Event Management

        #region methods

        public int ResetAntenna()
        {
            // The debug checks avoid building the message strings when debug logging is off.
            if (_log.IsDebugEnabled) { _log.Debug("Resetting antenna...."); }

            // The control's return code is passed back unchanged; this driver gives it no meaning
            // of its own.
            int ret = OrderManCtrl.reset();

            if (_log.IsDebugEnabled) { _log.Debug("Reset antenna result = " + ret); }

            return ret;
        }

        public int InitializeAntenna(int portNumber, int baudRate)
        {
            // Port and baud rate go straight to the control's initialize call, and its result is
            // returned as is.
            return OrderManCtrl.initialize(portNumber, baudRate);
        }


        #endregion

        #region Internal impl.

        private void OnExecuteEventFunction(object originalEventArgs, string eventKey, bool isError)
        {
            // Without subscribers the event is dropped. An exception from a subscriber propagates
            // back to the calling handler, whose catch logs it.
            if (this.ExecuteEventFunction != null)
            {
                this.ExecuteEventFunction(originalEventArgs, eventKey, isError);
            }
        }

        #endregion Internal impl.
    }
}

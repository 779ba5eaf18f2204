/*
 * Forwards calls on the _DZalmetroEvents COM event interface to .NET delegates. Each interface
 * method reads the delegate field that shares its name, calls it with the same arguments when it
 * is set, and otherwise returns with no effect. Handlers are attached by assigning the public
 * delegate fields. The constructor starts every field at null and m_dwCookie at zero, so a new
 * instance ignores every event until a field is assigned. The methods never call one another and
 * need no call order; the fields are the only state they share.
 */
namespace EldaTor
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None means COM interop builds no class interface, so COM callers reach
    /// this object only through the _DZalmetroEvents interface it implements; FHidden marks the
    /// type as hidden in type-library browsers.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class _DZalmetroEvents_SinkHelper : _DZalmetroEvents
    {
        /// <summary>
        /// There is one delegate per event. Assigning a field replaces the previous handler.
        /// Combining delegates with += gives a multicast delegate that runs every handler in order,
        /// and for ref parameters each handler sees the value the previous one left.
        /// </summary>
        public _DZalmetroEvents_MAXStatusParamsEventHandler m_MAXStatusParamsDelegate;
        public _DZalmetroEvents_LEO2PowerOnEventHandler m_LEO2PowerOnDelegate;
        public _DZalmetroEvents_LEO2StatusParamsEventHandler m_LEO2StatusParamsDelegate;
        public _DZalmetroEvents_HermesPowerOnEventHandler m_HermesPowerOnDelegate;
        public _DZalmetroEvents_HermesCMDBlockReceivedEventHandler m_HermesCMDBlockReceivedDelegate;
        public _DZalmetroEvents_notifyconnectionEventHandler m_notifyconnectionDelegate;
        public _DZalmetroEvents_receivedtelegramEventHandler m_receivedtelegramDelegate;
        public _DZalmetroEvents_RouterPowerOnReceivedEventHandler m_RouterPowerOnReceivedDelegate;
        public _DZalmetroEvents_DeviceNakTimeoutEventHandler m_DeviceNakTimeoutDelegate;
        public _DZalmetroEvents_DevicePowerOffEventHandler m_DevicePowerOffDelegate;
        public _DZalmetroEvents_ZalmetroErrorEventHandler m_ZalmetroErrorDelegate;
        public _DZalmetroEvents_TelegramAvailableEventHandler m_TelegramAvailableDelegate;
        public _DZalmetroEvents_TelegramSentEventHandler m_TelegramSentDelegate;
        public _DZalmetroEvents_ReceivedTelegram2EventHandler m_ReceivedTelegram2Delegate;
        public _DZalmetroEvents_TouchButtonPressedEventHandler m_TouchButtonPressedDelegate;
        public _DZalmetroEvents_NumpadClosedEventHandler m_NumpadClosedDelegate;
        public _DZalmetroEvents_MsgBoxClosedEventHandler m_MsgBoxClosedDelegate;
        public _DZalmetroEvents_ListItemSelectedEventHandler m_ListItemSelectedDelegate;
        public _DZalmetroEvents_ListClosedEventHandler m_ListClosedDelegate;
        public _DZalmetroEvents_KeybInstrEventHandler m_KeybInstrDelegate;
        public _DZalmetroEvents_KeybStringInstrEventHandler m_KeybStringInstrDelegate;
        public _DZalmetroEvents_DONPowerOnEventHandler m_DONPowerOnDelegate;
        public _DZalmetroEvents_LEOPowerOnEventHandler m_LEOPowerOnDelegate;
        public _DZalmetroEvents_OMTKeyPowerOnEventHandler m_OMTKeyPowerOnDelegate;
        public _DZalmetroEvents_OMTKeyboardPowerOnEventHandler m_OMTKeyboardPowerOnDelegate;
        public _DZalmetroEvents_OMTKeyRemovedEventHandler m_OMTKeyRemovedDelegate;
        public _DZalmetroEvents_OrderCardReadEventHandler m_OrderCardReadDelegate;
        public _DZalmetroEvents_DONStatusParamsEventHandler m_DONStatusParamsDelegate;
        public _DZalmetroEvents_GalvoniaPowerOffInstrEventHandler m_GalvoniaPowerOffInstrDelegate;
        public _DZalmetroEvents_FAXReceivedEventHandler m_FAXReceivedDelegate;
        public _DZalmetroEvents_FAXReceived2EventHandler m_FAXReceived2Delegate;
        public _DZalmetroEvents_ZalmetroError2EventHandler m_ZalmetroError2Delegate;
        public _DZalmetroEvents_MAXPowerOnEventHandler m_MAXPowerOnDelegate;
        /// <summary>
        /// Starts at zero in the constructor; no method of this class reads or changes it after
        /// that.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// All event methods follow this pattern. A null field means no subscriber, and the call
        /// returns silently. An exception thrown by the handler is not caught here and propagates
        /// back to whoever invoked the event method.
        /// </summary>
        public void MAXStatusParams(int a, MaxData b)
        {
            if (this.m_MAXStatusParamsDelegate != null)
            {
                this.m_MAXStatusParamsDelegate(a, b);
                return;
            }
        }

        public void LEO2PowerOn(int a, LEO2Data b)
        {
            if (this.m_LEO2PowerOnDelegate != null)
            {
                this.m_LEO2PowerOnDelegate(a, b);
                return;
            }
        }

        public void LEO2StatusParams(int a, LEO2Data b)
        {
            if (this.m_LEO2StatusParamsDelegate != null)
            {
                this.m_LEO2StatusParamsDelegate(a, b);
                return;
            }
        }

        public void HermesPowerOn(int a, HermesData b)
        {
            if (this.m_HermesPowerOnDelegate != null)
            {
                this.m_HermesPowerOnDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// d is passed by reference, so a string the handler stores in it is what the caller sees
        /// after this method returns; with no handler attached, d comes back unchanged.
        /// </summary>
        public void HermesCMDBlockReceived(int a, int b, int c, ref string d)
        {
            if (this.m_HermesCMDBlockReceivedDelegate != null)
            {
                this.m_HermesCMDBlockReceivedDelegate(a, b, c, ref d);
                return;
            }
        }

        /// <summary>
        /// Carries no arguments, so the handler learns only that the event fired.
        /// </summary>
        public void notifyconnection()
        {
            if (this.m_notifyconnectionDelegate != null)
            {
                this.m_notifyconnectionDelegate();
                return;
            }
        }

        /// <summary>
        /// a is passed by value, so unlike ReceivedTelegram2, anything the handler assigns to it
        /// does not reach the caller.
        /// </summary>
        public void receivedtelegram(string a)
        {
            if (this.m_receivedtelegramDelegate != null)
            {
                this.m_receivedtelegramDelegate(a);
                return;
            }
        }

        public void RouterPowerOnReceived(int a)
        {
            if (this.m_RouterPowerOnReceivedDelegate != null)
            {
                this.m_RouterPowerOnReceivedDelegate(a);
                return;
            }
        }

        public void DeviceNakTimeout(int a)
        {
            if (this.m_DeviceNakTimeoutDelegate != null)
            {
                this.m_DeviceNakTimeoutDelegate(a);
                return;
            }
        }

        public void DevicePowerOff(int a)
        {
            if (this.m_DevicePowerOffDelegate != null)
            {
                this.m_DevicePowerOffDelegate(a);
                return;
            }
        }

        public void ZalmetroError(int a)
        {
            if (this.m_ZalmetroErrorDelegate != null)
            {
                this.m_ZalmetroErrorDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Carries no payload; the handler gets no telegram data from this call.
        /// </summary>
        public void TelegramAvailable()
        {
            if (this.m_TelegramAvailableDelegate != null)
            {
                this.m_TelegramAvailableDelegate();
                return;
            }
        }

        /// <summary>
        /// Both arguments are forwarded by value in the same order.
        /// </summary>
        public void TelegramSent(int a, string b)
        {
            if (this.m_TelegramSentDelegate != null)
            {
                this.m_TelegramSentDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Only the string goes by reference here: a handler can replace a and the caller sees the
        /// new value, while b and c are plain copies.
        /// </summary>
        public void ReceivedTelegram2(ref string a, int b, int c)
        {
            if (this.m_ReceivedTelegram2Delegate != null)
            {
                this.m_ReceivedTelegram2Delegate(ref a, b, c);
                return;
            }
        }

        /// <summary>
        /// The mixed int and short widths must match the delegate type exactly, since the arguments
        /// are passed positionally without conversion.
        /// </summary>
        public void TouchButtonPressed(int a, short b, TOUCH_TYPES c, short d)
        {
            if (this.m_TouchButtonPressedDelegate != null)
            {
                this.m_TouchButtonPressedDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// c is a ref string, so the handler can return text to the caller; b is forwarded as the
        /// closing-reason enum value it arrived with.
        /// </summary>
        public void NumpadClosed(int a, NUMPAD_CLOSING_REASONS b, ref string c)
        {
            if (this.m_NumpadClosedDelegate != null)
            {
                this.m_NumpadClosedDelegate(a, b, ref c);
                return;
            }
        }

        public void MsgBoxClosed(int a, MSG_BOX_CLOSING_REASONS b)
        {
            if (this.m_MsgBoxClosedDelegate != null)
            {
                this.m_MsgBoxClosedDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// f is typed object and is forwarded untouched, so the handler must cast it itself; b
        /// alone is passed by reference.
        /// </summary>
        public void ListItemSelected(int a, ref string b, int c, int d, LIST_CLOSING_REASONS e, object f)
        {
            if (this.m_ListItemSelectedDelegate != null)
            {
                this.m_ListItemSelectedDelegate(a, ref b, c, d, e, f);
                return;
            }
        }

        /// <summary>
        /// The closing reason reaches the handler last here, but as the second argument in
        /// ListItemSelected, so handlers for the two events are not interchangeable.
        /// </summary>
        public void ListClosed(int a, ListClosedData b, LIST_CLOSING_REASONS c)
        {
            if (this.m_ListClosedDelegate != null)
            {
                this.m_ListClosedDelegate(a, b, c);
                return;
            }
        }

        public void KeybInstr(int a, short b)
        {
            if (this.m_KeybInstrDelegate != null)
            {
                this.m_KeybInstrDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Both c and d are passed by reference, so the handler may change either or both before
        /// control returns.
        /// </summary>
        public void KeybStringInstr(int a, short b, ref string c, ref string d)
        {
            if (this.m_KeybStringInstrDelegate != null)
            {
                this.m_KeybStringInstrDelegate(a, b, ref c, ref d);
                return;
            }
        }

        /// <summary>
        /// Twelve positional arguments with the same shape as DONStatusParams; swapping two
        /// same-typed values, such as e and f, would not cause a compile error, so their order must
        /// match the delegate exactly.
        /// </summary>
        public void DONPowerOn(int a, float b, bool c, bool d, int e, int f, int g, short h, short i, short j, int k, int l)
        {
            if (this.m_DONPowerOnDelegate != null)
            {
                this.m_DONPowerOnDelegate(a, b, c, d, e, f, g, h, i, j, k, l);
                return;
            }
        }

        public void LEOPowerOn(int a, float b, bool c, bool d)
        {
            if (this.m_LEOPowerOnDelegate != null)
            {
                this.m_LEOPowerOnDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// b goes by reference, so the handler can replace it and the caller reads the replacement.
        /// </summary>
        public void OMTKeyPowerOn(int a, ref string b)
        {
            if (this.m_OMTKeyPowerOnDelegate != null)
            {
                this.m_OMTKeyPowerOnDelegate(a, ref b);
                return;
            }
        }

        public void OMTKeyboardPowerOn(int a)
        {
            if (this.m_OMTKeyboardPowerOnDelegate != null)
            {
                this.m_OMTKeyboardPowerOnDelegate(a);
                return;
            }
        }

        public void OMTKeyRemoved(int a)
        {
            if (this.m_OMTKeyRemovedDelegate != null)
            {
                this.m_OMTKeyRemovedDelegate(a);
                return;
            }
        }

        /// <summary>
        /// c is passed by reference, so a value the handler writes comes back to the caller along
        /// with the unchanged state b.
        /// </summary>
        public void OrderCardRead(int a, ORDER_CARD_READ_STATES b, ref string c)
        {
            if (this.m_OrderCardReadDelegate != null)
            {
                this.m_OrderCardReadDelegate(a, b, ref c);
                return;
            }
        }

        /// <summary>
        /// Same signature as DONPowerOn but a separate field, so a handler set on one does not
        /// receive calls to the other.
        /// </summary>
        public void DONStatusParams(int a, float b, bool c, bool d, int e, int f, int g, short h, short i, short j, int k, int l)
        {
            if (this.m_DONStatusParamsDelegate != null)
            {
                this.m_DONStatusParamsDelegate(a, b, c, d, e, f, g, h, i, j, k, l);
                return;
            }
        }

        public void GalvoniaPowerOffInstr(int a)
        {
            if (this.m_GalvoniaPowerOffInstrDelegate != null)
            {
                this.m_GalvoniaPowerOffInstrDelegate(a);
                return;
            }
        }

        /// <summary>
        /// FAXReceived and FAXReceived2 have separate fields; subscribing to one does not deliver
        /// the other.
        /// </summary>
        public void FAXReceived(int a, FaxData b)
        {
            if (this.m_FAXReceivedDelegate != null)
            {
                this.m_FAXReceivedDelegate(a, b);
                return;
            }
        }

        public void FAXReceived2(int a, FaxData b, int c)
        {
            if (this.m_FAXReceived2Delegate != null)
            {
                this.m_FAXReceived2Delegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// ZalmetroError2 has its own field apart from ZalmetroError, and only this variant lets
        /// the handler write back through b.
        /// </summary>
        public void ZalmetroError2(int a, ref string b)
        {
            if (this.m_ZalmetroError2Delegate != null)
            {
                this.m_ZalmetroError2Delegate(a, ref b);
                return;
            }
        }

        /// <summary>
        /// MaxData is also the payload type of MAXStatusParams, but the two events use separate
        /// fields, so one handler type can be assigned to each separately.
        /// </summary>
        public void MAXPowerOn(int a, MaxData b)
        {
            if (this.m_MAXPowerOnDelegate != null)
            {
                this.m_MAXPowerOnDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the sink.
        /// </summary>
        internal _DZalmetroEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            // These assignments only repeat the default values of the fields, but they state
            // explicitly that every event starts unsubscribed.
            this.m_MAXStatusParamsDelegate = null;
            this.m_LEO2PowerOnDelegate = null;
            this.m_LEO2StatusParamsDelegate = null;
            this.m_HermesPowerOnDelegate = null;
            this.m_HermesCMDBlockReceivedDelegate = null;
            this.m_notifyconnectionDelegate = null;
            this.m_receivedtelegramDelegate = null;
            this.m_RouterPowerOnReceivedDelegate = null;
            this.m_DeviceNakTimeoutDelegate = null;
            this.m_DevicePowerOffDelegate = null;
            this.m_ZalmetroErrorDelegate = null;
            this.m_TelegramAvailableDelegate = null;
            this.m_TelegramSentDelegate = null;
            this.m_ReceivedTelegram2Delegate = null;
            this.m_TouchButtonPressedDelegate = null;
            this.m_NumpadClosedDelegate = null;
            this.m_MsgBoxClosedDelegate = null;
            this.m_ListItemSelectedDelegate = null;
            this.m_ListClosedDelegate = null;
            this.m_KeybInstrDelegate = null;
            this.m_KeybStringInstrDelegate = null;
            this.m_DONPowerOnDelegate = null;
            this.m_LEOPowerOnDelegate = null;
            this.m_OMTKeyPowerOnDelegate = null;
            this.m_OMTKeyboardPowerOnDelegate = null;
            this.m_OMTKeyRemovedDelegate = null;
            this.m_OrderCardReadDelegate = null;
            this.m_DONStatusParamsDelegate = null;
            this.m_GalvoniaPowerOffInstrDelegate = null;
            this.m_FAXReceivedDelegate = null;
            this.m_FAXReceived2Delegate = null;
            this.m_ZalmetroError2Delegate = null;
            this.m_MAXPowerOnDelegate = null;
        }
    }
}

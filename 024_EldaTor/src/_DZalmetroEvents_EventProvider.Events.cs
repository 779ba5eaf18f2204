namespace EldaTor
{
    using System;
    using System.Runtime.InteropServices.ComTypes;

    // The .NET events of _DZalmetroEvents_Event, each handed to the add_/remove_ method of its name.
    internal sealed partial class _DZalmetroEvents_EventProvider
    {
        event _DZalmetroEvents_MAXStatusParamsEventHandler _DZalmetroEvents_Event.MAXStatusParams { add { add_MAXStatusParams(value); } remove { remove_MAXStatusParams(value); } }
        event _DZalmetroEvents_LEO2PowerOnEventHandler _DZalmetroEvents_Event.LEO2PowerOn { add { add_LEO2PowerOn(value); } remove { remove_LEO2PowerOn(value); } }
        event _DZalmetroEvents_LEO2StatusParamsEventHandler _DZalmetroEvents_Event.LEO2StatusParams { add { add_LEO2StatusParams(value); } remove { remove_LEO2StatusParams(value); } }
        event _DZalmetroEvents_HermesPowerOnEventHandler _DZalmetroEvents_Event.HermesPowerOn { add { add_HermesPowerOn(value); } remove { remove_HermesPowerOn(value); } }
        event _DZalmetroEvents_HermesCMDBlockReceivedEventHandler _DZalmetroEvents_Event.HermesCMDBlockReceived { add { add_HermesCMDBlockReceived(value); } remove { remove_HermesCMDBlockReceived(value); } }
        event _DZalmetroEvents_notifyconnectionEventHandler _DZalmetroEvents_Event.notifyconnection { add { add_notifyconnection(value); } remove { remove_notifyconnection(value); } }
        event _DZalmetroEvents_receivedtelegramEventHandler _DZalmetroEvents_Event.receivedtelegram { add { add_receivedtelegram(value); } remove { remove_receivedtelegram(value); } }
        event _DZalmetroEvents_RouterPowerOnReceivedEventHandler _DZalmetroEvents_Event.RouterPowerOnReceived { add { add_RouterPowerOnReceived(value); } remove { remove_RouterPowerOnReceived(value); } }
        event _DZalmetroEvents_DeviceNakTimeoutEventHandler _DZalmetroEvents_Event.DeviceNakTimeout { add { add_DeviceNakTimeout(value); } remove { remove_DeviceNakTimeout(value); } }
        event _DZalmetroEvents_DevicePowerOffEventHandler _DZalmetroEvents_Event.DevicePowerOff { add { add_DevicePowerOff(value); } remove { remove_DevicePowerOff(value); } }
        event _DZalmetroEvents_ZalmetroErrorEventHandler _DZalmetroEvents_Event.ZalmetroError { add { add_ZalmetroError(value); } remove { remove_ZalmetroError(value); } }
        event _DZalmetroEvents_TelegramAvailableEventHandler _DZalmetroEvents_Event.TelegramAvailable { add { add_TelegramAvailable(value); } remove { remove_TelegramAvailable(value); } }
        event _DZalmetroEvents_TelegramSentEventHandler _DZalmetroEvents_Event.TelegramSent { add { add_TelegramSent(value); } remove { remove_TelegramSent(value); } }
        event _DZalmetroEvents_ReceivedTelegram2EventHandler _DZalmetroEvents_Event.ReceivedTelegram2 { add { add_ReceivedTelegram2(value); } remove { remove_ReceivedTelegram2(value); } }
        event _DZalmetroEvents_TouchButtonPressedEventHandler _DZalmetroEvents_Event.TouchButtonPressed { add { add_TouchButtonPressed(value); } remove { remove_TouchButtonPressed(value); } }
        event _DZalmetroEvents_NumpadClosedEventHandler _DZalmetroEvents_Event.NumpadClosed { add { add_NumpadClosed(value); } remove { remove_NumpadClosed(value); } }
        event _DZalmetroEvents_MsgBoxClosedEventHandler _DZalmetroEvents_Event.MsgBoxClosed { add { add_MsgBoxClosed(value); } remove { remove_MsgBoxClosed(value); } }
        event _DZalmetroEvents_ListItemSelectedEventHandler _DZalmetroEvents_Event.ListItemSelected { add { add_ListItemSelected(value); } remove { remove_ListItemSelected(value); } }
        event _DZalmetroEvents_ListClosedEventHandler _DZalmetroEvents_Event.ListClosed { add { add_ListClosed(value); } remove { remove_ListClosed(value); } }
        event _DZalmetroEvents_KeybInstrEventHandler _DZalmetroEvents_Event.KeybInstr { add { add_KeybInstr(value); } remove { remove_KeybInstr(value); } }
        event _DZalmetroEvents_KeybStringInstrEventHandler _DZalmetroEvents_Event.KeybStringInstr { add { add_KeybStringInstr(value); } remove { remove_KeybStringInstr(value); } }
        event _DZalmetroEvents_DONPowerOnEventHandler _DZalmetroEvents_Event.DONPowerOn { add { add_DONPowerOn(value); } remove { remove_DONPowerOn(value); } }
        event _DZalmetroEvents_LEOPowerOnEventHandler _DZalmetroEvents_Event.LEOPowerOn { add { add_LEOPowerOn(value); } remove { remove_LEOPowerOn(value); } }
        event _DZalmetroEvents_OMTKeyPowerOnEventHandler _DZalmetroEvents_Event.OMTKeyPowerOn { add { add_OMTKeyPowerOn(value); } remove { remove_OMTKeyPowerOn(value); } }
        event _DZalmetroEvents_OMTKeyboardPowerOnEventHandler _DZalmetroEvents_Event.OMTKeyboardPowerOn { add { add_OMTKeyboardPowerOn(value); } remove { remove_OMTKeyboardPowerOn(value); } }
        event _DZalmetroEvents_OMTKeyRemovedEventHandler _DZalmetroEvents_Event.OMTKeyRemoved { add { add_OMTKeyRemoved(value); } remove { remove_OMTKeyRemoved(value); } }
        event _DZalmetroEvents_OrderCardReadEventHandler _DZalmetroEvents_Event.OrderCardRead { add { add_OrderCardRead(value); } remove { remove_OrderCardRead(value); } }
        event _DZalmetroEvents_DONStatusParamsEventHandler _DZalmetroEvents_Event.DONStatusParams { add { add_DONStatusParams(value); } remove { remove_DONStatusParams(value); } }
        event _DZalmetroEvents_GalvoniaPowerOffInstrEventHandler _DZalmetroEvents_Event.GalvoniaPowerOffInstr { add { add_GalvoniaPowerOffInstr(value); } remove { remove_GalvoniaPowerOffInstr(value); } }
        event _DZalmetroEvents_FAXReceivedEventHandler _DZalmetroEvents_Event.FAXReceived { add { add_FAXReceived(value); } remove { remove_FAXReceived(value); } }
        event _DZalmetroEvents_FAXReceived2EventHandler _DZalmetroEvents_Event.FAXReceived2 { add { add_FAXReceived2(value); } remove { remove_FAXReceived2(value); } }
        event _DZalmetroEvents_ZalmetroError2EventHandler _DZalmetroEvents_Event.ZalmetroError2 { add { add_ZalmetroError2(value); } remove { remove_ZalmetroError2(value); } }
        event _DZalmetroEvents_MAXPowerOnEventHandler _DZalmetroEvents_Event.MAXPowerOn { add { add_MAXPowerOn(value); } remove { remove_MAXPowerOn(value); } }

        // Unadvises every sink still joined and lets the connection point go: the work of Dispose and of the finalizer.
        private void ReleaseSinks()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) return;
                foreach (_DZalmetroEvents_SinkHelper helper in m_aEventSinkHelpers)
                {
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                m_aEventSinkHelpers = null;
                m_ConnectionPoint = null;
            }
        }

        ~_DZalmetroEvents_EventProvider()
        {
            try { ReleaseSinks(); } catch (Exception) { }
        }
    }
}

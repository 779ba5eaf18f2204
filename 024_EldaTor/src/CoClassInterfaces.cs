namespace EldaTor
{
    using System.Runtime.InteropServices;

    // The coclass and class interfaces of the type library that the other files name. The base station's
    // dispatch interface is _DZalmetro; _DOman and Oman are its names as the Oman coclass gives them.

    public interface _DOman : _DZalmetro
    {
    }

    // The Oman coclass declares no events of its own; its event source is _DZalmetroEvents (see _DZalmetroEvents_Event).
    public interface _DOmanEvents_Event
    {
    }

    public interface Oman : _DOman, _DOmanEvents_Event
    {
    }

    public interface FaxData : IFAXData
    {
    }

    public interface ListClosedData : IListClosedData
    {
    }

    // The data a MAX handheld sends when it powers on or reports its state.
    public interface IMaxData
    {
        bool BluetoothInterface { get; }
        int BTLinkChangeIndicator { get; }
        int BytesDiskFree { get; }
        int BytesDiskSize { get; }
        bool CardReader { get; }
        bool CardSwipe { get; }
        int CheckSumOtherFiles { get; }
        int CheckSumStaticLists { get; }
        int CheckSumStaticMacros { get; }
        int FileCountOtherFiles { get; }
        int FileCountStaticLists { get; }
        int FileCountStaticMacros { get; }
        float FirmwareVersion { get; }
        bool ISOReader { get; }
        bool LegicReader { get; }
        int OptionChangeIndicator { get; }
    }

    public interface MaxData : IMaxData
    {
    }

    // A MAX handheld's data as the base station hands it on.
    public class MaxDataClass : MaxData
    {
        public bool BluetoothInterface { get; set; }
        public int BTLinkChangeIndicator { get; set; }
        public int BytesDiskFree { get; set; }
        public int BytesDiskSize { get; set; }
        public bool CardReader { get; set; }
        public bool CardSwipe { get; set; }
        public int CheckSumOtherFiles { get; set; }
        public int CheckSumStaticLists { get; set; }
        public int CheckSumStaticMacros { get; set; }
        public int FileCountOtherFiles { get; set; }
        public int FileCountStaticLists { get; set; }
        public int FileCountStaticMacros { get; set; }
        public float FirmwareVersion { get; set; }
        public bool ISOReader { get; set; }
        public bool LegicReader { get; set; }
        public int OptionChangeIndicator { get; set; }
    }

    // LEO2 and Hermes handhelds: their data's members are named nowhere the callers read them.
    public interface LEO2Data
    {
    }

    public interface HermesData
    {
    }

    public enum ICON_POSITION_ATTRIBUTES
    {
        ICP_INVERTED_MODE = 1
    }

    // The events of the source interface _DZalmetroEvents, as .NET events.
    [ComEventInterface(typeof(_DZalmetroEvents), typeof(_DZalmetroEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DZalmetroEvents_Event
    {
        event _DZalmetroEvents_MAXStatusParamsEventHandler MAXStatusParams;
        event _DZalmetroEvents_LEO2PowerOnEventHandler LEO2PowerOn;
        event _DZalmetroEvents_LEO2StatusParamsEventHandler LEO2StatusParams;
        event _DZalmetroEvents_HermesPowerOnEventHandler HermesPowerOn;
        event _DZalmetroEvents_HermesCMDBlockReceivedEventHandler HermesCMDBlockReceived;
        event _DZalmetroEvents_notifyconnectionEventHandler notifyconnection;
        event _DZalmetroEvents_receivedtelegramEventHandler receivedtelegram;
        event _DZalmetroEvents_RouterPowerOnReceivedEventHandler RouterPowerOnReceived;
        event _DZalmetroEvents_DeviceNakTimeoutEventHandler DeviceNakTimeout;
        event _DZalmetroEvents_DevicePowerOffEventHandler DevicePowerOff;
        event _DZalmetroEvents_ZalmetroErrorEventHandler ZalmetroError;
        event _DZalmetroEvents_TelegramAvailableEventHandler TelegramAvailable;
        event _DZalmetroEvents_TelegramSentEventHandler TelegramSent;
        event _DZalmetroEvents_ReceivedTelegram2EventHandler ReceivedTelegram2;
        event _DZalmetroEvents_TouchButtonPressedEventHandler TouchButtonPressed;
        event _DZalmetroEvents_NumpadClosedEventHandler NumpadClosed;
        event _DZalmetroEvents_MsgBoxClosedEventHandler MsgBoxClosed;
        event _DZalmetroEvents_ListItemSelectedEventHandler ListItemSelected;
        event _DZalmetroEvents_ListClosedEventHandler ListClosed;
        event _DZalmetroEvents_KeybInstrEventHandler KeybInstr;
        event _DZalmetroEvents_KeybStringInstrEventHandler KeybStringInstr;
        event _DZalmetroEvents_DONPowerOnEventHandler DONPowerOn;
        event _DZalmetroEvents_LEOPowerOnEventHandler LEOPowerOn;
        event _DZalmetroEvents_OMTKeyPowerOnEventHandler OMTKeyPowerOn;
        event _DZalmetroEvents_OMTKeyboardPowerOnEventHandler OMTKeyboardPowerOn;
        event _DZalmetroEvents_OMTKeyRemovedEventHandler OMTKeyRemoved;
        event _DZalmetroEvents_OrderCardReadEventHandler OrderCardRead;
        event _DZalmetroEvents_DONStatusParamsEventHandler DONStatusParams;
        event _DZalmetroEvents_GalvoniaPowerOffInstrEventHandler GalvoniaPowerOffInstr;
        event _DZalmetroEvents_FAXReceivedEventHandler FAXReceived;
        event _DZalmetroEvents_FAXReceived2EventHandler FAXReceived2;
        event _DZalmetroEvents_ZalmetroError2EventHandler ZalmetroError2;
        event _DZalmetroEvents_MAXPowerOnEventHandler MAXPowerOn;
    }
}

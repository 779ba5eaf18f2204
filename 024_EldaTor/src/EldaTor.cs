/*
 * Declares a dispatch-only COM event interface through which an external component raises its
 * notifications, and one delegate type per event whose parameters mirror the matching interface
 * method one to one. Calls are matched by DispId, not by the order of the methods. Each DispId
 * therefore has to keep the value the sending component uses, while the methods can be reordered
 * freely. Strings cross as BSTRs, data objects as COM interface pointers, and the single object
 * parameter as a VARIANT. A parameter declared ref string is passed by reference, so a value the
 * handler assigns is marshalled back to the caller.
 */
namespace EldaTor
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// InterfaceType 2 is ComInterfaceType.InterfaceIsIDispatch, so every call arrives through
    /// IDispatch::Invoke and is routed by the DispId on each method. ComImport together with the
    /// Guid binds this declaration to the existing COM interface of that identifier, so changing
    /// the Guid makes it a different interface to COM.
    /// </summary>
    [TypeLibType(((short)(4096)))]
    [Guid("C2786324-2A56-11D3-8BF1-00001C307298")]
    [InterfaceType(((short)(2)))]
    [ComImport()]
    public interface _DZalmetroEvents
    {
        
        /// <summary>
        /// No method here has a body. PreserveSig keeps each signature exactly as declared, with no
        /// HRESULT rewriting, and InternalCall leaves the implementation to the runtime's COM
        /// interop. This event carries no arguments at all.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void notifyconnection();
        
        /// <summary>
        /// TelegramData is a BSTR passed by value, so a handler cannot hand a changed string back.
        /// ReceivedTelegram2 at DispId 9 instead passes its telegram by reference.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void receivedtelegram([MarshalAs(UnmanagedType.BStr)] string TelegramData);
        
        /// <summary>
        /// Only this event identifies its source by RouterNumber. Every later event that names a
        /// device uses an int SerialNumber.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RouterPowerOnReceived(int RouterNumber);
        
        /// <summary>
        /// Both this event and DevicePowerOff at DispId 5 carry nothing but the device's 32-bit
        /// SerialNumber.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DeviceNakTimeout(int SerialNumber);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DevicePowerOff(int SerialNumber);
        
        /// <summary>
        /// Only an int code is passed here. ZalmetroError2 at DispId 27 carries the same kind of
        /// code plus a by-reference Description string.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZalmetroError(int ErrorType);
        
        /// <summary>
        /// Unlike receivedtelegram, this event takes no arguments, so it delivers no telegram
        /// content itself.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void TelegramAvailable();
        
        /// <summary>
        /// dflag arrives as a plain int with no enum type of its own. Telegram is a by-value BSTR.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void TelegramSent(int dflag, [MarshalAs(UnmanagedType.BStr)] string Telegram);
        
        /// <summary>
        /// TelegramData is by reference here, so whatever the handler assigns to it is returned to
        /// the sender together with the call. SerialNumber and Instruction are plain 32-bit ints.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ReceivedTelegram2([MarshalAs(UnmanagedType.BStr)] ref string TelegramData, int SerialNumber, int Instruction);

        /// <summary>
        /// KeyCode and WedelCount are 16-bit shorts, unlike the 32-bit SerialNumber. TouchType uses
        /// the TOUCH_TYPES type.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void TouchButtonPressed(int SerialNumber, short KeyCode, TOUCH_TYPES TouchType, short WedelCount);

        /// <summary>
        /// NumInput is by reference, so the entered text can be read and also replaced by the
        /// handler.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void NumpadClosed(int SerialNumber, NUMPAD_CLOSING_REASONS CloseReason, [MarshalAs(UnmanagedType.BStr)] ref string NumInput);

        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MsgBoxClosed(int SerialNumber, MSG_BOX_CLOSING_REASONS CloseReason);

        /// <summary>
        /// ItemData is marshalled as UnmanagedType.Struct, that is a VARIANT. It arrives as an
        /// object whose runtime type depends on what the sender stored, so a handler has to check
        /// its type before casting. ListName is also passed by reference.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ListItemSelected(int SerialNumber, [MarshalAs(UnmanagedType.BStr)] ref string ListName, int Index, int Multiplier, LIST_CLOSING_REASONS CloseReason, [MarshalAs(UnmanagedType.Struct)] object ItemData);

        /// <summary>
        /// The ListClosedData parameter has the same name as its type. It arrives as a COM
        /// interface object, not as copied fields.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ListClosed(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] ListClosedData ListClosedData, LIST_CLOSING_REASONS CloseReason);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeybInstr(int SerialNumber, short Scancode);

        /// <summary>
        /// Both ScanCodes and KeyCodes are by-reference BSTRs, and Mode is a 16-bit short.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeybStringInstr(int SerialNumber, short Mode, [MarshalAs(UnmanagedType.BStr)] ref string ScanCodes, [MarshalAs(UnmanagedType.BStr)] ref string KeyCodes);

        /// <summary>
        /// DONPowerOn and DONStatusParams at DispId 23 take the same twelve parameters in the same
        /// order, so a change to one list has to be made to the other as well. The bool parameters
        /// travel in the dispatch call as VARIANT_BOOL.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DONPowerOn(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader, int CheckSumStaticLists, int CheckSumStaticMacros, int CheckSumOtherFiles, short FileCountStaticLists, short FileCountStaticMacros, short FileCountOtherFiles, int BytesDiskFree, int BytesDiskSize);

        /// <summary>
        /// These four parameters are the first four of DONPowerOn. LEO2PowerOn at DispId 30 carries
        /// an interface object instead.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LEOPowerOn(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader);

        /// <summary>
        /// KeyNumber is passed as a by-reference string, not as a number, so any leading characters
        /// in it are kept.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OMTKeyPowerOn(int SerialNumber, [MarshalAs(UnmanagedType.BStr)] ref string KeyNumber);

        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OMTKeyboardPowerOn(int SerialNumber);

        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OMTKeyRemoved(int SerialNumber);

        /// <summary>
        /// The status parameter, written in lower case, uses the ORDER_CARD_READ_STATES type.
        /// CardNumber is a by-reference BSTR.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OrderCardRead(int SerialNumber, ORDER_CARD_READ_STATES status, [MarshalAs(UnmanagedType.BStr)] ref string CardNumber);

        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DONStatusParams(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader, int CheckSumStaticLists, int CheckSumStaticMacros, int CheckSumOtherFiles, short FileCountStaticLists, short FileCountStaticMacros, short FileCountOtherFiles, int BytesDiskFree, int BytesDiskSize);

        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GalvoniaPowerOffInstr(int SerialNumber);

        /// <summary>
        /// FAXReceived2 at DispId 26 passes the same FaxData object and adds an int SetPixelCount.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FAXReceived(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] FaxData FaxData);

        [DispId(26)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FAXReceived2(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] FaxData FaxData, int SetPixelCount);

        [DispId(27)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZalmetroError2(int ErrorType, [MarshalAs(UnmanagedType.BStr)] ref string Description);

        /// <summary>
        /// The MAX, LEO2 and Hermes events each pass one interface data object. For each device,
        /// the power-on event and the status event share the same data type.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MAXPowerOn(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] MaxData MaxData);

        [DispId(29)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MAXStatusParams(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] MaxData MaxData);

        [DispId(30)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LEO2PowerOn(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] LEO2Data LEO2Data);

        [DispId(31)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LEO2StatusParams(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] LEO2Data LEO2Data);

        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void HermesPowerOn(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] HermesData HermesData);

        /// <summary>
        /// service and id are plain ints. blockData is a by-reference BSTR, so the handler can
        /// replace the block text.
        /// </summary>
        [DispId(33)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void HermesCMDBlockReceived(int SerialNumber, int service, int id, [MarshalAs(UnmanagedType.BStr)] ref string blockData);
    }
    
    /// <summary>
    /// ComVisible(false) keeps these delegates out of COM type export. Each delegate repeats its
    /// interface method's parameters, including the MarshalAs attributes, so a handler sees the
    /// same types as the dispatch call.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_notifyconnectionEventHandler();
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_receivedtelegramEventHandler([MarshalAs(UnmanagedType.BStr)] string TelegramData);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_RouterPowerOnReceivedEventHandler(int RouterNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_DeviceNakTimeoutEventHandler(int SerialNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_DevicePowerOffEventHandler(int SerialNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_ZalmetroErrorEventHandler(int ErrorType);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_TelegramAvailableEventHandler();
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_TelegramSentEventHandler(int dflag, [MarshalAs(UnmanagedType.BStr)] string Telegram);
    
    /// <summary>
    /// The by-reference TelegramData stays ref in the delegate, so the value a handler assigns is
    /// still returned to the sender.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_ReceivedTelegram2EventHandler([MarshalAs(UnmanagedType.BStr)] ref string TelegramData, int SerialNumber, int Instruction);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_TouchButtonPressedEventHandler(int SerialNumber, short KeyCode, TOUCH_TYPES TouchType, short WedelCount);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_NumpadClosedEventHandler(int SerialNumber, NUMPAD_CLOSING_REASONS CloseReason, [MarshalAs(UnmanagedType.BStr)] ref string NumInput);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_MsgBoxClosedEventHandler(int SerialNumber, MSG_BOX_CLOSING_REASONS CloseReason);
    
    /// <summary>
    /// ItemData is again declared as a VARIANT-marshalled object, matching DispId 13.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_ListItemSelectedEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.BStr)] ref string ListName, int Index, int Multiplier, LIST_CLOSING_REASONS CloseReason, [MarshalAs(UnmanagedType.Struct)] object ItemData);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_ListClosedEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] ListClosedData ListClosedData, LIST_CLOSING_REASONS CloseReason);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_KeybInstrEventHandler(int SerialNumber, short Scancode);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_KeybStringInstrEventHandler(int SerialNumber, short Mode, [MarshalAs(UnmanagedType.BStr)] ref string ScanCodes, [MarshalAs(UnmanagedType.BStr)] ref string KeyCodes);
    
    /// <summary>
    /// Same twelve parameters as DONPowerOn and DONStatusParams, in the same order.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_DONPowerOnEventHandler(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader, int CheckSumStaticLists, int CheckSumStaticMacros, int CheckSumOtherFiles, short FileCountStaticLists, short FileCountStaticMacros, short FileCountOtherFiles, int BytesDiskFree, int BytesDiskSize);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_LEOPowerOnEventHandler(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_OMTKeyPowerOnEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.BStr)] ref string KeyNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_OMTKeyboardPowerOnEventHandler(int SerialNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_OMTKeyRemovedEventHandler(int SerialNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_OrderCardReadEventHandler(int SerialNumber, ORDER_CARD_READ_STATES status, [MarshalAs(UnmanagedType.BStr)] ref string CardNumber);
    
    /// <summary>
    /// Identical parameter list to the DONPowerOn delegate, matching DispId 23.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_DONStatusParamsEventHandler(int SerialNumber, float FirmwareVersion, bool CardReader, bool BarcodeReader, int CheckSumStaticLists, int CheckSumStaticMacros, int CheckSumOtherFiles, short FileCountStaticLists, short FileCountStaticMacros, short FileCountOtherFiles, int BytesDiskFree, int BytesDiskSize);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_GalvoniaPowerOffInstrEventHandler(int SerialNumber);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_FAXReceivedEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] FaxData FaxData);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_FAXReceived2EventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] FaxData FaxData, int SetPixelCount);
    
    /// <summary>
    /// Description stays by reference, as it is in DispId 27.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_ZalmetroError2EventHandler(int ErrorType, [MarshalAs(UnmanagedType.BStr)] ref string Description);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_MAXPowerOnEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] MaxData MaxData);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_MAXStatusParamsEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] MaxData MaxData);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_LEO2PowerOnEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] LEO2Data LEO2Data);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_LEO2StatusParamsEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] LEO2Data LEO2Data);
    
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_HermesPowerOnEventHandler(int SerialNumber, [MarshalAs(UnmanagedType.Interface)] HermesData HermesData);
    
    /// <summary>
    /// The last delegate mirrors DispId 33, keeping blockData by reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DZalmetroEvents_HermesCMDBlockReceivedEventHandler(int SerialNumber, int service, int id, [MarshalAs(UnmanagedType.BStr)] ref string blockData);
}

// Stands in for the ActiveX wrapper assembly of the base station control (AxImp's AxInterop.EldaTor): the
// arguments of each event of the Oman control, one class per event with a public field per argument (the
// argument's name with its first letter in lower case), and the handler delegates the callers join.
namespace AxEldaTor
{
    using EldaTor;

    public class _DOmanEvents_receivedtelegramEvent
    {
        public string telegramData;

        public _DOmanEvents_receivedtelegramEvent(string telegramData)
        {
            this.telegramData = telegramData;
        }
    }

    public delegate void _DOmanEvents_receivedtelegramEventHandler(object sender, _DOmanEvents_receivedtelegramEvent e);

    public class _DOmanEvents_RouterPowerOnReceivedEvent
    {
        public int routerNumber;

        public _DOmanEvents_RouterPowerOnReceivedEvent(int routerNumber)
        {
            this.routerNumber = routerNumber;
        }
    }

    public delegate void _DOmanEvents_RouterPowerOnReceivedEventHandler(object sender, _DOmanEvents_RouterPowerOnReceivedEvent e);

    public class _DOmanEvents_DeviceNakTimeoutEvent
    {
        public int serialNumber;

        public _DOmanEvents_DeviceNakTimeoutEvent(int serialNumber)
        {
            this.serialNumber = serialNumber;
        }
    }

    public delegate void _DOmanEvents_DeviceNakTimeoutEventHandler(object sender, _DOmanEvents_DeviceNakTimeoutEvent e);

    public class _DOmanEvents_DevicePowerOffEvent
    {
        public int serialNumber;

        public _DOmanEvents_DevicePowerOffEvent(int serialNumber)
        {
            this.serialNumber = serialNumber;
        }
    }

    public delegate void _DOmanEvents_DevicePowerOffEventHandler(object sender, _DOmanEvents_DevicePowerOffEvent e);

    public class _DOmanEvents_OmanErrorEvent
    {
        public int errorType;

        public _DOmanEvents_OmanErrorEvent(int errorType)
        {
            this.errorType = errorType;
        }
    }

    public delegate void _DOmanEvents_OmanErrorEventHandler(object sender, _DOmanEvents_OmanErrorEvent e);

    public class _DOmanEvents_TelegramSentEvent
    {
        public int dflag;
        public string telegram;

        public _DOmanEvents_TelegramSentEvent(int dflag, string telegram)
        {
            this.dflag = dflag;
            this.telegram = telegram;
        }
    }

    public delegate void _DOmanEvents_TelegramSentEventHandler(object sender, _DOmanEvents_TelegramSentEvent e);

    public class _DOmanEvents_ReceivedTelegram2Event
    {
        public string telegramData;
        public int serialNumber;
        public int instruction;

        public _DOmanEvents_ReceivedTelegram2Event(string telegramData, int serialNumber, int instruction)
        {
            this.telegramData = telegramData;
            this.serialNumber = serialNumber;
            this.instruction = instruction;
        }
    }

    public delegate void _DOmanEvents_ReceivedTelegram2EventHandler(object sender, _DOmanEvents_ReceivedTelegram2Event e);

    public class _DOmanEvents_TouchButtonPressedEvent
    {
        public int serialNumber;
        public short keyCode;
        public TOUCH_TYPES touchType;
        public short wedelCount;

        public _DOmanEvents_TouchButtonPressedEvent(int serialNumber, short keyCode, TOUCH_TYPES touchType, short wedelCount)
        {
            this.serialNumber = serialNumber;
            this.keyCode = keyCode;
            this.touchType = touchType;
            this.wedelCount = wedelCount;
        }
    }

    public delegate void _DOmanEvents_TouchButtonPressedEventHandler(object sender, _DOmanEvents_TouchButtonPressedEvent e);

    public class _DOmanEvents_NumpadClosedEvent
    {
        public int serialNumber;
        public NUMPAD_CLOSING_REASONS closeReason;
        public string numInput;

        public _DOmanEvents_NumpadClosedEvent(int serialNumber, NUMPAD_CLOSING_REASONS closeReason, string numInput)
        {
            this.serialNumber = serialNumber;
            this.closeReason = closeReason;
            this.numInput = numInput;
        }
    }

    public delegate void _DOmanEvents_NumpadClosedEventHandler(object sender, _DOmanEvents_NumpadClosedEvent e);

    public class _DOmanEvents_MsgBoxClosedEvent
    {
        public int serialNumber;
        public MSG_BOX_CLOSING_REASONS closeReason;

        public _DOmanEvents_MsgBoxClosedEvent(int serialNumber, MSG_BOX_CLOSING_REASONS closeReason)
        {
            this.serialNumber = serialNumber;
            this.closeReason = closeReason;
        }
    }

    public delegate void _DOmanEvents_MsgBoxClosedEventHandler(object sender, _DOmanEvents_MsgBoxClosedEvent e);

    public class _DOmanEvents_ListItemSelectedEvent
    {
        public int serialNumber;
        public string listName;
        public int index;
        public int multiplier;
        public LIST_CLOSING_REASONS closeReason;
        public object itemData;

        public _DOmanEvents_ListItemSelectedEvent(int serialNumber, string listName, int index, int multiplier, LIST_CLOSING_REASONS closeReason, object itemData)
        {
            this.serialNumber = serialNumber;
            this.listName = listName;
            this.index = index;
            this.multiplier = multiplier;
            this.closeReason = closeReason;
            this.itemData = itemData;
        }
    }

    public delegate void _DOmanEvents_ListItemSelectedEventHandler(object sender, _DOmanEvents_ListItemSelectedEvent e);

    public class _DOmanEvents_ListClosedEvent
    {
        public int serialNumber;
        public ListClosedData listClosedData;
        public LIST_CLOSING_REASONS closeReason;

        public _DOmanEvents_ListClosedEvent(int serialNumber, ListClosedData listClosedData, LIST_CLOSING_REASONS closeReason)
        {
            this.serialNumber = serialNumber;
            this.listClosedData = listClosedData;
            this.closeReason = closeReason;
        }
    }

    public delegate void _DOmanEvents_ListClosedEventHandler(object sender, _DOmanEvents_ListClosedEvent e);

    public class _DOmanEvents_KeybInstrEvent
    {
        public int serialNumber;
        public short scancode;

        public _DOmanEvents_KeybInstrEvent(int serialNumber, short scancode)
        {
            this.serialNumber = serialNumber;
            this.scancode = scancode;
        }
    }

    public delegate void _DOmanEvents_KeybInstrEventHandler(object sender, _DOmanEvents_KeybInstrEvent e);

    public class _DOmanEvents_KeybStringInstrEvent
    {
        public int serialNumber;
        public short mode;
        public string scanCodes;
        public string keyCodes;

        public _DOmanEvents_KeybStringInstrEvent(int serialNumber, short mode, string scanCodes, string keyCodes)
        {
            this.serialNumber = serialNumber;
            this.mode = mode;
            this.scanCodes = scanCodes;
            this.keyCodes = keyCodes;
        }
    }

    public delegate void _DOmanEvents_KeybStringInstrEventHandler(object sender, _DOmanEvents_KeybStringInstrEvent e);

    public class _DOmanEvents_DONPowerOnEvent
    {
        public int serialNumber;
        public float firmwareVersion;
        public bool cardReader;
        public bool barcodeReader;
        public int checkSumStaticLists;
        public int checkSumStaticMacros;
        public int checkSumOtherFiles;
        public short fileCountStaticLists;
        public short fileCountStaticMacros;
        public short fileCountOtherFiles;
        public int bytesDiskFree;
        public int bytesDiskSize;

        public _DOmanEvents_DONPowerOnEvent(int serialNumber, float firmwareVersion, bool cardReader, bool barcodeReader, int checkSumStaticLists, int checkSumStaticMacros, int checkSumOtherFiles, short fileCountStaticLists, short fileCountStaticMacros, short fileCountOtherFiles, int bytesDiskFree, int bytesDiskSize)
        {
            this.serialNumber = serialNumber;
            this.firmwareVersion = firmwareVersion;
            this.cardReader = cardReader;
            this.barcodeReader = barcodeReader;
            this.checkSumStaticLists = checkSumStaticLists;
            this.checkSumStaticMacros = checkSumStaticMacros;
            this.checkSumOtherFiles = checkSumOtherFiles;
            this.fileCountStaticLists = fileCountStaticLists;
            this.fileCountStaticMacros = fileCountStaticMacros;
            this.fileCountOtherFiles = fileCountOtherFiles;
            this.bytesDiskFree = bytesDiskFree;
            this.bytesDiskSize = bytesDiskSize;
        }
    }

    public delegate void _DOmanEvents_DONPowerOnEventHandler(object sender, _DOmanEvents_DONPowerOnEvent e);

    public class _DOmanEvents_LEOPowerOnEvent
    {
        public int serialNumber;
        public float firmwareVersion;
        public bool cardReader;
        public bool barcodeReader;

        public _DOmanEvents_LEOPowerOnEvent(int serialNumber, float firmwareVersion, bool cardReader, bool barcodeReader)
        {
            this.serialNumber = serialNumber;
            this.firmwareVersion = firmwareVersion;
            this.cardReader = cardReader;
            this.barcodeReader = barcodeReader;
        }
    }

    public delegate void _DOmanEvents_LEOPowerOnEventHandler(object sender, _DOmanEvents_LEOPowerOnEvent e);

    public class _DOmanEvents_OMTKeyPowerOnEvent
    {
        public int serialNumber;
        public string keyNumber;

        public _DOmanEvents_OMTKeyPowerOnEvent(int serialNumber, string keyNumber)
        {
            this.serialNumber = serialNumber;
            this.keyNumber = keyNumber;
        }
    }

    public delegate void _DOmanEvents_OMTKeyPowerOnEventHandler(object sender, _DOmanEvents_OMTKeyPowerOnEvent e);

    public class _DOmanEvents_OMTKeyboardPowerOnEvent
    {
        public int serialNumber;

        public _DOmanEvents_OMTKeyboardPowerOnEvent(int serialNumber)
        {
            this.serialNumber = serialNumber;
        }
    }

    public delegate void _DOmanEvents_OMTKeyboardPowerOnEventHandler(object sender, _DOmanEvents_OMTKeyboardPowerOnEvent e);

    public class _DOmanEvents_OMTKeyRemovedEvent
    {
        public int serialNumber;

        public _DOmanEvents_OMTKeyRemovedEvent(int serialNumber)
        {
            this.serialNumber = serialNumber;
        }
    }

    public delegate void _DOmanEvents_OMTKeyRemovedEventHandler(object sender, _DOmanEvents_OMTKeyRemovedEvent e);

    public class _DOmanEvents_OrderCardReadEvent
    {
        public int serialNumber;
        public ORDER_CARD_READ_STATES status;
        public string cardNumber;

        public _DOmanEvents_OrderCardReadEvent(int serialNumber, ORDER_CARD_READ_STATES status, string cardNumber)
        {
            this.serialNumber = serialNumber;
            this.status = status;
            this.cardNumber = cardNumber;
        }
    }

    public delegate void _DOmanEvents_OrderCardReadEventHandler(object sender, _DOmanEvents_OrderCardReadEvent e);

    public class _DOmanEvents_DONStatusParamsEvent
    {
        public int serialNumber;
        public float firmwareVersion;
        public bool cardReader;
        public bool barcodeReader;
        public int checkSumStaticLists;
        public int checkSumStaticMacros;
        public int checkSumOtherFiles;
        public short fileCountStaticLists;
        public short fileCountStaticMacros;
        public short fileCountOtherFiles;
        public int bytesDiskFree;
        public int bytesDiskSize;

        public _DOmanEvents_DONStatusParamsEvent(int serialNumber, float firmwareVersion, bool cardReader, bool barcodeReader, int checkSumStaticLists, int checkSumStaticMacros, int checkSumOtherFiles, short fileCountStaticLists, short fileCountStaticMacros, short fileCountOtherFiles, int bytesDiskFree, int bytesDiskSize)
        {
            this.serialNumber = serialNumber;
            this.firmwareVersion = firmwareVersion;
            this.cardReader = cardReader;
            this.barcodeReader = barcodeReader;
            this.checkSumStaticLists = checkSumStaticLists;
            this.checkSumStaticMacros = checkSumStaticMacros;
            this.checkSumOtherFiles = checkSumOtherFiles;
            this.fileCountStaticLists = fileCountStaticLists;
            this.fileCountStaticMacros = fileCountStaticMacros;
            this.fileCountOtherFiles = fileCountOtherFiles;
            this.bytesDiskFree = bytesDiskFree;
            this.bytesDiskSize = bytesDiskSize;
        }
    }

    public delegate void _DOmanEvents_DONStatusParamsEventHandler(object sender, _DOmanEvents_DONStatusParamsEvent e);

    public class _DOmanEvents_OrdermanPowerOffInstrEvent
    {
        public int serialNumber;

        public _DOmanEvents_OrdermanPowerOffInstrEvent(int serialNumber)
        {
            this.serialNumber = serialNumber;
        }
    }

    public delegate void _DOmanEvents_OrdermanPowerOffInstrEventHandler(object sender, _DOmanEvents_OrdermanPowerOffInstrEvent e);

    public class _DOmanEvents_FAXReceivedEvent
    {
        public int serialNumber;
        public FaxData faxData;

        public _DOmanEvents_FAXReceivedEvent(int serialNumber, FaxData faxData)
        {
            this.serialNumber = serialNumber;
            this.faxData = faxData;
        }
    }

    public delegate void _DOmanEvents_FAXReceivedEventHandler(object sender, _DOmanEvents_FAXReceivedEvent e);

    public class _DOmanEvents_FAXReceived2Event
    {
        public int serialNumber;
        public FaxData faxData;
        public int setPixelCount;

        public _DOmanEvents_FAXReceived2Event(int serialNumber, FaxData faxData, int setPixelCount)
        {
            this.serialNumber = serialNumber;
            this.faxData = faxData;
            this.setPixelCount = setPixelCount;
        }
    }

    public delegate void _DOmanEvents_FAXReceived2EventHandler(object sender, _DOmanEvents_FAXReceived2Event e);

    public class _DOmanEvents_OmanError2Event
    {
        public int errorType;
        public string description;

        public _DOmanEvents_OmanError2Event(int errorType, string description)
        {
            this.errorType = errorType;
            this.description = description;
        }
    }

    public delegate void _DOmanEvents_OmanError2EventHandler(object sender, _DOmanEvents_OmanError2Event e);

    public class _DOmanEvents_MAXPowerOnEvent
    {
        public int serialNumber;
        public MaxData maxData;

        public _DOmanEvents_MAXPowerOnEvent(int serialNumber, MaxData maxData)
        {
            this.serialNumber = serialNumber;
            this.maxData = maxData;
        }
    }

    public delegate void _DOmanEvents_MAXPowerOnEventHandler(object sender, _DOmanEvents_MAXPowerOnEvent e);

    public class _DOmanEvents_MAXStatusParamsEvent
    {
        public int serialNumber;
        public MaxData maxData;

        public _DOmanEvents_MAXStatusParamsEvent(int serialNumber, MaxData maxData)
        {
            this.serialNumber = serialNumber;
            this.maxData = maxData;
        }
    }

    public delegate void _DOmanEvents_MAXStatusParamsEventHandler(object sender, _DOmanEvents_MAXStatusParamsEvent e);

    public class _DOmanEvents_LEO2PowerOnEvent
    {
        public int serialNumber;
        public LEO2Data lEO2Data;

        public _DOmanEvents_LEO2PowerOnEvent(int serialNumber, LEO2Data lEO2Data)
        {
            this.serialNumber = serialNumber;
            this.lEO2Data = lEO2Data;
        }
    }

    public delegate void _DOmanEvents_LEO2PowerOnEventHandler(object sender, _DOmanEvents_LEO2PowerOnEvent e);

    public class _DOmanEvents_LEO2StatusParamsEvent
    {
        public int serialNumber;
        public LEO2Data lEO2Data;

        public _DOmanEvents_LEO2StatusParamsEvent(int serialNumber, LEO2Data lEO2Data)
        {
            this.serialNumber = serialNumber;
            this.lEO2Data = lEO2Data;
        }
    }

    public delegate void _DOmanEvents_LEO2StatusParamsEventHandler(object sender, _DOmanEvents_LEO2StatusParamsEvent e);

    public class _DOmanEvents_HermesPowerOnEvent
    {
        public int serialNumber;
        public HermesData hermesData;

        public _DOmanEvents_HermesPowerOnEvent(int serialNumber, HermesData hermesData)
        {
            this.serialNumber = serialNumber;
            this.hermesData = hermesData;
        }
    }

    public delegate void _DOmanEvents_HermesPowerOnEventHandler(object sender, _DOmanEvents_HermesPowerOnEvent e);

    public class _DOmanEvents_HermesCMDBlockReceivedEvent
    {
        public int serialNumber;
        public int service;
        public int id;
        public string blockData;

        public _DOmanEvents_HermesCMDBlockReceivedEvent(int serialNumber, int service, int id, string blockData)
        {
            this.serialNumber = serialNumber;
            this.service = service;
            this.id = id;
            this.blockData = blockData;
        }
    }

    public delegate void _DOmanEvents_HermesCMDBlockReceivedEventHandler(object sender, _DOmanEvents_HermesCMDBlockReceivedEvent e);
}

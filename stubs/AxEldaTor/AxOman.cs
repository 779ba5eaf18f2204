// Stands in for the ActiveX wrapper of the radio base station control (AxImp's AxEldaTor.AxOman over the
// EldaTor type library). There is no ActiveX here: the control is a simulated base station with handhelds.
// Each call of the driver goes to the handheld opened with opendevice and changes what its screen holds
// (texts, icons, touch areas, lists, message boxes, input fields, files on its RAM disk), which a test reads
// back from Handheld(serialNumber). The handhelds' events (power on/off, telegram, touch, list, numeric pad,
// message box, keys, order card) are raised when a test or a simulator injects them through the Simulate*
// methods, in the order and with the arguments the base station sends them.
namespace AxEldaTor
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Windows.Forms;
    using EldaTor;

    public partial class AxOman : Control, ISupportInitialize
    {
        // The error codes the driver's calls report through their return value and getlasterror.
        public const int ERROR_NONE = 0;
        public const int ERROR_NOT_INITIALIZED = 1;
        public const int ERROR_NO_DEVICE_OPEN = 2;
        public const int InstructionMacro = 44;

        private readonly SortedDictionary<int, SimulatedHandheld> _handhelds = new SortedDictionary<int, SimulatedHandheld>();
        private SimulatedHandheld _open;
        private int _lastError;

        /// <summary>The control's saved state, as the designer restores it; the simulation keeps no properties in it.</summary>
        public AxHost.State OcxState { get; set; }

        public bool IsConnected { get; private set; }
        public int PortNumber { get; private set; }
        public int Baudrate { get; private set; }

        /// <summary>The handhelds the base station has heard of, by serial number.</summary>
        public IEnumerable<SimulatedHandheld> Handhelds
        {
            get { return _handhelds.Values; }
        }

        /// <summary>The handheld with this serial number (one joins the base station the first time it is named).</summary>
        public SimulatedHandheld Handheld(int serialNumber)
        {
            SimulatedHandheld handheld;
            if (!_handhelds.TryGetValue(serialNumber, out handheld))
            {
                handheld = new SimulatedHandheld(serialNumber);
                _handhelds.Add(serialNumber, handheld);
            }
            return handheld;
        }

        /// <summary>The handheld the driver's calls draw on now, or null.</summary>
        public SimulatedHandheld OpenHandheld
        {
            get { return _open; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        #region base station

        public int initialize(int Portnumber, int Baudrate)
        {
            this.PortNumber = Portnumber;
            this.Baudrate = Baudrate;
            IsConnected = true;
            _lastError = ERROR_NONE;
            if (notifyconnection != null) notifyconnection(this, EventArgs.Empty);
            return ERROR_NONE;
        }

        public int reset()
        {
            if (!IsConnected) return _lastError = ERROR_NOT_INITIALIZED;
            _open = null;
            return _lastError = ERROR_NONE;
        }

        public int getlasterror()
        {
            return _lastError;
        }

        public int opendevice(int SerialNumber, int InstructionType)
        {
            if (!IsConnected) return _lastError = ERROR_NOT_INITIALIZED;
            _open = Handheld(SerialNumber);
            _open.LastInstructionType = InstructionType;
            // instruction type 44: what follows is a macro the handheld keeps (its number first) until the device closes
            if (InstructionType == InstructionMacro) _open.BeginMacro();
            return _lastError = ERROR_NONE;
        }

        public int closedevice(int SerialNumber)
        {
            if (_open == null || _open.SerialNumber != SerialNumber) return _lastError = ERROR_NO_DEVICE_OPEN;
            _open.EndMacro();
            _open.CloseFiles();
            _open = null;
            return _lastError = ERROR_NONE;
        }

        // The handheld a drawing call goes to; without one open the call is lost, as on the base station.
        private SimulatedHandheld Device()
        {
            if (_open == null) _lastError = ERROR_NO_DEVICE_OPEN;
            return _open != null && _open.MacroBeingRecorded != null ? _open.MacroBeingRecorded : _open;
        }

        #endregion

        #region screen

        public void SysMode(int Mode) { var d = Device(); if (d != null) d.SysMode = Mode; }
        public void DefWindow(int Typ, int XPos, int YPos, int Widht, int Height) { var d = Device(); if (d != null) d.DefineWindow(Typ, XPos, YPos, Widht, Height); }
        public void setwindow(int Xstart, int Ystart, int Xlength, int Ylength) { var d = Device(); if (d != null) d.SetWindow(Xstart, Ystart, Xlength, Ylength); }
        public void clrscr() { var d = Device(); if (d != null) d.ClearScreen(); }
        public void FontProp(int Mode1, int Mode2, int Mode3) { var d = Device(); if (d != null) d.SetFont(Mode1, Mode2, Mode3); }
        public void inverson() { var d = Device(); if (d != null) d.Inverse = true; }
        public void inversoff() { var d = Device(); if (d != null) d.Inverse = false; }
        public void graphiclocate(int Xposition, int Yposition) { var d = Device(); if (d != null) d.Locate(Xposition, Yposition); }
        public void GraphicLocateRel(int DeltaX, int DeltaY) { var d = Device(); if (d != null) d.Locate(d.CursorX + DeltaX, d.CursorY + DeltaY); }
        public void printoem(object Data) { var d = Device(); if (d != null) d.Print(Convert.ToString(Data)); }
        public void omprint(object TextData) { var d = Device(); if (d != null) d.Print(Convert.ToString(TextData)); }
        public void Euro() { var d = Device(); if (d != null) d.Print("\u20ac"); }
        public void poly(int Color, object Coordinates) { var d = Device(); if (d != null) d.Polys.Add(new ScreenPoly(Color, Convert.ToString(Coordinates))); }
        public void MsgWindow(int Mode, object Header) { var d = Device(); if (d != null) d.MessageWindow = Convert.ToString(Header); }
        public void MsgBox(int Mode, object Header, object Text) { var d = Device(); if (d != null) d.MessageBox = new ScreenMessageBox(Mode, Convert.ToString(Header), Convert.ToString(Text)); }
        public void ExtGraphicsShowIcon(object FileName, int IconNumber, int Key, int Mode, int Macro, object LinkFileName)
        {
            var d = Device();
            if (d != null) d.ShowIcon(Convert.ToString(FileName), IconNumber, Key, Mode, Macro, Convert.ToString(LinkFileName));
        }

        #endregion

        #region touch and input

        public void TouchReset() { var d = Device(); if (d != null) d.TouchAreas.Clear(); }
        public void TouchEnable() { var d = Device(); if (d != null) d.TouchEnabled = true; }
        public void TouchButton(int Properties, int Key, int Mode, int Macro, object Listfile, object Caption)
        {
            var d = Device();
            if (d != null) d.AddTouchButton(Properties, Key, Mode, Macro, Convert.ToString(Listfile), Convert.ToString(Caption));
        }
        public void TouchRect(int Key, int X1, int Y1, int X2, int Y2, int Mode, int MacroNumber, object FileName)
        {
            var d = Device();
            if (d != null) d.TouchAreas.Add(new TouchArea(Key, X1, Y1, X2, Y2, Mode, MacroNumber, Convert.ToString(FileName), null));
        }
        public void TouchStart(int Key, int Mode, int Macro, object FileName) { var d = Device(); if (d != null) d.StartTouchArea(Key, Mode, Macro, Convert.ToString(FileName)); }
        public void TouchStop() { var d = Device(); if (d != null) d.StopTouchArea(); }
        public void KeylinkMode(int Mode) { var d = Device(); if (d != null) d.KeylinkMode = Mode; }
        public void getstringmode() { var d = Device(); if (d != null) d.GetStringMode = true; }
        public void getstring(int Xposition, int Yposition, int Length) { var d = Device(); if (d != null) d.WaitForInput(Xposition, Yposition, Length, null); }
        public void editstring(int Xposition, int Yposition, int Length, object EditableString) { var d = Device(); if (d != null) d.WaitForInput(Xposition, Yposition, Length, Convert.ToString(EditableString)); }
        public void SetEntryType(int Typ, int Min, int Max, int Default) { var d = Device(); if (d != null) d.EntryType = new EntryType(Typ, Min, Max, Default); }
        public void flushkeyboard() { var d = Device(); if (d != null) d.KeyboardFlushes++; }
        public void initkeyboard(object KeyboardData) { var d = Device(); if (d != null) d.KeyboardData = Convert.ToString(KeyboardData); }
        public void enablepoweroff() { var d = Device(); if (d != null) d.PowerOffEnabled = true; }
        public void runmacro(int MacroNumber) { var d = Device(); if (d != null) d.RunMacro(MacroNumber); }
        public void InitMenuCardPart1(object MenuCardDefinition) { var d = Device(); if (d != null) d.MenuCardPart1 = Convert.ToString(MenuCardDefinition); }
        public void InitMenuCardPart2(object MenuCardDefinition) { var d = Device(); if (d != null) d.MenuCardPart2 = Convert.ToString(MenuCardDefinition); }
        public void FaxEnable(int Mode) { var d = Device(); if (d != null) d.FaxMode = Mode; }

        #endregion

        #region lists and files

        public void ListfileOpen(object FileName) { var d = Device(); if (d != null) d.OpenList(Convert.ToString(FileName)); }
        public void SetListType(int Typ, int Min, int Max, int Default) { var d = Device(); if (d != null) d.SetListType(new EntryType(Typ, Min, Max, Default)); }
        public void ListfileClose() { var d = Device(); if (d != null) d.CloseList(); }
        public void ListfileShow(object FileName, int Mode, int ShowFlag, object SubSelection) { var d = Device(); if (d != null) d.ShowList(Convert.ToString(FileName), Mode, ShowFlag, Convert.ToString(SubSelection)); }
        public void RamdiskFormat() { var d = Device(); if (d != null) d.FormatRamdisk(); }
        public void DiskIoFopen(object FileName, int Extension, int Mode) { var d = Device(); if (d != null) d.OpenFile(Convert.ToString(FileName), Mode); }
        public void DiskIoFwrite(object DataToWrite) { var d = Device(); if (d != null) d.WriteFile(Convert.ToString(DataToWrite)); }

        #endregion

        #region events

        public event EventHandler notifyconnection;
        public event _DOmanEvents_receivedtelegramEventHandler receivedtelegram;
        public event _DOmanEvents_RouterPowerOnReceivedEventHandler RouterPowerOnReceived;
        public event _DOmanEvents_DeviceNakTimeoutEventHandler DeviceNakTimeout;
        public event _DOmanEvents_DevicePowerOffEventHandler DevicePowerOff;
        public event _DOmanEvents_OmanErrorEventHandler OmanError;
        public event EventHandler TelegramAvailable;
        public event _DOmanEvents_TelegramSentEventHandler TelegramSent;
        public event _DOmanEvents_ReceivedTelegram2EventHandler ReceivedTelegram2;
        public event _DOmanEvents_TouchButtonPressedEventHandler TouchButtonPressed;
        public event _DOmanEvents_NumpadClosedEventHandler NumpadClosed;
        public event _DOmanEvents_MsgBoxClosedEventHandler MsgBoxClosed;
        public event _DOmanEvents_ListItemSelectedEventHandler ListItemSelected;
        public event _DOmanEvents_ListClosedEventHandler ListClosed;
        public event _DOmanEvents_KeybInstrEventHandler KeybInstr;
        public event _DOmanEvents_KeybStringInstrEventHandler KeybStringInstr;
        public event _DOmanEvents_DONPowerOnEventHandler DONPowerOn;
        public event _DOmanEvents_LEOPowerOnEventHandler LEOPowerOn;
        public event _DOmanEvents_OMTKeyPowerOnEventHandler OMTKeyPowerOn;
        public event _DOmanEvents_OMTKeyboardPowerOnEventHandler OMTKeyboardPowerOn;
        public event _DOmanEvents_OMTKeyRemovedEventHandler OMTKeyRemoved;
        public event _DOmanEvents_OrderCardReadEventHandler OrderCardRead;
        public event _DOmanEvents_DONStatusParamsEventHandler DONStatusParams;
        public event _DOmanEvents_OrdermanPowerOffInstrEventHandler OrdermanPowerOffInstr;
        public event _DOmanEvents_FAXReceivedEventHandler FAXReceived;
        public event _DOmanEvents_FAXReceived2EventHandler FAXReceived2;
        public event _DOmanEvents_OmanError2EventHandler OmanError2;
        public event _DOmanEvents_MAXPowerOnEventHandler MAXPowerOn;
        public event _DOmanEvents_MAXStatusParamsEventHandler MAXStatusParams;
        public event _DOmanEvents_LEO2PowerOnEventHandler LEO2PowerOn;
        public event _DOmanEvents_LEO2StatusParamsEventHandler LEO2StatusParams;
        public event _DOmanEvents_HermesPowerOnEventHandler HermesPowerOn;
        public event _DOmanEvents_HermesCMDBlockReceivedEventHandler HermesCMDBlockReceived;

        #endregion
    }
}

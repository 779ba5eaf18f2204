// Stands in for the radio side of the base station (part of the AxEldaTor.AxOman stand-in): what the handhelds
// send, injected by a test or a simulator, raised as the control's events with the arguments the base station
// gives them.
namespace AxEldaTor
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using EldaTor;

    public partial class AxOman
    {
        /// <summary>A MAX handheld switches on and reports its data.</summary>
        public void SimulateMaxPowerOn(int serialNumber, MaxData data = null)
        {
            SimulatedHandheld handheld = Handheld(serialNumber);
            handheld.PoweredOn = true;
            if (data == null) data = new MaxDataClass { FirmwareVersion = 1f, BytesDiskSize = 1 << 20, BytesDiskFree = 1 << 20, CardReader = true };
            if (MAXPowerOn != null) MAXPowerOn(this, new _DOmanEvents_MAXPowerOnEvent(serialNumber, data));
        }

        public void SimulateMaxStatusParams(int serialNumber, MaxData data)
        {
            if (MAXStatusParams != null) MAXStatusParams(this, new _DOmanEvents_MAXStatusParamsEvent(serialNumber, data));
        }

        /// <summary>A DON handheld switches on.</summary>
        public void SimulateDonPowerOn(int serialNumber, float firmwareVersion = 1f)
        {
            Handheld(serialNumber).PoweredOn = true;
            if (DONPowerOn != null) DONPowerOn(this, new _DOmanEvents_DONPowerOnEvent(serialNumber, firmwareVersion, true, false, 0, 0, 0, 0, 0, 0, 1 << 20, 1 << 20));
        }

        /// <summary>A LEO handheld switches on.</summary>
        public void SimulateLeoPowerOn(int serialNumber, float firmwareVersion = 1f)
        {
            Handheld(serialNumber).PoweredOn = true;
            if (LEOPowerOn != null) LEOPowerOn(this, new _DOmanEvents_LEOPowerOnEvent(serialNumber, firmwareVersion, true, false));
        }

        /// <summary>A LEO2 handheld switches on.</summary>
        public void SimulateLeo2PowerOn(int serialNumber)
        {
            Handheld(serialNumber).PoweredOn = true;
            if (LEO2PowerOn != null) LEO2PowerOn(this, new _DOmanEvents_LEO2PowerOnEvent(serialNumber, new SimulatedLEO2Data()));
        }

        /// <summary>A handheld switches off (the user's power-off key, or out of reach).</summary>
        public void SimulatePowerOff(int serialNumber, bool byUser = true)
        {
            Handheld(serialNumber).PoweredOn = false;
            if (byUser && OrdermanPowerOffInstr != null) OrdermanPowerOffInstr(this, new _DOmanEvents_OrdermanPowerOffInstrEvent(serialNumber));
            if (DevicePowerOff != null) DevicePowerOff(this, new _DOmanEvents_DevicePowerOffEvent(serialNumber));
        }

        /// <summary>A handheld sends a telegram.</summary>
        public void SimulateTelegram(int serialNumber, string telegramData, int instruction)
        {
            if (ReceivedTelegram2 != null) ReceivedTelegram2(this, new _DOmanEvents_ReceivedTelegram2Event(telegramData, serialNumber, instruction));
            if (receivedtelegram != null) receivedtelegram(this, new _DOmanEvents_receivedtelegramEvent(telegramData));
        }

        /// <summary>The user presses a touch key.</summary>
        public void SimulateTouch(int serialNumber, short keyCode, TOUCH_TYPES touchType = TOUCH_TYPES.TOUCH_TYPE_NORMAL, short wedelCount = 0)
        {
            SimulatedHandheld handheld = Handheld(serialNumber);
            handheld.EndInput(false);
            // a key with a list file opens that list on the handheld
            TouchArea area = handheld.TouchAreas.LastOrDefault(a => a.Key == keyCode && !string.IsNullOrEmpty(a.ListFile));
            if (area != null) handheld.ShowList(area.ListFile, area.Mode, 0, null);
            if (TouchButtonPressed != null) TouchButtonPressed(this, new _DOmanEvents_TouchButtonPressedEvent(serialNumber, keyCode, touchType, wedelCount));
        }

        /// <summary>The user touches the screen at a point: the key of the touch area there is pressed.</summary>
        public bool SimulateTouchAt(int serialNumber, int x, int y, TOUCH_TYPES touchType = TOUCH_TYPES.TOUCH_TYPE_NORMAL)
        {
            TouchArea area = Handheld(serialNumber).TouchAreaAt(x, y);
            if (area == null) return false;
            SimulateTouch(serialNumber, (short)area.Key, touchType);
            return true;
        }

        /// <summary>The user picks an item of the list on screen (1-based: the list's first line is its title), with a multiplier.</summary>
        public void SimulateListItemSelected(int serialNumber, int index, int multiplier = 1, LIST_CLOSING_REASONS closeReason = LIST_CLOSING_REASONS.LIST_CLOSING_REASON_ITEM_SELECTED, string listName = null)
        {
            SimulatedHandheld handheld = Handheld(serialNumber);
            // the list on screen, or the one named (a list the handheld reports by its name)
            ScreenList list = listName == null ? handheld.ShownList : handheld.List(listName);
            if (listName == null) listName = list != null ? list.Name : string.Empty;
            object itemData = list != null && index >= 1 && index < list.Items.Count ? list.Items[index].Text : null;
            handheld.EndInput(closeReason != LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NOT_CLOSED_YET);
            if (ListItemSelected != null) ListItemSelected(this, new _DOmanEvents_ListItemSelectedEvent(serialNumber, listName, index, multiplier, closeReason, itemData));
            // an item linked to another list (text, then 0x04 and the list's name) opens that list
            string text = itemData as string;
            int link = text == null ? -1 : text.IndexOf('\u0004');
            if (link >= 0 && link < text.Length - 1) handheld.ShowList(text.Substring(link + 1), list != null ? list.ShowMode : 0, 0, null);
        }

        /// <summary>The user closes the list on screen, with the items (1-based) chosen and their multipliers.</summary>
        public void SimulateListClosed(int serialNumber, LIST_CLOSING_REASONS closeReason, params int[] selectedIndexes)
        {
            SimulatedHandheld handheld = Handheld(serialNumber);
            var data = new SimulatedListClosedData(handheld.ShownList, closeReason, selectedIndexes);
            handheld.EndInput(true);
            if (ListClosed != null) ListClosed(this, new _DOmanEvents_ListClosedEvent(serialNumber, data, closeReason));
        }

        /// <summary>The user closes the numeric pad with what was typed.</summary>
        public void SimulateNumpadClosed(int serialNumber, NUMPAD_CLOSING_REASONS closeReason, string numInput)
        {
            Handheld(serialNumber).EndInput(false);
            if (NumpadClosed != null) NumpadClosed(this, new _DOmanEvents_NumpadClosedEvent(serialNumber, closeReason, numInput));
        }

        /// <summary>The user answers the message box on screen.</summary>
        public void SimulateMsgBoxClosed(int serialNumber, MSG_BOX_CLOSING_REASONS closeReason)
        {
            SimulatedHandheld handheld = Handheld(serialNumber);
            handheld.MessageBox = null;
            if (MsgBoxClosed != null) MsgBoxClosed(this, new _DOmanEvents_MsgBoxClosedEvent(serialNumber, closeReason));
        }

        /// <summary>The user presses a key of the handheld's keyboard.</summary>
        public void SimulateKey(int serialNumber, short scancode)
        {
            Handheld(serialNumber).EndInput(false);
            if (KeybInstr != null) KeybInstr(this, new _DOmanEvents_KeybInstrEvent(serialNumber, scancode));
        }

        /// <summary>The user types a string into the input field (scan codes and key codes as the handheld sends them).</summary>
        public void SimulateKeyString(int serialNumber, short mode, string scanCodes, string keyCodes)
        {
            Handheld(serialNumber).EndInput(false);
            if (KeybStringInstr != null) KeybStringInstr(this, new _DOmanEvents_KeybStringInstrEvent(serialNumber, mode, scanCodes, keyCodes));
        }

        /// <summary>The handheld's reader reads an order card.</summary>
        public void SimulateOrderCardRead(int serialNumber, ORDER_CARD_READ_STATES status, string cardNumber)
        {
            if (OrderCardRead != null) OrderCardRead(this, new _DOmanEvents_OrderCardReadEvent(serialNumber, status, cardNumber));
        }

        /// <summary>The user writes a fax by hand on the handheld's screen (its points) and sends it.</summary>
        public void SimulateFax(int serialNumber, int[] x, int[] y)
        {
            if (FAXReceived2 != null) FAXReceived2(this, new _DOmanEvents_FAXReceived2Event(serialNumber, new SimulatedFaxData(x, y), x.Length));
        }

        /// <summary>A waiter's key (OMT) is put on the handheld.</summary>
        public void SimulateOmtKey(int serialNumber, string keyNumber)
        {
            if (OMTKeyPowerOn != null) OMTKeyPowerOn(this, new _DOmanEvents_OMTKeyPowerOnEvent(serialNumber, keyNumber));
        }

        public void SimulateOmtKeyRemoved(int serialNumber)
        {
            if (OMTKeyRemoved != null) OMTKeyRemoved(this, new _DOmanEvents_OMTKeyRemovedEvent(serialNumber));
        }
    }

    /// <summary>What the base station hands on when a list closes: the chosen items of the list that was on screen.</summary>
    public class SimulatedListClosedData : ListClosedData
    {
        private readonly ScreenList _list;
        private readonly LIST_CLOSING_REASONS _reason;
        private readonly int[] _selected;

        public SimulatedListClosedData(ScreenList list, LIST_CLOSING_REASONS reason, int[] selectedIndexes)
        {
            _list = list;
            _reason = reason;
            _selected = selectedIndexes ?? new int[0];
        }

        public int SelectedCount
        {
            get { return _selected.Length; }
        }

        // Index is 0-based over the chosen items; each answer is about the Index-th chosen item.
        public object get_SelectedListItems(int Index)
        {
            return _selected[Index];
        }

        public object get_SelectedListItemMultipliers(int Index)
        {
            Check(Index);
            return 1;
        }

        public object get_SelectedListItemData(int Index)
        {
            int item = _selected[Index];
            return _list != null && item >= 1 && item < _list.Items.Count ? _list.Items[item].Text : null;
        }

        public object get_SelectedListItemButtonNr(int Index)
        {
            Check(Index);
            return 0;
        }

        public LIST_CLOSING_REASONS get_ListClosingReason(int Index)
        {
            return _reason;
        }

        private void Check(int index)
        {
            if (index < 0 || index >= _selected.Length) throw new ArgumentOutOfRangeException("Index");
        }
    }

    /// <summary>A handwritten fax: the points the user drew.</summary>
    public class SimulatedFaxData : FaxData
    {
        private readonly int[] _x;
        private readonly int[] _y;

        public SimulatedFaxData(int[] x, int[] y)
        {
            _x = x;
            _y = y;
        }

        public void GetFAXCoordinates(ref object XCoords, ref object YCoords)
        {
            XCoords = _x;
            YCoords = _y;
        }

        public object GetFAXCoordinatesX()
        {
            return _x;
        }

        public object GetFAXCoordinatesY()
        {
            return _y;
        }

        // the fax as a receipt printer's bit image: read by nobody
        public string GetEpsonTMT88DataStrobe()
        {
            throw new NotSupportedException("The simulated fax has no printer image");
        }

        public object GetEpsonTMT88DataStrobeArray()
        {
            throw new NotSupportedException("The simulated fax has no printer image");
        }
    }

    /// <summary>A LEO2 handheld's data (its members are read by nobody).</summary>
    public class SimulatedLEO2Data : LEO2Data
    {
    }
}

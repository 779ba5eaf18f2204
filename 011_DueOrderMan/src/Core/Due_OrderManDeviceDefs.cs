using System;
using Due.OrderMan.Core.Entities;
using Due.Utils;
using Due.Sys;
using Due.Globalization;
using Due.OrderMan.Core.DAL;
using Due.OrderMan.DAL;
using System.Collections;
using System.Collections.Generic;
using Due.OrderMan.Core.Payments;
using Due.Windows.Forms;
using Due.Data;

namespace Due.OrderMan.Core
{
    public static class Due_OrderManTouchRectMode
    {
        public const int
                KEYSTROKE_ONLY = 0,
                MOD_MACRO = 2,
                MOD_LIST = 4,
                MOD_ENTER = 8,
                MOD_RESET = 16,
                MOD_EXT = 32,
                MOD_DISABLE = 64;

    }

    [Flags]
    public enum Due_RefreshPendingMode
    {
        DontRender = 0x0,
        RequestedBySelf = 0x1,
        RequestedByOthers = 0x2,
        RenderOnlyTouchDefinitions = 0x4
    }

    /// <summary>
    /// Standard list entry types as defined in OMAN DLL InstrReference.doc
    /// </summary>
    public static class Due_OrderManListEntryTypes
    {
        /// <summary>
        /// Standard Item
        /// </summary>
        public const int
            STANDARD = 0,
            /// <summary>
            /// Radio Button item
            /// </summary>
            RADIO_BUTTON = 1,
            /// <summary>
            /// Check Box item
            /// </summary>
            CHECK_BOX = 2,
            /// <summary>
            /// Counter item
            /// </summary>
            COUNTER = 3,
            /// <summary>
            /// + / - item
            /// </summary>
            PLUS_MINUS = 5,
            /// <summary>
            /// Info Item
            /// </summary>
            INFO = 6;
    }

    /// <summary>
    /// Standard list types as defined in OMAN DLL InstrReference.doc
    /// </summary>
    public static class Due_OrderManListTypes
    {
        public const int
            /// <summary>
            /// Simple list
            /// </summary>
            SIMPLE_LIST = 0x0,
            /// <summary>
            /// List with radio buttons
            /// </summary>
            RADIO_BUTTONS_LIST = 0x1,
            /// <summary>
            /// List with checkbox
            /// </summary>
            CHECK_BOXES_LIST = 0x2,
            QTY_LIST = 0x400 | SIMPLE_LIST | RADIO_BUTTONS_LIST,
            /// <summary>
            /// List of counters
            /// </summary>
            COUNTER_LIST_NUM = 0x3,
            COUNTER_LIST_NUM_EXCL = 0x800 | COUNTER_LIST_NUM,
            /// <summary>
            /// List of summing counters
            /// </summary>
            COUNTER_LIST_SUM = 0x4,
            /// <summary>
            /// List of +/- counters
            /// </summary>
            PLUS_MINUS_LIST = 0x5;

    }

    public static class Due_OrderManInstructionsTypes
    {
        public const int
            /// <summary>
            /// [sourcestring] =  <ref>ini</ref><ref>pp</ref><ref>l</ref> [ ; ASCII-screen_description ]  ? [ ;  [ asc-screen-code [ asc-screen-code ] ]       ]  [ ;  [ asc-keystroke-code [ asc-keystroke-code ]]     
            /// ]
            ASCII_SCREEN_INSTR = 0x10,
            MACRO = 0x2C;
    }

    public enum Due_OrderManDevicePowerState
    {
        OFF = 0,
        ON = 1
    }



    #region Events (interfaces as function pointers)
    public delegate void Due_OrderManManagerEvent(object sender, Due_OrderManManagerEventArgs args);

    #endregion

    #region Messages Handling

    public interface Due_IOrderManClientsNotifier
    {
        void NotifyClients();
    }

    #endregion

    #region Commands Handling

    public interface Due_IOrderManDeviceGui
    {
        Due_RefreshPendingMode GetGuiRefreshPendingMode(Due_IOrderManCommand cmd);
        void ResetGuiRefreshPendingMode();
        void SetGuiRefreshPendingMode(Due_IOrderManCommand cmd, Due_RefreshPendingMode mode);
        bool IsRefreshNeededForGui(Due_IOrderManCommand command);
    }
    #endregion

    #region IOrderManBaseManager
    public interface Due_IOrderManBaseManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever
    {
        SortedDictionary<string, Due_OrderManFunctionsList> FunctionsMappings { get; }
        void AddFunction(string eventMapping, string deviceState, Due_OrderManFunction f); void ResetDevice(Due_OrderManDevice device, bool alsoRemoveItFromConnectedDevices);
        void SetMenuCard(Due_OrderManDevice device, string schema);
        void SetFaxEnabled(Due_OrderManDevice device, bool enabled);
        Due_OrderManDAL DAL { get; }
    }
    #endregion

    #region IOrderManCommand
    public interface Due_IOrderManCommand : IComparable, Due_ILocalizedStringProvider
    {
        /// <summary>
        /// Executes this command
        /// </summary>
        /// <param name="device">the device that is executing this command</param>
        /// <param name="msg">If applicable, the message that has been sent to this command.</param>
        /// <param name="parameters">If several parameters has been passed,</param>
        /// <returns>the result of the command's execution</returns>
        bool Execute(Due_OrderManDevice device, String msg, Hashtable parameters);
    }

    public static class Due_OrderManCommonParams
    {
        public const string LIST_NAME = "listName";
        public const string INDEX = "index";
        public const string MULTIPLIER = "multiplier";
    }

    #endregion

    #region OrderManManager
    public delegate void Due_OrderManFunction(Due_OrderManDevice device, object originalEventArgs, Hashtable parameters, string callingContext, bool isError);
    #endregion
}

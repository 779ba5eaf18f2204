/*
 * Text codes and string.Format patterns for messages exchanged with the printer server.
 */
namespace Due.EasyPos.PrinterServer
{
    public static class Due_PrinterServerMessages
    {
        /// <summary>
        /// These are static readonly rather than const, so callers read each value at run time
        /// instead of having it compiled into their own code.
        /// </summary>
        public static readonly string PRINT_DOCUMENT_COMMAND = "CREADOC";
        public static readonly string PRINT_SPLIT_DOCUMENT_COMMAND = "CREADOC_C";

        public static readonly string PRINT = "STAMPACONF";
        public static readonly string DELETE_ORDER = "N_ECOMANDA";
        public static readonly string MOVE_ORDER = "MOVECOM";
        /// <summary>
        /// Takes two arguments: string.Format(MOVE_ORDER_FORMAT, 3, 7) gives "MCOM:3:7".
        /// </summary>
        public static readonly string MOVE_ORDER_FORMAT = "MCOM:{0}:{1}";
        public static readonly string MOVE_ORDER_NOTIFICATION = "N_MCOMANDA";
        public static readonly string MOVE_ORDER_ROWS_NOTIFICATION = "SPOSTA_PT";
        public static readonly string MERGE_TABLES = "UTAV";
        public static readonly string MERGE_TABLES_FORMAT = "UTAV:{0}:{1}";
        public static readonly string SPLIT_TABLES = "STAV:{0}";
        public static readonly string SPLIT_TABLES_FORMAT = "STAV";
        public static readonly string TOGGLE_SUB_TABLES = "SUBTAV:{0}";
        /// <summary>
        /// The middle digit tells activation (1) from deactivation (0), and {0} takes the one
        /// remaining argument, so 12 gives "SUBTAV:1:12".
        /// </summary>
        public static readonly string TOGGLE_SUB_TABLES_ACTIVATE_FORMAT = "SUBTAV:1:{0}";
        public static readonly string TOGGLE_SUB_TABLES_DEACTIVATE_FORMAT = "SUBTAV:0:{0}";
        public static readonly string USER_STAT = "UserStat";
        public static readonly string SET_ORDER_CUSTOMER = "CLICOM";
        public static readonly string MODIFIED_TAV_STATE = "MODIFIED_TAV_STATE";
    }
}

/*
 * Defines the string names of every state a handheld ordering device can be in, grouped by screen:
 * login, table choice, order-line edits, payments, loyalty cards, merging and splitting tables,
 * printing, faxes to production centres and order deletion. Most screens use two or three states
 * that share one suffix: a RENDER_ or FORCE_RENDER_ state, a WAITING_ACTION_ON_ or WAITING_ state,
 * and for some a WAITING_17_ state. The constants fix no order between states; they only give each
 * state a name.
 */
namespace Due.OrderMan.Core {

    /// <summary>
    /// The class is abstract and has only const members, so it is never instantiated and callers
    /// read values as Due_OrderManDeviceStates.NAME. Const values are copied into each assembly
    /// that uses them when it is compiled, so changing a value means rebuilding those assemblies.
    /// Every value must stay distinct, because two states that share a string cannot be told apart.
    /// </summary>
    public abstract class Due_OrderManDeviceStates {
        /// <summary>
        /// ANY holds "*" rather than a state name, so no real state may ever be given "*" as its
        /// value.
        /// </summary>
        public const string ANY = "*";

        // power on resumed
        public const string POWER_ON_RESUMED = "POWER_ON";

        // select username
        public const string WAITING_USERNAME_SELECTION = "WAITING_USERNAME_SELECTION";

        // password input
        public const string WAITING_PASSWORD_INPUT = "WAITING_PASSWORD_INPUT";

        // input sala tavolo
        public const string WAITING_SALA_TAVOLO_SELECTION = "WAITING_SALA_TAVOLO_SELECTION";

        // render main
        public const string RENDER_MAIN = "RENDER_MAIN";

        // errore password
        public const string WAITING_PASSWORD_ERROR_MESSAGE_CLOSE = "WAITING_PASSWORD_ERROR_MESSAGE_CLOSE";

        // main operation
        public const string WAITING_ACTION_ON_MAIN = "WAITING_ACTION_ON_MAIN";

        // input main operation
        public const string WAITING_17_FOR_RENDER_MAIN = "WAITING_17_FOR_RENDER_MAIN";

        // selezione tavolo
        public const string RENDER_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI = "RENDER_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";
        /// <summary>
        /// Keyboard table selection has three states that share one suffix, and only the RENDER_,
        /// WAITING_ or WAITING_17_ prefix tells them apart.
        /// </summary>
        public const string WAITING_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI = "WAITING_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";
        public const string WAITING_17_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI = "WAITING_17_SELEZIONA_TAVOLO_BY_KEYBOARD_GUI";

        // selezione tavolo grafica
        public const string RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI = "RENDER_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
        /// <summary>
        /// Graphic selection has one render state but two waiting states, one for the table and one
        /// for the sala.
        /// </summary>
        public const string WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI = "WAITING_SELEZIONA_TAVOLO_BY_GRAPHIC_GUI";
        public const string WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI = "WAITING_SELEZIONA_SALA_BY_GRAPHIC_GUI";

        // modifica riga
        public const string RENDER_MODIFICA_RIGA_GUI = "RENDER_MODIFICA_RIGA_GUI";
        /// <summary>
        /// Row editing has only a render state and an action-waiting state, with no WAITING_17_
        /// variant.
        /// </summary>
        public const string WAITING_ACTION_ON_MODIFICA_RIGA_GUI = "WAITING_ACTION_ON_MODIFICA_RIGA_GUI";

        // descrizione riga pietanza
        public const string WAITING_DESCRIZIONE_RIGA_PIETANZA_INPUT = "WAITING_DESCRIZIONE_RIGA_PIETANZA_INPUT";
        /// <summary>
        /// Here the WAITING_ state is declared before its RENDER_ partner. The order of constant
        /// declarations has no effect on their values.
        /// </summary>
        public const string RENDER_DESCRIZIONE_RIGA_PIETANZA_INPUT = "RENDER_DESCRIZIONE_RIGA_PIETANZA_INPUT";
        /// <summary>
        /// This name uses MODIFICA_DESCRIZIONE_RIGA, not the DESCRIZIONE_RIGA_PIETANZA_INPUT suffix
        /// of its two partners, so a search by shared suffix will miss it.
        /// </summary>
        public const string WAITING_17_FOR_RENDER_MODIFICA_DESCRIZIONE_RIGA_GUI = "WAITING_17_FOR_RENDER_MODIFICA_DESCRIZIONE_RIGA_GUI";

        // importo riga
        public const string WAITING_IMPORTO_RIGA_PIETANZA_INPUT = "WAITING_IMPORTO_RIGA_PIETANZA_INPUT";
        public const string RENDER_IMPORTO_RIGA_PIETANZA_INPUT = "RENDER_IMPORTO_RIGA_PIETANZA_INPUT";
        /// <summary>
        /// As with the description states, this name differs from its partners' suffix
        /// (MODIFICA_IMPORTO_RIGA instead of IMPORTO_RIGA_PIETANZA_INPUT).
        /// </summary>
        public const string WAITING_17_FOR_RENDER_MODIFICA_IMPORTO_RIGA_GUI = "WAITING_17_FOR_RENDER_MODIFICA_IMPORTO_RIGA_GUI";

        // open turno
        public const string OPEN_TURNO_COMANDA_ITEM = "OPEN_TURNO_COMANDA_ITEM";

        // open variazioni
        public const string OPEN_VARIAZIONI_COMANDA_ITEM = "OPEN_VARIAZIONI_COMANDA_ITEM";

        /// <summary>
        /// A single state with no RENDER_ or WAITING_ partner.
        /// </summary>
        public const string EXECUTE_MENU_CARD_COMMAND = "EXECUTE_MENU_CARD_COMMAND";

        public const string RENDER_LOCKED_MAIN = "RENDER_LOCKED_MAIN";

        /// <summary>
        /// The main screen has three distinct render names, RENDER_MAIN, RENDER_LOCKED_MAIN and
        /// FORCE_RENDER_MAIN, and each must keep its own value.
        /// </summary>
        public const string FORCE_RENDER_MAIN = "FORCE_RENDER_MAIN";

        // STORAGE PROBLEMS GUI
        public const string FORCE_RENDER_STORAGE_PROBLEMS = "FORCE_RENDER_STORAGE_PROBLEMS";
        /// <summary>
        /// The storage-problems group opens with a FORCE_RENDER_ state instead of a RENDER_ state.
        /// </summary>
        public const string WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI = "WAITING_ACTION_ON_STORAGE_PROBLEMS_GUI";

        /// <summary>
        /// This action-waiting state has no render partner in this class.
        /// </summary>
        public const string WAITING_ACTION_ON_LIST = "WAITING_ACTION_ON_LIST";

        public const string RENDER_OPZIONI_GUI = "RENDER_OPZIONI_GUI";
        public const string WAITING_ACTION_ON_OPZIONI_GUI = "WAITING_ACTION_ON_OPZIONI_GUI";

        /// <summary>
        /// Cash, credit card and fidelity card payments each use the same set of three states:
        /// RENDER_, WAITING_ACTION_ON_ and WAITING_17_FOR_RENDER_.
        /// </summary>
        public const string RENDER_RECEIVED_MONEY_CASH_GUI = "RENDER_RECEIVED_MONEY_CASH_GUI";
        public const string WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI = "WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI";
        public const string WAITING_17_FOR_RENDER_RECEIVED_MONEY_CASH_GUI = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CASH_GUI";

        public const string RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI = "RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";
        public const string WAITING_ACTION_ON_RECEIVED_MONEY_CREDIT_CARD_GUI = "WAITING_ACTION_ON_RECEIVED_MONEY_CREDIT_CARD_GUI";
        public const string WAITING_17_FOR_RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_CREDIT_CARD_GUI";

        public const string RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI = "RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";
        public const string WAITING_ACTION_ON_RECEIVED_MONEY_FIDELITY_CARD_GUI = "WAITING_ACTION_ON_RECEIVED_MONEY_FIDELITY_CARD_GUI";
        public const string WAITING_17_FOR_RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI = "WAITING_17_FOR_RENDER_RECEIVED_MONEY_FIDELITY_CARD_GUI";
        /// <summary>
        /// Only the fidelity-card payment has an extra error-handling state.
        /// </summary>
        public const string HANDLE_ERROR_ON_FIDELITY_CARD_GUI = "HANDLE_ERROR_ON_FIDELITY_CARD_GUI";

        /// <summary>
        /// This render name leaves out the _CARD_ used by the other states of the card-creation
        /// group.
        /// </summary>
        public const string RENDER_FIDELITY_CREATION_GUI = "RENDER_FIDELITY_CREATION_GUI";
        public const string WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI = "WAITING_ACTION_ON_FIDELITY_CARD_CREATION_GUI";
        public const string WAITING_17_ON_FIDELITY_CARD_CREATION_GUI = "WAITING_17_ON_FIDELITY_CARD_CREATION_GUI";
        public const string HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI = "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI";

        /// <summary>
        /// Unlike the other render states of the loyalty-card screens, this one has no _GUI suffix.
        /// </summary>
        public const string RENDER_FIDELITY_VALUE_EDIT = "RENDER_FIDELITY_VALUE_EDIT";
        public const string WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI = "WAITING_ACTION_ON_FIDELITY_VALUE_EDIT_GUI";
        public const string WAITING_17_ON_FIDELITY_VALUE_EDIT_GUI = "WAITING_17_ON_FIDELITY_VALUE_EDIT_GUI";

        /// <summary>
        /// Merging, splitting, moving an order and moving order lines each pair a RENDER_..._INPUT
        /// state with a WAITING_ACTION_ON_..._GUI state, so the two members of a pair have
        /// different suffixes.
        /// </summary>
        public const string RENDER_UNISCI_TAVOLI_INPUT = "RENDER_UNISCI_TAVOLI_INPUT";
        public const string WAITING_ACTION_ON_UNISCI_TAVOLI_GUI = "WAITING_ACTION_ON_UNISCI_TAVOLI_GUI";

        public const string RENDER_DIVIDI_TAVOLI_INPUT = "RENDER_DIVIDI_TAVOLI_INPUT";
        public const string WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI = "WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI";

        public const string RENDER_SPOSTA_COMANDA_INPUT = "RENDER_SPOSTA_COMANDA_INPUT";
        public const string WAITING_ACTION_ON_SPOSTA_COMANDA_GUI = "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI";

        public const string RENDER_SPOSTA_RIGHE_COMANDA_INPUT = "RENDER_SPOSTA_RIGHE_COMANDA_INPUT";
        public const string WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI = "WAITING_ACTION_ON_SPOSTA_RIGHE_COMANDA_GUI";

        public const string RENDER_RECUPERO_PRECONTO = "RENDER_RECUPERO_PRECONTO";
        public const string WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI = "WAITING_ACTION_ON_RECUPERO_PRECONTO_GUI";

        public const string RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT = "RENDER_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_INPUT";
        public const string WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI = "WAITING_ACTION_ON_TOGGLE_ATTIVAZIONE_SOTTOTAVOLI_GUI";

        public const string RENDER_STAMPA_DOCUMENTO_INPUT = "RENDER_STAMPA_DOCUMENTO_INPUT";
        /// <summary>
        /// Document printing has two separate render states, a plain one and one whose name adds a
        /// reset. Both lead to the same waiting state below.
        /// </summary>
        public const string RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT = "RENDER_AND_RESET_STAMPA_DOCUMENTO_INPUT";
        public const string WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI = "WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI";

        public const string RENDER_BLOCCO_TAVOLO_INPUT = "RENDER_BLOCCO_TAVOLO_INPUT";
        public const string WAITING_ACTION_ON_BLOCCO_TAVOLO_GUI = "WAITING_ACTION_ON_BLOCCO_TAVOLO_GUI";

        /// <summary>
        /// Like the OPEN_ states above, this one stands alone.
        /// </summary>
        public const string OPEN_CONFIRM_REMOVE_COMANDA_ITEM = "OPEN_CONFIRM_REMOVE_COMANDA_ITEM";

        /// <summary>
        /// WAITING_FAX is separate from the RENDER_FAX_CENTRO_PRODUZIONE_GUI group below, and it
        /// has no render partner.
        /// </summary>
        public const string WAITING_FAX = "WAITING_FAX";

        public const string RENDER_CONTI_SEPARATI_MAIN = "RENDER_CONTI_SEPARATI_MAIN";
        public const string WAITING_ACTION_ON_CONTI_SEPARATI_GUI = "WAITING_ACTION_ON_CONTI_SEPARATI_GUI";

        public const string RENDER_STAMPA_CONTO_SEPARATO_INPUT = "RENDER_STAMPA_CONTO_SEPARATO_INPUT";
        public const string WAITING_ACTION_ON_STAMPA_CONTO_SEPARATO_GUI = "WAITING_ACTION_ON_STAMPA_CONTO_SEPARATO_GUI";

        public const string RENDER_FAX_CENTRO_PRODUZIONE_GUI = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
        public const string WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI = "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI";

        /// <summary>
        /// Order deletion opens with a FORCE_RENDER_ state, as the storage-problems group does.
        /// </summary>
        public const string FORCE_RENDER_DELETE_ORDER = "FORCE_RENDER_DELETE_ORDER";
        public const string WAITING_ACTION_ON_DELETE_ORDER_GUI = "WAITING_ACTION_ON_DELETE_ORDER_GUI";
    }
}

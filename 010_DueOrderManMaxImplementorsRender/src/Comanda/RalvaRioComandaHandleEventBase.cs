/*
 * Turns touch gestures on a device's order list into actions. Execute reads the key code, wedel
 * count, touch type and list name from the parameters. A close of the contextual removal list goes
 * to handleActionOnContextualList; a touch inside the order window's key range goes to
 * handleTouchWedelCount0 or handleTouchWedelCount1. Every row action first calls device.FocusItem,
 * because the later checks read device.ComandaSelectedItem, which that call updates. Handlers
 * either change the row directly (remove, plus, minus, then re-render the total) or only set
 * device.State and LastResumableState so a later step opens the matching screen.
 */
using System;
using System.Collections;
using System.ComponentModel;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.Sys;
using Due.Utils;
using zennoLia;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.Comanda {
    /// <summary>
    /// Base for order event handlers: holds the shared order manager and the focus/remove helpers
    /// that subclasses call with a touch key code.
    /// </summary>
    public abstract class RalvaRioComandaHandleEventBase : RalvaRioComandaBase {

        /// <summary>
        /// Taken once from the managers pool in the constructor; subclasses use it for the per-user
        /// checks on rows that were already printed.
        /// </summary>
        protected readonly Due_OrderManComandaManager _comandaManager;

        public RalvaRioComandaHandleEventBase()
            : base() {

            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();

        }

        #region Variazioni

        #region FocusItem actions

        /// <summary>
        /// Mette in focus l'elemento in comanda in base al tasto premuto
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="keyCode">Key code</param>
        /// <returns>Focused?</returns>
        protected virtual bool FocusItem( Due_OrderManDevice device, short keyCode ) {
            // Touch key codes are shifted by TOUCH_RECT_KEY_OFFSET, so the device gets the offset
            // and resolves the row itself; its result says whether focus was placed.
            return device.FocusItem( keyCode, TOUCH_RECT_KEY_OFFSET );
        }

        #endregion

        #region Remove actions

        /// <summary>
        /// Removes the comanda item focused on click
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="keyCode">Key code</param>
        /// <returns>Rimozione eseguita?</returns>
        protected virtual bool RemoveItem( Due_OrderManDevice device, short keyCode ) {

            // Vengono ignorati i tasti corrispondenti a rimozione su elementi nulli
            device.FocusItem( keyCode, TOUCH_RECT_KEY_OFFSET );

            // The focus result is not checked: ComandaSelectedItem is read as it stands after the
            // call, and only a RigaComanda takes the confirmation path.
            if ( device.ComandaSelectedItem is RigaComanda ) {

                // A RigaComanda is not removed here; the new state leads to a confirmation step,
                // and the removal happens there.
                device.State = "OPEN_CONFIRM_REMOVE_COMANDA_ITEM";

                return true;
            }
            else {
                // Any other selection (for example a variation row or nothing) is passed to the
                // device's own removal, and its result is returned as is.
                return device.RemoveItem( keyCode, TOUCH_RECT_KEY_OFFSET );
            }

        }

        #endregion

        #endregion
    }

    /// <summary>
    /// Gestisce le interazioni sulla gui
    /// </summary>
    public sealed class RalvaRioComandaGestureHandleEvent : RalvaRioComandaHandleEventBase {

        /// <summary>
        /// Null means not read yet; the setting is read on the first UseTurni access and cached for
        /// the life of this instance.
        /// </summary>
        private bool? _useTurni;

        /// <summary>
        /// Abilita l'utilizzo dei turni sulle comande
        /// </summary>
        [Description( "Attiva la gestione dei turni" )]
        private bool UseTurni {
            get {
                if ( _useTurni == null ) {
                    _useTurni = GetSimpleSetting<bool>( "UseTurni" );
                }
                return _useTurni.Value;
            }
        }

        /// <summary>
        /// Fetched from the managers pool on first access and cached in _lazyDocumentsManager.
        /// </summary>
        protected Due_OrderManDocumentsManager DocumentsManager {
            get {
                if ( _lazyDocumentsManager == null ) {
                    _lazyDocumentsManager = Due_ManagersPool.GetManager<Due_OrderManDocumentsManager>();
                }
                return _lazyDocumentsManager;
            }
        }

        private Due_OrderManDocumentsManager _lazyDocumentsManager = null;
        /// <summary>
        /// Static, so all instances share one logger; used by the default branches to record
        /// unhandled touch combinations.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger( typeof( RalvaRioComandaGestureHandleEvent ) );

        #region CTOR

        public RalvaRioComandaGestureHandleEvent()
            : base() {
        }

        #endregion

        #region Overridings

        /// <summary>
        /// Esegue l'evento relativo al gesto su gui
        /// </summary>
        /// <param name="device">Device chiamante</param>
        /// <param name="msg">Messaggio</param>
        /// <param name="parameters">Parametri relativi al gesto eseguito sulla gui</param>
        /// <returns>True if action has been performed correctly, otherwise false</returns>
        public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters ) {

            // The base step runs first and its result is ignored; the return value depends only on
            // the handling below.
            base.Execute( device, msg, parameters );

            // get params
            device.LastKeyCode = parameters.GetSingleKeyCode( -1 );
            // Defaults when a parameter is absent: key code -1, wedel count 0, single touch, empty
            // list name.
            short wedelCount = parameters.GetWedelCount( 0 );
            TOUCH_TYPES touchType = parameters.GetTouchType( TOUCH_TYPES.SINGLE );
            string listName = Due_HashtableUtils.SafeGet( parameters, "listName", string.Empty );

            // A contextual list close takes priority over touch handling, even though LastKeyCode
            // has already been stored on the device.
            if ( listName == RalvaRioComandaLoadBase.LIST_NAME_REMOVE_ACTIONS ) {
                return handleActionOnContextualList( device, parameters );
            }

            // Only key codes that map to a visible row are handled: with ComandaWindowSize 8,
            // codes from TOUCH_RECT_KEY_OFFSET up to TOUCH_RECT_KEY_OFFSET + 7 pass, one per row
            // of the touch grid.
            if ( device.LastKeyCode >= TOUCH_RECT_KEY_OFFSET && device.LastKeyCode < device.ComandaWindowSize + TOUCH_RECT_KEY_OFFSET ) {
                // Wedel count 0 has its own handler; 1 and every other value, negative ones
                // included, share handleTouchWedelCount1.
                switch ( wedelCount ) {
                    case 0: {
                            if ( handleTouchWedelCount0( device, touchType, device.LastKeyCode ) ) {
                                return true;
                            }
                            break;
                        }
                    case 1: {
                            if ( handleTouchWedelCount1( device, touchType, device.LastKeyCode ) ) {
                                return true;
                            }
                            break;
                        }
                    default: {
                            if ( handleTouchWedelCount1( device, touchType, device.LastKeyCode ) ) {
                                return true;
                            }
                            break;
                        }
                }
            }

            // Reached when the key is out of range or the chosen handler returned false.
            return false;
        }

        /// <summary>
        /// Handles the action creating execute blocks
        /// </summary>
        /// <param name="device">Device to work with</param>
        /// <param name="parameters">Max parameters (close reason, index clicked row)</param>
        /// <returns>Has executed correctly or not</returns>
        private bool handleActionOnContextualList( Due_OrderManDevice device, Hashtable parameters ) {

            // A missing close reason counts as EXIT and goes on to the index check.
            LIST_CLOSING_REASONS closingReason = parameters.GetCloseReason( LIST_CLOSING_REASONS.EXIT );

            // After a forced close, the pending actions are dropped and the call reports success.
            if ( closingReason == LIST_CLOSING_REASONS.PROCEDURE_ERROR ) {
                // E' stato chiuso forzatamente
                device.RowContextualActions = null;
                return true;
            }

            // The row index is 1-based; a missing index becomes -1 and, like 0, clears the actions
            // and fails.
            var index = Due_HashtableUtils.SafeGet( parameters, "index", -1 );

            if ( index <= 0 ) {
                device.RowContextualActions = null;
                return false;
            }
            
            // Runs only while a RigaComanda is selected and the list still holds the chosen entry:
            // index 3 needs Count >= 3 and runs element 2.
            if ( device.ComandaSelectedItem != null &&
                device.ComandaSelectedItem is RigaComanda &&
                device.RowContextualActions != null &&
                device.RowContextualActions.Count >= index ) {

                // The action gets a null argument; the list is cleared afterwards so a later close
                // cannot run a stale action.
                device.RowContextualActions[ index - 1 ].Action( null );
                device.RowContextualActions = null;
                return true;
            }
            else {
                device.RowContextualActions = null;
                return false;
            }
        }

        /// <summary>
        /// Gestisce un tocco in comanda a singolo wedel
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="touchType">Tipo di tocco</param>
        /// <param name="keyCode">Key code</param>
        /// <returns>Has been performed correctly or not</returns>
        private bool handleTouchWedelCount0( Due_OrderManDevice device, TOUCH_TYPES touchType, short keyCode ) {

            // The row counts only if focus succeeded; otherwise rigaComanda stays null and the
            // permission checks below are skipped.
            bool isFocusItemActionPerformed = FocusItem( device, keyCode );
            RigaComanda rigaComanda = null;

            if ( isFocusItemActionPerformed ) {
                rigaComanda = device.ComandaSelectedItem as RigaComanda;
            }

            switch ( touchType ) {
                #region Click singolo
                case TOUCH_TYPES.SINGLE: {
                        // A single tap only focuses the row (a second FocusItem call) and always
                        // reports success.
                        FocusItem( device, keyCode );
                        return true;
                    }
                #endregion
                #region Click lungo
                case TOUCH_TYPES.LONG: {
                        // Only rows printed at least once need the order manager's delete
                        // permission; unprinted rows are removed directly.
                        if ( rigaComanda != null && rigaComanda.StampataAlmenoUnaVolta ) {
                            bool isFirstOrder = _comandaManager.CanDeleteRow( device.User, rigaComanda );
                            rigaComanda = null;
                            if ( !isFirstOrder ) {
                                Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                                return false;
                            }
                        }
                        // The removal result is ignored; the total is re-rendered either way, and
                        // a RigaComanda first goes through confirmation inside RemoveItem.
                        RemoveItem( device, keyCode );
                        UpdateTotaleComanda( device );
                        return true;
                    }
                #endregion
                #region Click su stampante
                case TOUCH_TYPES.PRINTER: {
                        // With shifts disabled, a printer touch does nothing but still returns
                        // true.
                        if ( UseTurni ) {
                            if ( rigaComanda != null && rigaComanda.StampataAlmenoUnaVolta ) {
                                rigaComanda = null;
                                // Printed rows here are checked against the user's
                                // "ModificaRigaStampata" permission in the security manager, not
                                // the order manager.
                                if ( !SecurityManager.CheckUserPermission( "ModificaRigaStampata", device.User.ID ) ) {
                                    // Utente non autorizzato
                                    Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                                    return false;
                                }
                            }
                            // The OpenListTurni result is ignored; success is reported even if
                            // focus fails there.
                            OpenListTurni( device, keyCode );
                            return true;
                        }
                        return true;
                    }
                #endregion
                #region Segni
                // Minus on a printed row asks the order manager about a change of -1 first; the
                // same -1 is then applied through the device.
                case TOUCH_TYPES.MINUS: {
                        try {
                            if ( rigaComanda != null && rigaComanda.StampataAlmenoUnaVolta ) {
                                bool isFirstOrder = _comandaManager.CanDecreaseRow( device.User, rigaComanda, -1 );
                                rigaComanda = null;
                                if ( !isFirstOrder ) {
                                    Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                                    return false;
                                }
                            }
                            bool OK = device.IncreaseItem( keyCode, -1, TOUCH_RECT_KEY_OFFSET );
                            // A false result from IncreaseItem shows the permission message, but
                            // the total is still refreshed and the case returns true.
                            if ( OK == false ) {
                                Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                            }
                            UpdateTotaleComanda( device );
                        }
                        catch ( Due_OrderManPietanzeBufferManager.NonValidDataException nvde ) {
                            Display.MessageBox( GetLocalizedString( "ErrorTitle" ), nvde.Message );
                        }
                        return true;
                    }
                // Same flow as MINUS with +1, checked through CanIncreaseRow.
                case TOUCH_TYPES.PLUS: {
                        try {
                            if ( rigaComanda != null && rigaComanda.StampataAlmenoUnaVolta ) {
                                bool isFirstOrder = _comandaManager.CanIncreaseRow( device.User, rigaComanda, 1 );
                                rigaComanda = null;
                                if ( !isFirstOrder ) {
                                    Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                                    return false;
                                }
                            }
                            bool OK = device.IncreaseItem( keyCode, +1, TOUCH_RECT_KEY_OFFSET );
                            if ( OK == false ) {
                                Display.MessageBox( GetLocalizedString( "PermissionErrorTitle" ), GetLocalizedString( "PermissionErrorBody" ) );
                            }
                            UpdateTotaleComanda( device );
                        }
                        catch ( Due_OrderManPietanzeBufferManager.NonValidDataException nvde ) {
                            Display.MessageBox( GetLocalizedString( "ErrorTitle" ), nvde.Message );
                        }
                        return true;
                    }
                #endregion
                // Touch types with no case here are logged at debug level, and the false result
                // makes Execute return false.
                default: {
                        // Vengono generati avvisi per condizioni sconosciute onde evitare malfunzionamenti durante l'esecuzione
                        Due_OrderManDeviceLogUtils.Debug( _log, device, "HandleTouchWedelCount0: Unhandled condition with touchType=" + touchType + " and keyCode=" + keyCode );
                        return false;
                    }
            }
        }


        #region Helper

        /// <summary>
        /// Forces the element named "ComandaTotale" to render again so the total reflects the
        /// changed quantities.
        /// </summary>
        private void UpdateTotaleComanda( Due_OrderManDevice device ) {
            RalvaRioRenderingUtils.ForceRendering( device, "ComandaTotale" );
        }

        #endregion

        /// <summary>
        /// Gestisce un tocco in comanda a doppio wedel
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="touchType">Tipo di tocco</param>
        /// <param name="keyCode">Key code</param>
        private bool handleTouchWedelCount1( Due_OrderManDevice device, TOUCH_TYPES touchType, short keyCode ) {

            // With a wedel, only LONG and PRINTER are handled; SINGLE, MINUS and PLUS go to the
            // default branch and return false.
            switch ( touchType ) {
                #region Click lungo
                case TOUCH_TYPES.LONG: {
                        // Always true, even when OpenVariazioni returns false because focus
                        // failed.
                        OpenVariazioni( device, keyCode );
                        return true;
                    }
                #endregion
                #region Click
                case TOUCH_TYPES.PRINTER: {
                        GoToEditComandaItem( device, keyCode );
                        return true;
                    }
                #endregion
                default: {
                        // Vengono generati avvisi per condizioni sconosciute onde evitare malfunzionamenti durante l'esecuzione
                        Due_OrderManDeviceLogUtils.Debug( _log, device, "HandleTouchWedelCount1: Unhandled condition with touchType=" + touchType + " and keyCode=" + keyCode );
                        return false;
                    }
            }
        }

        /// <summary>
        /// Azione che apre la maschera per modificare le note ad una riga comanda
        /// </summary>
        /// <param name="device">Device chiamante</param>
        /// <param name="keyCode">KeyCode premuto</param>
        /// <returns>Eseguito correttamente?</returns>
        private bool GoToEditComandaItem( Due_OrderManDevice device, short keyCode ) {

            // Without focus nothing changes and false is returned.
            if ( !device.FocusItem( keyCode, TOUCH_RECT_KEY_OFFSET ) ) {
                return false;
            }

            var rigaComanda = device.ComandaSelectedItem as RigaComanda;

            // Focus landed on an empty row, so the device goes back to the main waiting state.
            if ( rigaComanda == null ) {
                // Il focus è stato posto su un elemento nullo
                device.State = "WAITING_ACTION_ON_MAIN";
                device.LastResumableState = "WAITING_ACTION_ON_MAIN";
                return true;
            }

            // LastResumableState is set to the main waiting state so that, after editing, the
            // device resumes there.
            device.State = "RENDER_MODIFICA_RIGA_GUI";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";

            return true;
        }

        /// <summary>
        /// Alla pressione di un tocco apre o meno la lista delle variazioni
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="keyCode">Key code premuto</param>
        private bool OpenVariazioni( Due_OrderManDevice device, short keyCode ) {

            if ( !device.FocusItem( keyCode, TOUCH_RECT_KEY_OFFSET ) ) {
                return false;
            }

            RigaComanda rigaComanda = device.ComandaSelectedItem as RigaComanda;

            if ( rigaComanda == null ) {
                // Il focus è stato posto su un elemento nullo
                device.State = "WAITING_ACTION_ON_MAIN";
                device.LastResumableState = "WAITING_ACTION_ON_MAIN";
                return true;
            }

            // With no category for the row's dish, the variation list cannot be built, and the
            // device returns to main without a message.
            Categoria categPiet = DAL.GetCategoriaPietanza( rigaComanda );

            if ( categPiet == null ) {
                device.State = "WAITING_ACTION_ON_MAIN";
                device.LastResumableState = "WAITING_ACTION_ON_MAIN";
                return true;
            }

            categoriaVariazioni[] listVariazioni = DAL.GetCategorieVariazioni( categPiet );

            // An empty category list shows a message and waits for input before going back to
            // main; the call still reports success.
            if ( listVariazioni.Length == 0 ) {
                // Stampa un messaggio di errore e ritorna senza aprire la lista delle variazioni
                Display.MessageBox( GetLocalizedString( "NoCategorieVariazioniTitle" ), GetLocalizedString( "NoCategorieVariazioniMessage" ) );
                Display.DeviceWaitsForInput( device, true );
                device.State = "WAITING_ACTION_ON_MAIN";
                device.LastResumableState = "WAITING_ACTION_ON_MAIN";
                return true;
            }

            // The variation list is not opened here; the state tells a later step to open it for
            // the selected row.
            device.State = "OPEN_VARIAZIONI_COMANDA_ITEM";
            device.LastResumableState = "WAITING_ACTION_ON_MAIN";

            return true;
        }

        /// <summary>
        /// Apre la finestra di scelta turno a fronte di un tocco
        /// </summary>
        /// <param name="device">Device</param>
        /// <param name="keyCode">KeyCode</param>
        /// <returns>Azione eseguita correttamente?</returns>
        private bool OpenListTurni( Due_OrderManDevice device, short keyCode ) {

            // Returns false without changing state when focus fails.
            if ( !device.FocusItem( keyCode, TOUCH_RECT_KEY_OFFSET ) ) {
                return false;
            }

            // Only a RigaComanda opens the shift choice; any other selection returns the device to
            // the main waiting state.
            if ( device.ComandaSelectedItem is RigaComanda ) {
                device.State = "OPEN_TURNO_COMANDA_ITEM";
            }
            else {
                device.State = "WAITING_ACTION_ON_MAIN";
            }
            return true;
        }
        #endregion


    }
}

/*
 * Checks whether a table's order may get a document, and sends document print requests for a
 * device's table to the printer server. Settings-backed properties and collaborator managers are
 * resolved on first access and cached in fields. Some cached fields are static and so shared by
 * all instances; the rest belong to each instance. PrintDocument picks the fast or safe print path
 * from a setting. PrintSplitDocument can print the order first, then sends one split-document
 * message through the spooler and notifies clients. CheckIsDocumentPrintable throws at the first
 * rule that fails, IsDocumentPrintable turns that into a bool and a message, and
 * WaitForPrintableDocument polls it until it passes or a deadline expires.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Due.EasyPos;
using Due.EasyPos.Documenti;
using Due.EasyPos.PrinterServer;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.DAL;
using Due.Security;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using zennoLia;
using log4net;
using Due.Net;
using VBA;

namespace Due.OrderMan.Core {
    /// <summary>
    /// Helper class for catalogs documents
    /// </summary>
    public partial class Due_OrderManDocumentsManager : Due_BaseManager {

        #region Lazy members

        /// <summary>
        /// Built once per instance by DocumentTypes, and filtered when abroad mode is on.
        /// </summary>
        private List<Due_DocumentType> _lazyDocumentTypes = null;
        /// <summary>
        /// These collaborator caches are static, so whatever the pool returns first is shared by
        /// every instance of this class; the fields below them are per-instance caches.
        /// </summary>
        private static Due_PrinterServerMessagesSpooler _lazyServerMessagesSpooler = null;
        private static Due_SecurityMappedManager _lazySecurityManager = null;
        private static Due_IOrderManClientsNotifier _lazyNotifier = null;
        private static Due_OrderManComandaManager _lazyComandaManager = null;
        private static Due_OrderManDAL _lazyDAL = null;
        /// <summary>
        /// Nullable so an unread setting can be told apart from a real zero; once read, a later
        /// change to the setting is not seen by this instance.
        /// </summary>
        private TimeSpan? _lazySynchMinWait = null;
        private TimeSpan? _lazySynchSplitMinWait = null;
        private TimeSpan? _lazySynchMaxWait = null;
        private bool? _lazyAbroadMode = null;
        private int[] _lazyAbroadModeDocumentIDs = null;

        /// <summary>
        /// Stays null until TablesFreeingDocumentsTypes first parses the setting.
        /// </summary>
        private int[]            _lazyTablesFreeingDocumentsTypes = null;

        #endregion

        #region Globals

        private ILog _log = LogManager.GetLogger( typeof( Due_OrderManDocumentsManager ) );

        #endregion

        /// <summary>Default constructor</summary>
        public Due_OrderManDocumentsManager() : base() {
        }

        #region Properties

        public Due_OrderManDAL DAL {
            get {
                if ( _lazyDAL == null ) {
                    // If the pool returns null, the field stays null and the next access asks the
                    // pool again.
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }
                return _lazyDAL;
            }
        }

        /// <summary>
        /// Gets a list of <see cref="Due_DocumentType"/> IDs that will cause
        /// tables to free when printed
        /// </summary>
        public int[] TablesFreeingDocumentsTypes {
            get {
                if ( _lazyTablesFreeingDocumentsTypes == null ) {
                    // Falls back to the text "1;2;3;4" when the setting is absent, which lists
                    // document type IDs 1 to 4.
                    String lazyTablesFreeingDocumentsTypes = GetAbsoluteSetting<String>( "TablesFreeingDocumentsTypes" , "1;2;3;4" );
                    _lazyTablesFreeingDocumentsTypes = lazyTablesFreeingDocumentsTypes.ToListFromCsv<Int32>();
                }
                return _lazyTablesFreeingDocumentsTypes;
            }
        }

        /// <summary>
        /// Gets a value that tells if document faster print optimization is enabled.<br />
        /// If it's enabled, items to print (that is: document data) are sent BEFORE any
        /// potentially destined-to-be modified items, and the script will wait for printing
        /// queuese to empty until some limits are exceeded <br />
        /// If it's not (that is: the default behaviour), items are sent to be printed, glags<br />
        /// and printers status are watched and the script halts execution for a minimum amount,<br />
        /// after that further waiting works this way: for the first '<see cref="SynchMinWait"/>'
        /// seconds program waits in heavy loop; after that, it waits '<see cref="SynchMaxWait"/>',<br />
        /// which should be greater than '<see cref="SynchMinWait"/>', for any remaining item as these
        /// possibly last but not least.<br />
        /// Waiting times are expressed in milliseconds.
        /// </summary>
        public bool EnableFastDocumentPrint {
            // Not cached in a field, so each PrintDocument call reads the current value; defaults
            // to true.
            get { return GetAbsoluteSetting<bool>( "EnableFastDocumentPrint" , true ); }
        }

        /// <summary>
        /// Gets a value that tells if order will be always printed before printing split documents
        /// </summary>
        public bool PrintOrderBeforePrintSplitDocument {
            // Defaults to false, so split documents skip printing the order unless this is
            // configured.
            get { return GetAbsoluteSetting<Boolean>( "PrintOrderBeforePrintSplitDocument" , false ); }
        }

        /// <summary>
        /// Gets a value that tells if order will be always printed before printing fast documents
        /// </summary>
        public bool PrintOrderBeforePrintFastDocument {
            // Defaults to true.
            get { return GetAbsoluteSetting<Boolean>( "PrintOrderBeforePrintFastDocument" , true ); }
        }

        /// <summary>
        /// Get the central orders manager instance
        /// </summary>
        public Due_OrderManComandaManager ComandaManager {
            get {
                if ( _lazyComandaManager == null ) {
                    _lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                }
                return _lazyComandaManager;
            }
        }

        /// <summary>
        /// Gets the time span that must mandatorily flow after sending a document
        /// printing request and monitoring, before considering it completed successfully
        /// </summary>
        public TimeSpan SynchMinWait {
            get {
                if ( !_lazySynchMinWait.HasValue ) {
                    // 0 is the fallback passed to ToInt32NotNullable; a setting of "1500" gives a
                    // span of 1.5 seconds.
                    _lazySynchMinWait = TimeSpan.FromMilliseconds( GetAbsoluteSetting( "SynchMinWait" ).ToInt32NotNullable( 0 ) );
                }
                return _lazySynchMinWait.Value;
            }
        }

        /// <summary>
        /// Gets the time span that must mandatorily flow after sending a split document
        /// printing request and monitoring, before considering it completed successfully
        /// </summary>
        public TimeSpan SynchSplitMinWait {
            get {
                if ( !_lazySynchSplitMinWait.HasValue ) {
                    // Same conversion as SynchMinWait, also with a fallback of 0 ms.
                    _lazySynchSplitMinWait = TimeSpan.FromMilliseconds( GetAbsoluteSetting( "SynchSplitMinWait" ).ToInt32NotNullable( 0 ) );
                }
                return _lazySynchSplitMinWait.Value;
            }
        }

        /// <summary>
        /// Gets the time span that must mandatorily flow after sending a document
        /// printing request and monitoring, before considering it as timed out
        /// </summary>
        public TimeSpan SynchMaxWait {
            get {
                if ( !_lazySynchMaxWait.HasValue ) {
                    // Falls back to 5000 ms. Besides being passed to the spooler, this also bounds
                    // how long WaitForPrintableDocument keeps polling.
                    _lazySynchMaxWait = TimeSpan.FromMilliseconds( GetAbsoluteSetting( "SynchMaxWait" ).ToInt32NotNullable( 5000 ) );
                }
                return _lazySynchMaxWait.Value;
            }
        }

        /// <summary>
        /// Gets the Server messages spooler instance
        /// </summary>
        protected Due_PrinterServerMessagesSpooler ServerMessagesSpooler {
            get {
                if ( _lazyServerMessagesSpooler == null ) {
                    _lazyServerMessagesSpooler = Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
                }
                return _lazyServerMessagesSpooler;
            }
        }

        /// <summary>
        /// Gets the Orderman clients notifier instance
        /// </summary>
        protected Due_IOrderManClientsNotifier Notifier {
            get {
                if ( _lazyNotifier == null ) {
                    // Resolved by interface rather than by concrete type, so any pooled
                    // Due_BaseManager that implements the notifier interface is used.
                    _lazyNotifier = (Due_IOrderManClientsNotifier)Due_ManagersPool.GetManagerByInterface<Due_BaseManager , Due_IOrderManClientsNotifier>();
                }
                return _lazyNotifier;
            }
        }

        /// <summary>
        /// Gets a value that tells if orderman has been configured
        /// to run in 'Abroad' mode
        /// </summary>
        public bool AbroadMode {
            get {
                if ( !_lazyAbroadMode.HasValue ) {
                    // No default is passed here, unlike the other boolean settings in this class.
                    _lazyAbroadMode = GetAbsoluteSetting<Boolean>( "AbroadMode" );
                }
                return _lazyAbroadMode.Value;
            }
        }

        /// <summary>
        /// Gets a list of document IDs that will be printed in 'Abroad' mode.
        /// In abroad mode, printing is limited only to the specified document
        /// IDs here.
        /// </summary>
        public int[] AbroadModeDocumentIDs {
            get {
                if ( _lazyAbroadModeDocumentIDs == null ) {
                    // No default is passed. The parsed IDs are used only by the DocumentTypes
                    // filter.
                    _lazyAbroadModeDocumentIDs = GetAbsoluteSetting( "AbroadModeDocumentIDs" ).ToListFromCsv<Int32>();
                }
                return _lazyAbroadModeDocumentIDs;
            }
        }

        public List<Due_DocumentType> DocumentTypes {
            get {
                // In abroad mode only the types whose ID is in AbroadModeDocumentIDs are kept. For
                // example, with IDs 1 and 3 and a factory holding types 1 to 4, only types 1 and 3
                // remain. Otherwise every factory value is kept.
                if ( _lazyDocumentTypes == null ) {
                    Due_DocumentTypesFactory fact = new Due_DocumentTypesFactory();

                    if ( AbroadMode ) {
                        _lazyDocumentTypes = fact.GetValues( t => {
                            return (
                                this.AbroadModeDocumentIDs.Contains(
                                    t.Value.ID
                                )
                            );
                        }
                        );
                    }
                    else {
                        _lazyDocumentTypes = fact.GetValues();
                    }            
                }
                return _lazyDocumentTypes;
            }
        }

        /// <summary>
        /// Gets the security manager instance
        /// </summary>
        public Due_ISecurityMappedManager SecurityManager {
            get {
                if ( _lazySecurityManager == null ) {
                    _lazySecurityManager = Due_ManagersPool.GetManager<Due_SecurityMappedManager>();
                    // Unlike the other lazy collaborators, a missing security manager throws
                    // instead of returning null. Because the field stays null, the lookup is
                    // retried on the next access.
                    if ( _lazySecurityManager == null ) {
                        throw new InvalidOperationException( "Cannot work without a valid security manager" );
                    }
                }
                return _lazySecurityManager;
            }
        }

        #endregion

        #region Lazy helper methods

        public string GetDocumentDescription( Due_DocumentType t ) {
            if ( t == null ) {
                return null;
            }
            else {
                // The localized key is built from the type ID, e.g. "DocumentShortName_2" for ID
                // 2, with the type's ShortName as the default text.
                return GetLocalizedString( "DocumentShortName_" + t.ID , t.ShortName );
            }
        }

        /// <summary>
        /// Any exception from the check becomes false, with its message placed in msg; on success
        /// msg is null.
        /// </summary>
        public bool IsDocumentPrintable( Due_IOrderManTavoloContainer currentUserTavolo , Comanda c , out string msg ) {
            try {
                CheckIsDocumentPrintable( currentUserTavolo , c );
                msg = null;
                return true;
            }
            catch ( Exception ex ) {
                if ( _log.IsDebugEnabled ) {
                    _log.DebugFormat( "Cannot print document for " + Due_ComandaUtils.ToString( c ) + ": " + ex.Message , ex );
                }
                msg = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Rules are checked in this order: container, order, at least one row, owning table, lock,
        /// table state, current rows, deleted rows, blocked rows. The first rule that fails throws
        /// a Due_OrderManException.
        /// </summary>
        public void CheckIsDocumentPrintable( Due_IOrderManTavoloContainer currentUserTavolo , Comanda c ) {
            if ( currentUserTavolo == null ) {
                throw new Due_OrderManException( "Invalid table" );
            }
            if ( c == null ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error4" ) );
            }
            if ( c.GetRighe() == null || c.GetRighe().Count() == 0 ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error5" ) );
            }
            Collection righe = c.GetRighe();
            Tavolo t = c.GetTavolo();
            if ( t == null ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error1" ) );
            }
            // A blocked table can only get a document when the caller's current table is that same
            // table, compared by ID.
            if ( Due_OrderManTavoloUtils.IsBloccato( t ) && ( t.GetId() != currentUserTavolo.Tavolo.GetId() ) ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error2" ));
            }
            statiTavolo statoTavolo = c.GetStatoTavolo();
            // Disabled, joined-associated and room-disabled tables cannot get a document in any
            // case.
            if ( ( statoTavolo == statiTavolo.TAVOLO_DISABLED )
                || ( statoTavolo == statiTavolo.TAVOLO_ASSOCIATO_UNITO )
                || ( statoTavolo == statiTavolo.TAVOLO_DISABILITATO_SALA ) ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error3" ) );
            }
            // Every row must have been printed at least once and must not have been changed since.
            // The message names the description of the first row that fails.
            foreach ( RigaComanda riga in righe ) {
                if ( !riga.IsStampataAlmenoUnaVolta() ) {
                    throw new Due_OrderManException( String.Format( GetLocalizedString( "StampaDocumento.Error7" ) , riga.GetDescrizione() ) );
                }
                if ( riga.IsModificata() ) {
                    throw new Due_OrderManException( String.Format( GetLocalizedString( "StampaDocumento.Error8" ) , riga.GetDescrizione() ) );
                }
            }
            // Deleted rows follow the same rule with their own messages, so a deletion that was
            // never printed also blocks the document.
            foreach ( RigaComanda riga in c.GetRigheEliminate() ) {
                if ( !riga.IsStampataAlmenoUnaVolta() ) {
                    throw new Due_OrderManException( String.Format( GetLocalizedString( "StampaDocumento.Error9" ) , riga.GetDescrizione() ) );
                }
                if ( riga.IsModificata() ) {
                    throw new Due_OrderManException( String.Format( GetLocalizedString( "StampaDocumento.Error10" ) , riga.GetDescrizione() ) );
                }
            }
            // This call repeats the null and empty checks above before looking for blocked rows.
            CheckHasBlockedRows( currentUserTavolo , c );
        }

        /// <summary>
        /// Can be called on its own. It throws if even one row of the order is blocked, after
        /// converting the collection to a list to count them.
        /// </summary>
        public void CheckHasBlockedRows( Due_IOrderManTavoloContainer currentUserTavolo , Comanda c ) {
            if ( currentUserTavolo == null ) {
                throw new Due_OrderManException( "Invalid table" );
            }
            if ( c == null ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error4" ) );
            }
            if ( c.GetRighe() == null || c.GetRighe().Count() == 0 ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error5" ) );
            }
            Collection righe = c.GetRighe();
            if ( Due_VBACollectionUtils.ToList<RigaComanda>( righe ).Count( p => p.IsBloccata() ) > 0 ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error11" ) );
            }
        }
        public void PrintSplitDocument( Due_OrderManDevice device , Due_DocumentType tipo , Due_OrderManSubOrderRows contoSeparato ) {
            if ( device == null ) {
                throw new ArgumentNullException( "device" , "Cannot Print Split Document for a null device" );
            }
            if ( tipo == null ) {
                throw new ArgumentNullException( "tipo" , "Cannot Print Split Document for a null document type" );
            }
            if ( contoSeparato == null ) {
                throw new ArgumentNullException( "contoSeparato" , "Cannot Print Split Document for a null split document" );
            }
            // Cleared before any print attempt, even if this call later throws.
            device.JustFreedTable = null;
            Int32 idTavolo = device.Tavolo.GetId();
            Int32 idSala = device.Sala.GetId();
            // The second argument is the inverse of EnableFastOrderPrint. If printing the order
            // fails, a warning is logged and the method throws, so no split document message is
            // sent.
            if ( PrintOrderBeforePrintSplitDocument && !ComandaManager.PrintOrder( device , !ComandaManager.EnableFastOrderPrint ) ) {
                String msg = "The order for '" + Due_ComandaUtils.ToString( device.Comanda ) + "' failed to print before printing a document of type '" + tipo + "'. The document will not be printed";
                if ( _log.IsWarnEnabled ) {
                    Due_OrderManDeviceLogUtils.Warn( _log , device , msg );
                }
                throw new Due_OrderManException( msg );
            }

            String headerMessage1 = Due_PrinterServerMessages.PRINT_SPLIT_DOCUMENT_COMMAND;
            String headerMessage2 = contoSeparato.ToString();
            // A property bag value of any other type under this key would make the cast throw; a
            // null value simply adds no payments.
            RalvaRioReceivedPaymentsList receivedMoney = (RalvaRioReceivedPaymentsList)device.PropertyBag[ "PendingReceivedMoney" ];

            String receivedMoneyMessage = (
                ( receivedMoney != null && receivedMoney.Count > 0 ) ?
                    receivedMoney.ToCsv()
                :
                    String.Empty
            );
            // Appends the payments CSV to the split header and adds ";" only when both parts have
            // content. For example, "X" and "A" give "X;A", while an empty header gives just "A".
            if ( receivedMoneyMessage.HasContent() ) {
                if ( headerMessage2.HasContent() ) {
                    headerMessage2 += ";";
                }
                headerMessage2 += receivedMoneyMessage;
            }
                // Sends the command with table, room, document type ID, device serial number,
                // first local IP address and user ID, together with SynchMinWait and SynchMaxWait.
                // Clients are notified only after this call returns.
                ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(
                    idTavolo ,
                    idSala ,
                    headerMessage1 ,
                    headerMessage2 ,
                    tipo.ID.ToString() ,
                    "" ,
                    device.SerialNumber.ToString() ,
                    String.Empty ,
                    Due_NetUtils.GetFirstLocalIpAddress().ToString( String.Empty ) ,
                    "" ,
                    "" ,
                    false ,
                    device.User.ID ,
                    SynchMinWait ,
                    SynchMaxWait ,
                    false
                );
            Notifier.NotifyClients();
        }

        /// <summary>
        /// Only device is checked here; tipo and listino are passed to the chosen path as they are.
        /// </summary>
        public void PrintDocument( Due_OrderManDevice device , Due_DocumentType tipo , ListinoPietanze listino ) {
            if ( device == null ) {
                throw new ArgumentNullException( "device" , "Cannot Print Document for a null device" );
            }
            device.JustFreedTable = null;
            // The setting is read on every call, so the choice between the fast and the safe path
            // can change between prints.
            if ( EnableFastDocumentPrint ) {
                PrintFastDocument( device , tipo , listino );
            }
            else {
                PrintSafeDocument( device , tipo , listino );
            }
        }

        /// <summary>
        /// Reloads the order from oldTavolo and listino until IsDocumentPrintable passes or
        /// SynchMaxWait runs out. With the 5000 ms default and 500 ms sleeps, that gives about ten
        /// attempts. On return, reloadedComanda holds the last order loaded and msg holds the last
        /// failure reason.
        /// </summary>
        private bool WaitForPrintableDocument( Due_OrderManDevice device , Due_DocumentType tipo , ref Comanda reloadedComanda , Tavolo oldTavolo , ListinoPietanze listino , out String msg ) {
            msg = String.Empty;
            // The deadline is fixed once against wall-clock time, so the time spent loading and
            // checking also counts against the budget.
            DateTime endTime = DateTime.Now + SynchMaxWait;
            bool result = false;
            // If SynchMaxWait is zero or negative the loop never runs, and the method returns
            // false with an empty msg and reloadedComanda unchanged.
            while ( !result && DateTime.Now < endTime ) {
                reloadedComanda = Due_ComandaUtils.LoadComanda( oldTavolo , listino );
                // The device is passed as the table container, so the blocked-table rule compares
                // against the device's current table.
                result = IsDocumentPrintable( device , reloadedComanda , out msg );
                if ( result ) {
                    if ( _log.IsInfoEnabled ) {
                        Due_OrderManDeviceLogUtils.Info( _log , device , "Document of type '" + tipo + "' for '" + Due_ComandaUtils.ToString( reloadedComanda ) + "' is now printable" );
                    }
                    return true;
                }
                else {
                    if ( _log.IsWarnEnabled ) {
                        Due_OrderManDeviceLogUtils.Warn( _log , device , "Document of type '" + tipo + "' for '" + Due_ComandaUtils.ToString( reloadedComanda ) + "' is not yet printable (Reason: " + msg + "). Waiting..." );
                    }
                }
                // Blocks the calling thread between attempts.
                Thread.Sleep( 500 );
            }
            // Reached only after the deadline expires, because a success returns from inside the
            // loop.
            if ( !result && _log.IsErrorEnabled ) {
                Due_OrderManDeviceLogUtils.Error( _log , device , "Document of type '" + tipo + "' for '" + reloadedComanda + "' is not yet printable after " + SynchMaxWait + " (Reason: " + msg + "). Waiting..." );
            }
            return result;
        }

        #endregion
    }
}

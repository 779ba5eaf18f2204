using System;
using System.Linq;
using Due.EasyPos.Documenti;
using Due.EasyPos.PrinterServer;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.Payments;
using Due.Net;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Core {
    public partial class Due_OrderManDocumentsManager {

        /// <summary>
        /// Prints a document sending its data first: the order is printed (if so set) and the document
        /// request is sent at once, then the printer server is given up to '<see cref="SynchMaxWait"/>' to spool it
        /// </summary>
        private void PrintFastDocument( Due_OrderManDevice device , Due_DocumentType tipo , ListinoPietanze listino ) {
            if ( PrintOrderBeforePrintFastDocument && !ComandaManager.PrintOrder( device , !ComandaManager.EnableFastOrderPrint ) ) {
                String msg = "The order for '" + Due_ComandaUtils.ToString( device.Comanda ) + "' failed to print before printing a document of type '" + tipo + "'. The document will not be printed";
                if ( _log.IsWarnEnabled ) {
                    Due_OrderManDeviceLogUtils.Warn( _log , device , msg );
                }
                throw new Due_OrderManException( msg );
            }
            CheckHasBlockedRows( device , device.Comanda );
            SendDocument( device , tipo );
        }

        /// <summary>
        /// Prints a document once its order is printable: the order is printed, then the order is reloaded
        /// until every row has been printed (or '<see cref="SynchMaxWait"/>' has flown) and the document request is sent
        /// </summary>
        private void PrintSafeDocument( Due_OrderManDevice device , Due_DocumentType tipo , ListinoPietanze listino ) {
            if ( !ComandaManager.PrintOrder( device , true ) ) {
                throw new Due_OrderManException( GetLocalizedString( "StampaDocumento.Error6" ) );
            }
            Comanda reloadedComanda = device.Comanda;
            String msg;
            if ( !WaitForPrintableDocument( device , tipo , ref reloadedComanda , device.Tavolo , listino , out msg ) ) {
                throw new Due_OrderManException( msg );
            }
            device.Comanda = reloadedComanda;
            SendDocument( device , tipo );
        }

        /// <summary>
        /// Prints the document of a recovered pre-bill: the order is already printed, so the document request is sent at once
        /// </summary>
        public void PrintRecoveredDocument( Due_OrderManDevice device , Due_DocumentType tipo ) {
            if ( device == null ) {
                throw new ArgumentNullException( "device" , "Cannot Print Document for a null device" );
            }
            device.JustFreedTable = null;
            SendDocument( device , tipo );
        }

        private void SendDocument( Due_OrderManDevice device , Due_DocumentType tipo ) {
            Tavolo tavolo = device.Tavolo;
            RalvaRioReceivedPaymentsList receivedMoney = (RalvaRioReceivedPaymentsList)device.PropertyBag[ "PendingReceivedMoney" ];
            String receivedMoneyMessage = (
                ( receivedMoney != null && receivedMoney.Count > 0 ) ?
                    receivedMoney.ToCsv()
                :
                    String.Empty
            );
            ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(
                tavolo.GetId() ,
                device.Sala.GetId() ,
                Due_PrinterServerMessages.PRINT_DOCUMENT_COMMAND ,
                receivedMoneyMessage ,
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
            device.PropertyBag[ "PendingReceivedMoney" ] = null;
            if ( TablesFreeingDocumentsTypes.Contains( tipo.ID ) ) {
                DAL.SbloccaTavolo( tavolo );
                device.JustFreedTable = tavolo;
            }
            Notifier.NotifyClients();
        }
    }
}

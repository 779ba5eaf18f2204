/*
 * Contract for posting messages to the printer server, either waiting for the server to pick them
 * up or returning at once, and for polling that state by message ID.
 */
using System;

namespace Due.EasyPos.PrinterServer
{
    public interface Due_IPrinterServerMessagesSpooler
    {
        /// <summary>
        /// The two TimeSpans bound the wait from below and above, and throwOnTimeout chooses
        /// between an exception and a normal return.
        /// </summary>
        long SendMessageToServerWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente, TimeSpan minWaitSyncMode, TimeSpan maxWaitSyncMode, bool throwOnTimeout);
        long SendMessageToServerNoWaitMessageProcessing(int idTavolo, int idSala, string tipoMessaggio, string testoMessaggio, string messaggio1, string messaggio2, string utenteMittente, string utenteDestinatario, string ipMittente, string ipDestinatario, string idStampanti, bool stampaCompleta, int idUtente);
        bool IsMessageSpooledByServer(long idMessaggio);
    }
}

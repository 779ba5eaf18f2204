/*
 * Probes receipt printers over TCP and queries the Windows print system to judge readiness and job
 * outcome. checkStatus and returnFirstAvailablePrinter connect to each EthernetPrinter in a
 * TestPolicy, send a three-byte query and read the first reply byte. checkStatus turns that byte
 * into one Status per printer, while returnFirstAvailablePrinter returns the first printer whose
 * reply is accepted. performCheck looks up a spooler job by queue name and job id, runs
 * checkStatus for most job states, and folds the first Status into a JobStatus. getSystemPrinters
 * lists installed printers through WMI.
 */
using System;
using System.Linq;
using System.Text;
using System.Net.Sockets;
using System.Collections;
using System.IO;
using EscPosManager.Entities;
using System.Printing;
using System.Management;

namespace EscPosManager.Logic
{
    public class PrinterTester
    {
        private object isDebug = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\SELVARIO\\DUE\\Options", "LoggerDebug", "0");

        /// <summary>
        /// Runs a WMI query over Win32_Printer and copies six properties of each result into a
        /// SystemPrinter. Any failure, even partway through, is swallowed, so the caller gets
        /// whatever was added so far, possibly an empty list.
        /// </summary>
        public static ArrayList getSystemPrinters()
        {
            ArrayList listaStampanti = new ArrayList();
            try
            {
                ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT Name,DriverName,Default,RawOnly,Network,Local from Win32_Printer");
                foreach (ManagementBaseObject Printer in searcher.Get())
                {
                    SystemPrinter stampante = new SystemPrinter();
                    stampante.Name = Printer.GetPropertyValue("Name") as String;
                    stampante.DriverName = Printer.GetPropertyValue("DriverName") as String;
                    // Convert.ToBoolean turns a null property value into false, so a missing flag
                    // reads as false.
                    stampante.IsDefault = Convert.ToBoolean(Printer.GetPropertyValue("Default"));
                    stampante.IsRawOnly = Convert.ToBoolean(Printer.GetPropertyValue("RawOnly"));
                    stampante.IsNetPrinter = Convert.ToBoolean(Printer.GetPropertyValue("Network"));
                    stampante.IsLocal = Convert.ToBoolean(Printer.GetPropertyValue("Local"));
                    listaStampanti.Add(stampante);
                }
            }
            catch (Exception ex)
            {
    
            }
            return listaStampanti;
        }

        /// <summary>
        /// Tries printers in list order, making RetriesNumber + 1 connection attempts per printer.
        /// It returns the first printer that connects and gives an accepted reply, or null when
        /// none does. Example: RetriesNumber 2 with SleepTime 1 allows up to three one-second
        /// attempts per printer.
        /// </summary>
        public EthernetPrinter returnFirstAvailablePrinter(TestPolicy policy)
        {
            TcpClient socket = null;

            ArrayList listaStampanti = policy.Printer;
            short numeroTentativi = policy.RetriesNumber;
            // SleepTime is in seconds and becomes the millisecond connect wait, so 3 gives 3000.
            int sleepTime = policy.SleepTime * 1000;
            foreach (EthernetPrinter currentPrinter in listaStampanti)
            {
                for (int numeroTentativo = 0; numeroTentativo <= numeroTentativi; numeroTentativo++)
                { 
                    if (socket != null) socket.Close();
                    socket = new TcpClient();
                    socket.ExclusiveAddressUse = false;
                    // Convert.ToInt16 throws for a non-numeric port or one above 32767, and
                    // nothing in this method catches it.
                    IAsyncResult socketResult = socket.BeginConnect(currentPrinter.IP, Convert.ToInt16(currentPrinter.Port), null, null);
                    // Not connected when the connection has not completed within the wait or was
                    // refused, and that attempt is then simply repeated.
                    bool connected = socketResult.AsyncWaitHandle.WaitOne(sleepTime) && socket.Connected;
                    Log("returnFirstAvailablePrinter: aperto socket verso la stampante " + currentPrinter.Name);
                    if (connected)
                    {
                        Socket socketPrinter = socket.Client;
                        // A three-byte query built from char codes 16, 4 and 4, sent as ASCII.
                        String command = ((char)16).ToString() + ((char)4).ToString() + ((char)4).ToString();
                        String esitoRicezione = null;
                        try
                        {
                            NetworkStream stream = socket.GetStream();
                            stream.ReadTimeout = 2000;
                            Byte[] data = System.Text.Encoding.ASCII.GetBytes(command);
                            stream.Write(data, 0, data.Length);
                            stream.Flush();
                            Byte[] bytesRead = new Byte[10025];
                            // Only the first byte of the reply is inspected. If the read returns
                            // nothing, that byte stays zero and falls to the default branch.
                            // A printer that does not answer in time is tried again.
                            try
                            {
                                stream.Read(bytesRead, 0, Math.Min(bytesRead.Length, socket.ReceiveBufferSize));
                            }
                            catch (Exception er)
                            {
                                try
                                {
                                    stream.Close();
                                }
                                catch (Exception) { }
                                continue;
                            }
                            esitoRicezione = System.Text.Encoding.ASCII.GetString(bytesRead);
                            char carattere = Convert.ToChar(esitoRicezione.Substring(0, 1));
                            int esitoRealTime = (int)Convert.ToByte(carattere);
                            Log("returnFirstAvailablePrinter: ricevuto status " + esitoRealTime + " dalla stampante " + currentPrinter.Name);
                            // Reply bytes 18 and 30 keep the attempt as a success. Any other byte
                            // clears esitoRicezione so the next attempt is made.
                            switch (esitoRealTime)
                            {
                                case 18:
                                    break;
                                case 30:
                                    break;
                                default:
                                    esitoRicezione = null;
                                    break;
                            }
                            stream.Close();
                            try
                            {
                                socket.EndConnect(socketResult);
                            }
                            catch (Exception er)
                            {

                            }
                        }
                        catch (Exception exp)
                        {
                            esitoRicezione = null;
                        }
                        // A non-null esitoRicezione ends the whole search with this printer.
                        if (esitoRicezione != null)
                        {
                            socket.Close();
                            return currentPrinter;
                        }
                        else
                        {
                            continue;
                        }
                    }
                }
            }
            if (socket != null) socket.Close();

            return null;
        }

        /// <summary>
        /// Produces at most one Status per printer, in list order, from up to RetriesNumber + 1
        /// attempts. Failing to connect on every attempt gives code 48 with IsInPermanentError set,
        /// while a read timeout gives code 60 at once without retrying. Otherwise the reply byte is
        /// mapped by the switch below. A reply of 18 ends the attempts early, other replies are
        /// retried, and only the last attempt's result is kept.
        /// </summary>
        public ArrayList checkStatus(TestPolicy policy)
        {
            TcpClient socket = null;

            ArrayList listaStampanti = policy.Printer;
            ArrayList listaEsiti = new ArrayList();
            short numeroTentativi = policy.RetriesNumber;
            int sleepTime = policy.SleepTime * 1000;
            foreach (EthernetPrinter currentPrinter in listaStampanti)
            {
                Status esito = new Status();
                // Printers without a Name get a fixed label, so PrinterName is never null.
                esito.PrinterName = currentPrinter.Name != null ? currentPrinter.Name : "<Nome non disponibile>";
                for (int numeroTentativo = 0; numeroTentativo <= numeroTentativi; numeroTentativo++)
                {
                    if (socket != null) socket.Close();
                    socket = new TcpClient();
                    socket.ExclusiveAddressUse = false;
                    // This Log call sits outside any try, so if the log file cannot be opened the
                    // exception leaves checkStatus.
                    Log("checkStatus -> connecting...");
                    IAsyncResult socketResult = socket.BeginConnect(currentPrinter.IP, Convert.ToInt16(currentPrinter.Port), null, null);
                    bool connected = socketResult.AsyncWaitHandle.WaitOne(sleepTime) && socket.Connected;
                    Log("checkStatus -> socket connected: " + connected);
                    if (!connected)
                    {
                        // Only a failure on the final attempt is recorded, and earlier failures
                        // move on to the next attempt.
                        if (numeroTentativo == numeroTentativi)
                        {
                            esito.IsAvailable = false;
                            esito.IsInPermanentError = true;
                            esito.ErrorCode = 48;
                            esito.ErrorMessage = "stampante offline";
                            listaEsiti.Add(esito);
                            break;
                        }
                        else
                        {
                            continue;
                        }
                    }
                    else
                    {
                        Socket socketPrinter = socket.Client;
                        String command = ((char)16).ToString() + ((char)4).ToString() + ((char)4).ToString();
                        String esitoRicezione = null;
                        try
                        {
                            NetworkStream stream = socket.GetStream();
                            // Bounds the wait for the reply to 4000 ms. A timeout throws into the
                            // inner catch below.
                            stream.ReadTimeout = 4000;
                            Byte[] data = System.Text.Encoding.ASCII.GetBytes(command);
                            stream.Write(data, 0, data.Length);
                            stream.Flush();
                            Log("checkStatus -> Inviato comando di check status alla stampante.");
                            Byte[] bytesRead = new Byte[10025];
                            try
                            {
                                stream.Read(bytesRead, 0, Math.Min(bytesRead.Length, socket.ReceiveBufferSize));
                            }
                            catch (Exception er)
                            {
                                // A failed read marks the printer unavailable but not permanently,
                                // with code 60. It stops trying this printer even if attempts
                                // remain.
                                esito.IsAvailable = false;
                                esito.IsInPermanentError = false;
                                esito.ErrorCode = 60;
                                esito.ErrorMessage = "la stampante non risponde...";

                                try
                                {
                                    stream.Close();
                                }
                                catch (Exception exper)
                                {
                                }
                                listaEsiti.Add(esito);
                                break;
                            }
                            esitoRicezione = System.Text.Encoding.ASCII.GetString(bytesRead);
                            char carattere = Convert.ToChar(esitoRicezione.Substring(0, 1));
                            byte esitoRealTime = Convert.ToByte(carattere);
                            Log("checkStatus -> Ritorno dalla stampante: " + esitoRealTime);
                            // Every known failure reply and every unknown byte is stored as
                            // ErrorCode. Only 18 sets ErrorCode back to -1. 18 and 30 mark the
                            // printer available, which performCheck reads as printed, and 30 still
                            // sets a code. Example: reply 126 gives IsAvailable false, ErrorCode 126 and
                            // the message "carta esaurita".
                            switch (esitoRealTime)
                            {
                                case 18:
                                    esito.IsAvailable = true;
                                    esito.IsInPermanentError = false;
                                    esito.ErrorCode = -1;
                                    esito.ErrorMessage = "";
                                    break;
                                case 114: 
                                    esito.IsAvailable = false;
                                    esito.IsInPermanentError = false;
                                    esito.ErrorCode = 114;
                                    esito.ErrorMessage = "coperchio aperto";
                                    break;
                                case 60:
                                    esito.IsAvailable = false;
                                    esito.IsInPermanentError = false;
                                    esito.ErrorCode = 60;
                                    esito.ErrorMessage = "coperchio aperto e fine carta";
                                    break;
                                case 126:
                                    esito.IsAvailable = false;
                                    esito.IsInPermanentError = false;
                                    esito.ErrorCode = 126;
                                    esito.ErrorMessage = "carta esaurita";
                                    break;
                                case 48: 
                                    esito.IsAvailable = false;
                                    esito.IsInPermanentError = true;
                                    esito.ErrorCode = 48;
                                    esito.ErrorMessage = "stampante offline";
                                    break;
                                case 30:
                                    esito.IsAvailable = true;
                                    esito.IsInPermanentError = false;
                                    esito.ErrorCode = 30;
                                    esito.ErrorMessage = "carta quasi esaurita";
                                    break;
                                // Unknown bytes count as permanent errors, and the raw byte is
                                // kept as the code.
                                default: 
                                    esito.IsAvailable = false;
                                    esito.IsInPermanentError = true;
                                    esito.ErrorCode = esitoRealTime;
                                    esito.ErrorMessage = "errore sconosciuto";
                                    break;
                            }
                            stream.Close();
                            try
                            {
                                socket.EndConnect(socketResult);
                            }
                            catch (Exception er)
                            {
                            }

                            // 18 is recorded immediately, and any other reply only on the last
                            // attempt. So with RetriesNumber 2, a printer replying 126 is asked
                            // three times before its Status is added.
                            if (esitoRealTime == 18)
                            {
                                listaEsiti.Add(esito);
                                break;
                            }
                            else
                            {
                                if (esitoRealTime != 18 && numeroTentativo == numeroTentativi)
                                {
                                    listaEsiti.Add(esito);
                                    break;
                                }
                            }
                        }
                        catch (Exception exp)
                        {
                            // The exception is logged and the attempt loop carries on. On the last
                            // attempt the printer is recorded offline, as when it cannot connect.
                            esitoRicezione = exp.Message;
                            Log("Errore nel metodo checkStatus: " + (exp.InnerException != null ? exp.InnerException : exp).StackTrace);
                            if (numeroTentativo == numeroTentativi)
                            {
                                esito.IsAvailable = false;
                                esito.IsInPermanentError = true;
                                esito.ErrorCode = 48;
                                esito.ErrorMessage = "stampante offline";
                                listaEsiti.Add(esito);
                            }
                        }
                    }
                }
            }
            if (socket != null) socket.Close();

            return listaEsiti;
        }

        /// <summary>
        /// args must be a JobPolicy, since the monitoring loops pass the BackgroundWorker argument
        /// straight through. The printer's Name is the queue name and JobID the job id on the local
        /// print server. The returned JobStatus keeps ErrorCode -1 and Printed false whenever no
        /// verdict is reached, and the loops read that as a reason to keep polling.
        /// </summary>
        public JobStatus performCheck(object args)
        {
            JobPolicy policy = (JobPolicy)(args);
            JobStatus status = new JobStatus();
            status.PrinterName = policy.Printer.Name;
            status.IDJob = policy.JobID;
            ArrayList esiti = new ArrayList();
            // A one-printer TestPolicy with default settings, RetriesNumber 0 and SleepTime 1, so
            // checkStatus makes a single attempt with a one-second connect wait.
            TestPolicy testPolicy = new TestPolicy();
            testPolicy.Printer = new ArrayList();
            testPolicy.Printer.Add(policy.Printer);
            try
            {
                PrintServer server = new PrintServer();
                PrintQueue queue = server.GetPrintQueue(status.PrinterName);
                // If the job cannot be found, for instance because it has left the queue, an
                // exception reaches the catch below. esiti then stays empty and this round gives
                // no verdict.
                PrintSystemJobInfo job = queue.GetJob(status.IDJob);
                // PrintJobStatus is a flag set and the switch matches exact values only. A
                // combination such as Printing together with Spooling hits no case and gives no
                // verdict.
                switch (job.JobStatus)
                {
                    case PrintJobStatus.None:
                        esiti = this.checkStatus(testPolicy);
                        break;
                    case PrintJobStatus.Printing:
                        esiti = this.checkStatus(testPolicy);
                        // While the job is printing or spooling, cleanResult drops a ready reply,
                        // so only a printer fault can end monitoring early.
                        esiti = cleanResult(esiti);
                        break;
                    case PrintJobStatus.Spooling:
                        esiti = this.checkStatus(testPolicy);
                        esiti = cleanResult(esiti);
                        break;
                    case PrintJobStatus.Error:
                        // Spooler-reported faults set the verdict directly without contacting the
                        // printer. Their ErrorCode is above -1, so the monitoring loops stop.
                        status.Printed = false;
                        status.ErrorCode = 2;
                        status.ErrorMessage = "stampa in errore";
                        break;
                    case PrintJobStatus.Offline:
                        status.Printed = false;
                        status.ErrorCode = 48;
                        status.ErrorMessage = "stampante offline";
                        break;
                    case PrintJobStatus.PaperOut:
                        status.Printed = false;
                        status.ErrorCode = 126;
                        status.ErrorMessage = "carta esaurita";
                        break;
                    // Paused and Blocked give no verdict, so monitoring keeps polling.
                    case PrintJobStatus.Paused:
                        break;
                    case PrintJobStatus.Blocked:
                        break;
                    case PrintJobStatus.Completed:
                        esiti = this.checkStatus(testPolicy);
                        break;
                    case PrintJobStatus.Printed:
                        esiti = this.checkStatus(testPolicy);
                        break;
                    case PrintJobStatus.Retained:
                        esiti = this.checkStatus(testPolicy);
                        break;
                }
            }
            catch (Exception er)
            {
                Log("Errore nel metodo performCheck: " + (er.InnerException != null ? er.InnerException : er).StackTrace);
            }

            // The first Status decides the outcome: Printed is true when checkStatus marked the
            // printer available, with its code. Example: reply 30 yields ErrorCode 30 and Printed
            // true, and a printer that hangs up without a reply gives ErrorCode 0 and Printed false.
            if (esiti.Count > 0)
            {
                Status esito = (Status)esiti[0];
                status.ErrorCode = esito.ErrorCode;
                status.ErrorMessage = esito.ErrorMessage;
                status.Printed = esito.IsAvailable;
                Log("Popolato oggetto per il ritorno -> printed: " + status.Printed + ", errorCode: " + status.ErrorCode);
            }

            return status;
        }

        /// <summary>
        /// Keeps the list only when its first Status marks the printer unavailable, and otherwise
        /// returns an empty list. For an empty input, esiti[0] throws and the default Status, which
        /// is available, is kept, so an empty list comes back.
        /// </summary>
        private ArrayList cleanResult(ArrayList esiti)
        {
            Status esito = new Status();
            try
            {
                esito = (Status)esiti[0];
            }
            catch (Exception er)
            {
            }

            if (!esito.IsAvailable)
            {
                return esiti;
            }
            return new ArrayList();
        }

        /// <summary>
        /// When the registry value LoggerDebug is "1", appends a timestamped entry to a fixed log
        /// file, opening and closing it on each call. File.AppendText creates the file but throws
        /// if its folder does not exist.
        /// </summary>
        private void Log(string logMessage)
        {
            if (!"1".Equals(isDebug))
            {
                return;
            }
            using (StreamWriter w = File.AppendText("c:\\selvaRio\\EscPosManager.log"))
            {
                w.Write("\r\nLog Entry : ");
                w.WriteLine("{0} {1}", DateTime.Now.ToLongTimeString(),
                    DateTime.Now.ToLongDateString());
                w.WriteLine("  :");
                w.WriteLine("  :{0}", logMessage);
                w.WriteLine("-------------------------------");
            }
        }
    }
}

/*
 * Checks network receipt printers by opening a TCP connection, sending a three-byte status request
 * and classifying the first reply byte, and lists the printers Windows knows through a WMI query.
 * returnFirstAvailablePrinter walks the policy's printers in order and stops at the first that
 * answers with an accepted status, while checkStatus builds one Status per printer with retries.
 * performCheck combines the spooler's view of a job, read through System.Printing, with a
 * checkStatus call on that job's printer and folds the first result into a JobStatus. Log appends
 * to a file only when a registry flag is set.
 */
using System.Net.Sockets;
using EscPosManager.Entities;
using System.Collections;
using System;
using System.Printing;
using System.Diagnostics;
using System.IO;

namespace EscPosManager.Logic
{
    public class PrinterTester
    {
        /// <summary>
        /// Read from the registry once per instance; Log writes only when this is the string "1",
        /// and GetValue yields the default "0" when the value is absent.
        /// </summary>
        private object isDebug = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\SELVARIO\\DUE\\Options", "LoggerDebug", "0");

        #region "Public struct"
        /// <summary>
        /// Queries WMI's Win32_Printer class and copies six properties of each printer into a
        /// SystemPrinter. Any failure, even midway through the enumeration, is swallowed, so the
        /// caller gets the printers collected up to that point, possibly an empty list.
        /// </summary>
        public static ArrayList getSystemPrinters()
        {
            ArrayList printer = new ArrayList();
            try
            {
                System.Management.ManagementObjectSearcher searcher = new System.Management.ManagementObjectSearcher("SELECT Name,DriverName,Default,RawOnly,Network,Local from Win32_Printer");
                foreach (System.Management.ManagementObject p in searcher.Get())
                {
                    SystemPrinter sp = new SystemPrinter();
                    sp.Name = p.GetPropertyValue("Name") as string;
                    sp.DriverName = p.GetPropertyValue("DriverName") as string;
                    // Convert.ToBoolean turns a null property value into false, so a printer
                    // lacking one of these flags reports it as off.
                    sp.IsDefault = Convert.ToBoolean(p.GetPropertyValue("Default"));
                    sp.IsRawOnly = Convert.ToBoolean(p.GetPropertyValue("RawOnly"));
                    sp.IsNetPrinter = Convert.ToBoolean(p.GetPropertyValue("Network"));
                    sp.IsLocal = Convert.ToBoolean(p.GetPropertyValue("Local"));
                    printer.Add(sp);
                }
            }
            catch (Exception) { }
            return printer;
        }
        #endregion

        #region "Public methods"
        /**
         * Viene controllato ogni host presente
         * per identificare la disponibilità di una stampante.
         */
        public EthernetPrinter returnFirstAvailablePrinter(TestPolicy policy)
        {
            // One client is reused across all printers and attempts: each attempt closes the
            // previous connection first, and it is closed again before either return.
            TcpClient client = null;
            ArrayList pObj = policy.Printer;
            short retries = policy.RetriesNumber;
            // Connect wait in milliseconds; SleepTime 1 gives 1000.
            int waitFor = policy.SleepTime * 1000;
            foreach (EthernetPrinter p in pObj)
            {
                // Makes RetriesNumber + 1 attempts per printer, e.g. RetriesNumber 2 gives
                // attempts 0, 1 and 2.
                for (int i = 0; i <= retries; i++)
                {
                    if (client != null) client.Close();
                    client = new TcpClient();
                    client.ExclusiveAddressUse = false;
                    IAsyncResult result = client.BeginConnect(p.IP, Convert.ToInt16(p.Port), null, null);
                    // Waits up to waitFor ms for the asynchronous connect; on timeout success is
                    // false and the loop moves straight to the next attempt.
                    bool success = result.AsyncWaitHandle.WaitOne(waitFor);
                    Log("returnFirstAvailablePrinter: aperto socket verso la stampante " + p.Name);
                    if (success)
                    {
                        // The three control bytes 16, 4, 4 form the status request; checkStatus
                        // sends the same sequence.
                        String cmd = Char.ConvertFromUtf32(16) + Char.ConvertFromUtf32(4) + Char.ConvertFromUtf32(4);
                        String ret = null;
                        try
                        {
                            NetworkStream stream = client.GetStream();
                            // A printer that accepts the connection but never answers makes Read
                            // throw after 2000 ms instead of blocking the loop.
                            stream.ReadTimeout = 2000;
                            //write command to stream
                            Byte[] data = System.Text.Encoding.ASCII.GetBytes(cmd);
                            stream.Write(data, 0, data.Length);
                            stream.Flush();
                            //read response
                            data = new Byte[10025];
                            try
                            {
                                // Only the first byte of the reply is inspected; the byte count is
                                // not used.
                                Int32 bytes = stream.Read(data, 0, data.Length);
                            }
                            catch (Exception)
                            {
                                try
                                {
                                    stream.Close();
                                }
                                catch (Exception) { }
                                try
                                {
                                    client.EndConnect(result);
                                }
                                catch (Exception) { }
                                ret = null;
                                // A failed read abandons this attempt and goes on to the next
                                // retry for the same printer.
                                continue;
                            }
                            ret = System.Text.Encoding.ASCII.GetString(data);
                            // The first reply character becomes the status byte. If Read returned
                            // nothing, data[0] is still 0, so index is 0 and falls to the default
                            // branch; ASCII decoding also turns any byte above 127 into '?', which
                            // is 63.
                            byte index = Convert.ToByte(Convert.ToChar(ret.Substring(0, 1)));
                            Log("returnFirstAvailablePrinter: ricevuto status " + index + " dalla stampante " + p.Name);
                            // Only 18 (no error) and 30 (paper nearly out), as described in
                            // checkStatus, count as available; any other status clears ret so this
                            // attempt fails.
                            switch (index)
                            {
                                case 18:
                                    break;
                                case 30:
                                    break;
                                default:
                                    ret = null;
                                    break;
                            }

                            stream.Close();
                            try
                            {
                                client.EndConnect(result);
                            }
                            catch (Exception) { }
                        }
                        catch (Exception e)
                        {
                            // Any other failure on the stream is logged and treated as a failed
                            // attempt.
                            ret = null;
                            Log("Errore nel metodo returnFirstAvailablePrinter: " + (e.InnerException ?? e).StackTrace);
                        }
                        // The first printer in list order that gives an accepted status wins;
                        // later printers are never contacted.
                        if (ret != null)
                        {
                            client.Close();
                            return p;
                        }
                    }
                }
            }
            if (client != null) client.Close();
            // Null when every attempt on every printer failed or returned another status, and also
            // for an empty printer list.
            return null;
        }

        //CONSIGLIABILE
        /**
         * Viene controllata, per contingenza, solo se è disponibile 
         * almeno una delle stampanti presenti.
         * Ritorna esito di tutte le stampanti.
         */
        public ArrayList checkStatus(TestPolicy policy)
        {
            // For a RetriesNumber of zero or more this yields exactly one Status per printer, in
            // the policy's order: every exit path on the last attempt adds it, and earlier
            // attempts add it only on a read failure or status 18. With a negative RetriesNumber
            // the inner loop never runs and no entries are added.
            TcpClient client = null;
            ArrayList pObj = policy.Printer;
            ArrayList result = new ArrayList();
            short retries = policy.RetriesNumber;
            int waitFor = policy.SleepTime * 1000;
            foreach (EthernetPrinter p in pObj)
            {
                // One Status object per printer; retries overwrite its fields before it is added
                // once.
                Status status = new Status();
                // Falls back to a placeholder name so every entry carries a label.
                status.PrinterName = p.Name != null ? p.Name : "<Nome non disponibile>";
                for (int i = 0; i <= retries; i++)
                {
                    if (client != null) client.Close();
                    client = new TcpClient();
                    client.ExclusiveAddressUse = false;
                    Log("checkStatus -> connessione alla stampante " + p.Name);
                    IAsyncResult res = client.BeginConnect(p.IP, Convert.ToInt16(p.Port), null, null);
                    bool success = res.AsyncWaitHandle.WaitOne(waitFor);
                    Log("checkStatus -> stato socket verso la stampante '" + p.Name + "': " + success.ToString());
                    if (!success)
                    {
                        // A connect timeout is retried; only the last one records the printer as
                        // offline with code 48 and a permanent error.
                        if (i == retries)
                        {
                            status.IsAvailable = false;
                            status.IsInPermanentError = true;
                            status.ErrorCode = 48;
                            status.ErrorMessage = "stampante offline";
                            result.Add(status);
                            break;
                        }
                        continue;
                    }
                    String cmd = Char.ConvertFromUtf32(16) + Char.ConvertFromUtf32(4) + Char.ConvertFromUtf32(4);
                    try
                    {
                        NetworkStream stream = client.GetStream();
                        stream.ReadTimeout = 2000;
                        //write command to stream
                        Byte[] data = System.Text.Encoding.ASCII.GetBytes(cmd);
                        stream.Write(data, 0, data.Length);
                        stream.Flush();
                        Log("checkStatus -> Inviato comando di check status alla stampante " + p.Name);
                        //read response
                        data = new Byte[10025];
                        try
                        {
                            // A read failure is recorded as code 60, not permanent, and ends this
                            // printer's checks at once without using the remaining retries.
                            Int32 bytes = stream.Read(data, 0, data.Length);
                        }
                        catch (Exception exc)
                        {
                            status.IsAvailable = false;
                            status.IsInPermanentError = false;
                            status.ErrorCode = 60;
                            status.ErrorMessage = "la stampante non risponde...";
                            try
                            {
                                stream.Close();
                            }
                            catch (Exception) { }
                            try
                            {
                                client.EndConnect(res);
                            }
                            catch (Exception) { }
                            result.Add(status);
                            break;
                        }
                        String ret = System.Text.Encoding.ASCII.GetString(data);
                        byte index = Convert.ToByte(Convert.ToChar(ret.Substring(0, 1)));
                        Log("checkStatus -> Ritorno dalla stampante '" + p.Name + "': " + index);
                        switch (index)
                        {
                            case 18:
                                    /* 
                                     * 0x12 : Any of the following
                                     * - No error.
                                     * - Online (always selected)
                                     * - Drawer is closed.
                                     * - Cover is closed.
                                     * - Drawer kick-out connector pin 3 is “L”.
                                     * - Printing is not pausing.
                                     * - No error occurs in the printer*;
                                     * USCITO DAL LOOP
                                     */
                                status.IsAvailable = true;
                                status.IsInPermanentError = false;
                                // -1 marks no error; the managers' polling loops treat any
                                // ErrorCode above -1 as a final result.
                                status.ErrorCode = -1;
                                status.ErrorMessage = "";
                                break;
                            case 114:
                                /*
                                * 0x72 : Any of the following
                                * - Cover is open.
                                * - Printer is online.
                                * - Drawer is open.
                                * - Drawer kick-out connector pin 3 is “L”.
                                * - Printing is pausing.
                                * - No printer error has occurred.*
                                */
                                status.IsAvailable = false;
                                status.IsInPermanentError = false;
                                status.ErrorCode = 114;
                                status.ErrorMessage = "coperchio aperto";
                                break;
                             case 60:
                                /*
                                * 0x3C : Any of the following
                                * -Cover is open. 
                                * - Printer is online.
                                * - No printer error has occurred.
                                * - The printer paper has ended.*
                                */
                                status.IsAvailable = false;
                                status.IsInPermanentError = false;
                                status.ErrorCode = 60;
                                status.ErrorMessage = "coperchio aperto e fine carta";
                                break;
                            case 126:
                                /*
                                * 0x7E : Any of the following
                                * - Drawer is open.
                                * - Printer is online.
                                * - Drawer kick-out connector pin 3 is “L”.
                                * - Printing is pausing.
                                * - No printer error has occurred.
                                * - The printer paper has ended.**
                                */
                                status.IsAvailable = false;
                                status.IsInPermanentError = false;
                                status.ErrorCode = 126;
                                status.ErrorMessage = "carta esaurita";
                                break;
                            case 48:
                                /*
                                 * 0x30 	Any of the following
                                    - Printer is offline.
                                    - Drawer is closed.
                                    - Cover is closed.
                                    - Drawer kick-out connector pin 3 is “L”.
                                    - Printing is not pausing.
                                    - No printer error has occurred.*
                                 */
                                status.IsAvailable = false;
                                status.IsInPermanentError = true;
                                status.ErrorCode = 48;
                                status.ErrorMessage = "stampante offline";
                                break;
                            case 30:
                                /* 
                                 * 0x1E Any of the following
                                    - Printer is online.
                                    - Drawer is closed.
                                    - Cover is closed.
                                    - Drawer kick-out connector pin 3 is “L”.
                                    - Printing is not pausing.
                                    - The printer is ended (fixed by the QA Switch ON).*
                                 */
                                status.IsAvailable = true;
                                // Paper nearly out still counts as available, but unlike 18 it
                                // does not end the retry loop early.
                                status.IsInPermanentError = false;
                                status.ErrorCode = 30;
                                status.ErrorMessage = "carta quasi esaurita";
                                break;
                            default:
                                status.IsAvailable = false;
                                status.IsInPermanentError = true;
                                // An unrecognised status byte is passed through as the code, e.g.
                                // a reply byte of 22 gives ErrorCode 22 with a permanent error.
                                status.ErrorCode = index;
                                status.ErrorMessage = "errore sconosciuto";
                                break;
                        }

                        stream.Close();
                        try
                        {
                            client.EndConnect(res);
                        }
                        catch (Exception) { }
                        // The condition reduces to index == 18 or the last attempt. Example with
                        // RetriesNumber 2 and replies 30, 30, 30: the first two results are
                        // overwritten and the third is added with code 30 and IsAvailable true; a
                        // reply of 18 on any attempt is added at once.
                        if (index == 18 || (index != 18 && i == retries))//sono all'ultimo giro utile... aggiungo...
                        {
                            result.Add(status);
                            break;
                        }
                    }
                    catch (Exception ex)
                    {
                        String m = ex.Message;
                        Log("Errore nel metodo checkStatus: " + (ex.InnerException ?? ex).StackTrace);
                        // Before the last attempt the loop simply retries; on the last one the
                        // printer is reported offline with code 48.
                        if (i == retries)
                        {
                            status.IsAvailable = false;
                            status.IsInPermanentError = true;
                            status.ErrorCode = 48;
                            status.ErrorMessage = "stampante offline";
                            result.Add(status);
                        }
                    }
                }
            }
            // Closes the connection left over from the final attempt.
            if (client != null) client.Close();
            return result;
        }

        /// <summary>
        /// Checks one job: looks up its state in the local spooler and, for most states, probes the
        /// job's printer directly, copying the first probe result into the returned JobStatus. The
        /// managers call it repeatedly from their background loops; args must be a JobPolicy.
        /// </summary>
        public JobStatus performCheck(object args)
        {
            JobPolicy policy = (JobPolicy)args;
            JobStatus ret = new JobStatus();
            // The printer name serves both as the print queue name for the spooler lookup and as
            // the label in the result.
            ret.PrinterName = policy.Printer.Name;
            ret.IDJob = policy.JobID;
            ArrayList esiti = new ArrayList();
            // A single-printer probe with RetriesNumber left at 0 and SleepTime 1: one connection
            // attempt waiting up to 1000 ms, plus up to 2000 ms for the reply.
            TestPolicy tp = new TestPolicy();
            tp.Printer = new ArrayList();
            tp.Printer.Add(policy.Printer);
            try
            {
                // Any failure in the server, queue or job lookup is caught below, leaving esiti
                // empty and ret with only PrinterName and IDJob set by this method.
                PrintServer p = new PrintServer();
                PrintQueue q = p.GetPrintQueue(ret.PrinterName);
                PrintSystemJobInfo state = q.GetJob(ret.IDJob);
                Log("performCheck -> Job status: " + state.JobStatus + ", JobName: " + ret.JobName);
                // PrintJobStatus is a flags enum and this switch matches exact values, so a
                // combined state such as Printing together with another flag hits no case and
                // leaves ret as built above with esiti empty.
                switch (state.JobStatus)
                {
                    case PrintJobStatus.Completed:
                        esiti = checkStatus(tp);
                        break;
                    // Error, Offline and PaperOut set the result from the spooler alone; esiti
                    // stays empty, so these values are returned unchanged.
                    case PrintJobStatus.Error:
                        ret.Printed = false;
                        ret.ErrorCode = 2;
                        ret.ErrorMessage = "stampa in errore";
                        break;
                    case PrintJobStatus.Printed:
                        esiti = checkStatus(tp);
                        break;
                    // While the job is still printing or spooling, cleanResult discards a result
                    // showing an available printer, so only a real printer error ends the
                    // managers' polling early.
                    case PrintJobStatus.Printing:
                        esiti = checkStatus(tp);
                        esiti = cleanResult(esiti);
                        break;
                    case PrintJobStatus.Spooling:
                        esiti = checkStatus(tp);
                        esiti = cleanResult(esiti);
                        break;
                    case PrintJobStatus.None:
                        esiti = checkStatus(tp);
                        break;
                    case PrintJobStatus.Retained:
                        esiti = checkStatus(tp);
                        break;
                    case PrintJobStatus.Offline:
                        ret.Printed = false;
                        ret.ErrorCode = 48;
                        ret.ErrorMessage = "stampante offline";
                        break;
                    case PrintJobStatus.PaperOut:
                        ret.Printed = false;
                        ret.ErrorCode = 126;
                        ret.ErrorMessage = "carta esaurita";
                        break;
                    // Blocked changes nothing in ret.
                    case PrintJobStatus.Blocked:
                        break;
                }
            }
            catch (Exception e)
            {
                Log("Errore nel metodo performCheck: " + (e.InnerException ?? e).StackTrace);
            }
            // Only the first entry is read; with a single printer in tp there is at most one.
            // Example: a reply of 18 gives Printed true and ErrorCode -1.
            if (esiti.Count > 0)
            {
                Status esito = (Status)esiti[0];
                ret.ErrorCode = esito.ErrorCode;
                ret.ErrorMessage = esito.ErrorMessage;
                ret.Printed = esito.IsAvailable;
                Log("Popolato oggetto per il ritorno -> printed: " + ret.Printed.ToString() + ", errorCode: " + ret.ErrorCode);
            }
            return ret;
        }
        #endregion

        #region "Private methods"
        /**
         * Svuota il risultato se il primo esito non riporta un errore reale.
         */
        private ArrayList cleanResult(ArrayList esiti)
        {
            // Returns esiti unchanged when its first Status is not available, otherwise an empty
            // list. On an empty list the index throws, the exception is swallowed and s stays a
            // new Status, so the outcome then rests on that type's default IsAvailable.
            Status s = new Status();
            try
            {
                s = (Status)esiti[0];
            }
            catch (Exception) { }
            if (!s.IsAvailable)
                //c'è un errore reale! ritorno l'arrayList con l'errore!
                return esiti;
            return new ArrayList();
        }
        #endregion

        #region "Private only methods"
        /// <summary>
        /// Appends a timestamped block to a fixed log file, opening and closing the file on every
        /// call; when the flag is null or anything but "1", nothing is written.
        /// </summary>
        private void Log(String logMessage)
        {
            if (isDebug != null)
            {
                if ((String)isDebug == "1")
                {
                    using (StreamWriter w = System.IO.File.AppendText("c:\\selvaRio\\EscPosManager.log"))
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
        #endregion
    }
}

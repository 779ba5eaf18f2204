/*
 * Exposes printer listing, probing and asynchronous job monitoring to COM, delegating the checks
 * to one PrinterTester. monitorJob starts a BackgroundWorker that polls performCheck until the job
 * reaches a final status or its Ttl runs out, then stores the JobStatus in a sorted list keyed by
 * job name. Callers read finished results through ListaEsitiJobs and drop them with
 * removeJobFromList; both writers to the list take esitiLock.
 */
using System;
using System.Collections;
using EscPosManager.Entities;
using System.ComponentModel;
using EscPosManager.Logic;
using System.Printing;
using EscPosManager.Entities.Interfaces;
using System.Runtime.InteropServices;
using System.IO;
using Microsoft.Win32;
using System.Threading;

namespace EscPosManager
{
    [ComSourceInterfaces(typeof(IManager))]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [Guid("D72D9C25-5A9F-438B-8F26-E0F3B5A9A23C")]                       //Per il CompilerGeneratedID.
    public class Manager : IManager
    {
        private object isDebug = Registry.GetValue("HKEY_CURRENT_USER\\Software\\SELVARIO\\DUE\\Options", "LoggerDebug", "0");
        PrinterTester tester = new PrinterTester();
        /// <summary>
        /// Maps each job name to its latest final JobStatus; SortedList keeps the keys ordered.
        /// </summary>
        private SortedList listaEsitiJobs = new SortedList();
        private readonly object esitiLock = new object();
        public SortedList ListaEsitiJobs { get { return listaEsitiJobs; } set { listaEsitiJobs = value; } }

        public Manager()
        {
            
        }

        public ArrayList getWindowsPrinters()
        {
            return PrinterTester.getSystemPrinters();
        }

        /**
         * Viene controllato ogni host presente
         * per identificare la disponibilità di una stampante.
         */
        public EthernetPrinter returnFirstAvailablePrinter(TestPolicy policy)
        {
            return tester.returnFirstAvailablePrinter(policy);
        }

        //CONSIGLIABILE
        /**
         * Viene controllata, per contingenza, solo se è disponibile 
         * almeno una delle stampanti presenti.
         * Ritorna esito di tutte le stampanti.
         */
        public ArrayList checkStatus(TestPolicy policy)
        {
            return tester.checkStatus(policy);
        }
       
        public void monitorJob(JobPolicy policy)
        {
            monitor(policy);
        }

        /// <summary>
        /// Starts the worker and returns a new, empty JobStatus at once without waiting for it;
        /// monitorJob discards that value.
        /// </summary>
        private JobStatus monitor(JobPolicy policy)
        {
            JobStatus ret = new JobStatus();
            try
            {
                BackgroundWorker bw = new BackgroundWorker();
                bw.DoWork +=
                    new DoWorkEventHandler(bg_DoWork);
                bw.RunWorkerCompleted += new
                    RunWorkerCompletedEventHandler(bg_RunWorkerCompleted);
                object worker_args = policy;
                bw.RunWorkerAsync(worker_args);
            }
            catch (Exception e)
            {
                Log("Metodo monitor, ERRORE: " + e.InnerException.StackTrace);
            }
            return ret;
        }

        /// <summary>
        /// Does nothing; the outcome reaches callers only through listaEsitiJobs.
        /// </summary>
        protected void bg_RunWorkerCompleted(object sender,
            RunWorkerCompletedEventArgs e)
        {

        }

        protected void bg_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                BackgroundWorker worker = (BackgroundWorker)sender;
                JobPolicy policy = (JobPolicy)e.Argument;
                // Logging is wrapped so that a null Printer does not end the worker at this point.
                try
                {
                    Log("*** NUOVO JOB *** -> JobName: " + policy.JobName + ", printer: " + policy.Printer.Name);
                }
                catch (Exception)
                { }
                int ttl = policy.Ttl;
                DateTime start = DateTime.Now;
                // Ttl is in seconds, e.g. Ttl 30 stops polling about 30 s after start; Ttl 0 or
                // less sets no limit and the loop runs until a final status arrives.
                DateTime deadline = ttl > 0 ? start.AddSeconds(ttl) : start;
                while (true)
                {
                    JobStatus ret = tester.performCheck(e.Argument);
                    if (ret != null)
                    {
                        // A result is final once the job printed or any code above -1 was set,
                        // which includes the spooler-only codes 2, 48 and 126.
                        if (ret.Printed || ret.ErrorCode > -1)
                        {
                            // performCheck never sets JobName, and it is the key that manageEsiti
                            // stores under.
                            ret.JobName = policy.JobName;
                            ret.IDJob = policy.JobID;
                            ret.PrinterName = policy.Printer.Name;
                            manageEsiti(ret);
                            break;
                        }
                    }
                    // A 50 ms pause between polls; each poll can itself take seconds when connect
                    // and read timeouts are hit.
                    try
                    { Thread.Sleep(50); }
                    catch (Exception) { }
                    if (ttl > 0)
                    {
                        if (DateTime.Now.CompareTo(deadline) > 0)
                            break;
                    }
                }
            }
            catch (Exception exc)
            {
                Log("Metodo bg_DoWork. ERRORE: " + (exc.InnerException ?? exc).StackTrace);
            }
        }

        /**
         * Manages the statuses update
         */
        private void manageEsiti(JobStatus ret)
        {
            lock (esitiLock)
            {
                // SortedList.Add throws on an existing key, so an earlier result for the same job
                // name is removed first and replaced. A null JobName makes ContainsKey throw,
                // which bg_DoWork catches and logs.
                if (listaEsitiJobs.ContainsKey(ret.JobName))
                {
                    listaEsitiJobs.Remove(ret.JobName);
                }
                listaEsitiJobs.Add(ret.JobName, ret);
            }
        }

        /// <summary>
        /// Returns true only when an entry for that job name existed and was removed.
        /// </summary>
        public bool removeJobFromList(String job)
        {
            lock (esitiLock)
            {
                if (listaEsitiJobs.ContainsKey(job))
                {
                    listaEsitiJobs.Remove(job);
                    return true;
                }
            }
            return false;
        }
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
    }

}

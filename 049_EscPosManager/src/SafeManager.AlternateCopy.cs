/*
 * Provides the same printer probing and job monitoring as the COM-visible manager through a single
 * process-wide instance obtained from getManager. The static constructor creates that instance
 * once and the private constructor blocks any other. monitorJob hands the JobPolicy to a
 * BackgroundWorker whose loop polls performCheck every 200 ms and stores a final JobStatus under
 * the job name, replacing an older one; any exception in the worker is swallowed without logging.
 */
using System;
using System.Collections;
using EscPosManager.Entities;
using System.ComponentModel;
using EscPosManager.Logic;
using System.Printing;
using EscPosManager.Entities.Interfaces;
using Microsoft.Win32;
using System.Threading;

namespace EscPosManager
{
    public  class SafeManager
    {
        PrinterTester tester = new PrinterTester();
        
        /// <summary>
        /// Set once by the static constructor, which the runtime runs before first use, so
        /// getManager always returns this same instance.
        /// </summary>
        private static readonly SafeManager _manager;
        private SortedList listaEsitiJobs = new SortedList();
        private readonly object esitiLock = new object();

        public SortedList ListaEsitiJobs { get { return listaEsitiJobs; } set { listaEsitiJobs = value; } }

        static SafeManager()
        {
            _manager = new SafeManager();
        }

        private SafeManager()
        {
        }

        public static SafeManager getManager()
        {
            return _manager;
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
        /// Returns an empty JobStatus immediately; a failure while starting the worker is
        /// swallowed.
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
            catch (Exception)
            { }
            return ret;
        }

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
                int ttl = policy.Ttl;
                DateTime start = DateTime.Now;
                // The deadline is Ttl seconds after start; when Ttl is 0 or less its value does
                // not matter because the loop condition ignores it.
                DateTime deadline = ttl > 0 ? start.AddSeconds(ttl): System.DateTime.Now;
                // Runs at least one check, repeats while Ttl is 0 or less or the deadline has not
                // passed, and stops early once a result is final.
                do
                {
                    JobStatus ret = tester.performCheck(e.Argument);
                    if (ret != null)
                    {
                        if (ret.Printed || ret.ErrorCode > -1)
                        {
                            ret.JobName = policy.JobName;
                            ret.IDJob = policy.JobID;
                            ret.PrinterName = policy.Printer.Name;
                            manageEsiti(ret);
                            break;
                        }
                    }
                    try
                    { Thread.Sleep(200); }
                    catch (Exception) { }
                } while (ttl <= 0 || !(DateTime.Now > deadline));
            }
            catch (Exception)
            {
            }
        }

        /**
         * Manages the statuses update
         */
        private void manageEsiti(JobStatus ret)
        {
            // Remove comes before Add because SortedList.Add throws on a duplicate key; the lock
            // keeps concurrent workers from interleaving these steps.
            lock (esitiLock)
            {
                if (listaEsitiJobs.ContainsKey(ret.JobName))
                {
                    listaEsitiJobs.Remove(ret.JobName);
                }
                listaEsitiJobs.Add(ret.JobName, ret);
            }
        }

        /// <summary>
        /// Returns false when no result is stored under that name.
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
    }
}

/*
 * Offers the printer checks as one shared object and runs job monitoring on background threads.
 * getManager always returns the single instance built by the static constructor, so every caller
 * shares its PrinterTester and its result list. monitorJob starts a BackgroundWorker that calls
 * performCheck every 200 ms until a verdict arrives or the job's Ttl runs out. It then stores the
 * JobStatus under the job name. Callers read ListaEsitiJobs and drop entries with
 * removeJobFromList.
 */
using System;
using System.Collections.Generic;
using EscPosManager.Entities;
using System.Collections;
using EscPosManager.Logic;
using System.ComponentModel;
using System.Threading;
using System.IO;

namespace EscPosManager
{
    public class SafeManager
    {
        PrinterTester tester = new PrinterTester();
        /// <summary>
        /// Outcomes keyed by job name. Additions from workers and removals both go through
        /// locklist.
        /// </summary>
        SortedList listaEsitiJobs = new SortedList();
        private readonly object locklist = new object();
        public SortedList ListaEsitiJobs
        {
            set { listaEsitiJobs = value; }
            get { return listaEsitiJobs; }
        }

        private static readonly SafeManager _manager;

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

        public EthernetPrinter returnFirstAvailablePrinter(TestPolicy policy)
        {
            return tester.returnFirstAvailablePrinter(policy);
        }

        public ArrayList checkStatus(TestPolicy policy)
        {
            return tester.checkStatus(policy);
        }

        /// <summary>
        /// Returns as soon as the worker starts. The outcome appears later in ListaEsitiJobs, or
        /// never if the time limit passes first.
        /// </summary>
        public void monitorJob(JobPolicy policy)
        {
            monitor(policy);
        }

        private JobStatus monitor(JobPolicy policy)
        {
            JobStatus esito = new JobStatus();
            try
            {
                BackgroundWorker bg = new BackgroundWorker();
                // Hook up the event handles
                bg.DoWork += new DoWorkEventHandler(bg_DoWork);
                bg.RunWorkerCompleted += new RunWorkerCompletedEventHandler(bg_RunWorkerCompleted);
                // Start the work in the worker thread
                bg.RunWorkerAsync(policy);
            }
            catch (Exception ex)
            {
            }

            return esito;
        }

        protected void bg_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
        }

        /// <summary>
        /// Ttl is in seconds, and when it is zero or negative the loop runs until a verdict.
        /// Example: Ttl 5 keeps polling for about five seconds, each round being one performCheck
        /// plus a 200 ms pause. Any exception, such as a null Printer, ends the worker silently
        /// with nothing recorded.
        /// </summary>
        protected void bg_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                BackgroundWorker bg = (BackgroundWorker)sender;
                JobPolicy policy = (JobPolicy)(e.Argument);
                int ttl = policy.Ttl;
                DateTime now = DateTime.Now;
                DateTime end = (ttl > 0 ? now.AddSeconds(ttl) : DateTime.Now);

                do
                {

                    JobStatus esito = tester.performCheck(e.Argument);
                    if (esito != null)
                    {
                        // A verdict is Printed true or any ErrorCode above -1, which covers
                        // spooler errors as well as printer faults.
                        if (esito.Printed || esito.ErrorCode > -1)
                        {
                            esito.JobName = policy.JobName;
                            esito.IDJob = policy.JobID;
                            esito.PrinterName = policy.Printer.Name;
                            manageEsiti(esito);
                            break;
                        }
                    }
                    try
                    {
                        Thread.Sleep(200);
                    }
                    catch (Exception er)
                    {
                    }
                } while (ttl <= 0 || (DateTime.Now <= end));
            }
            catch (Exception ex)
            {

            }
        }

        private void Log(string logMessage, TextWriter w)
        {
            w.Write("\r\nLog Entry : ");
            w.WriteLine("{0} {1}", DateTime.Now.ToLongTimeString(),
                DateTime.Now.ToLongDateString());
            w.WriteLine("  :");
            w.WriteLine("  :{0}", logMessage);
            w.WriteLine("-------------------------------");
        }

        /// <summary>
        /// Replaces any earlier outcome stored under the same job name. SortedList rejects a null
        /// key, so a null JobName throws here and the worker's catch drops the result.
        /// </summary>
        private void manageEsiti(JobStatus ret)
        {
            lock (locklist)
            {
                if (listaEsitiJobs.ContainsKey(ret.JobName))
                {
                    listaEsitiJobs.Remove(ret.JobName);
                }

                listaEsitiJobs.Add(ret.JobName, ret);
            }

            return;
        }

        /// <summary>
        /// Returns true only when an entry for the job existed and was removed.
        /// </summary>
        public bool removeJobFromList(String job)
        {
            lock (locklist)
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

/*
 * Exposes printer checks and job monitoring to COM clients, and each created instance has its own
 * PrinterTester and result list. getWindowsPrinters, returnFirstAvailablePrinter and checkStatus
 * pass straight through to PrinterTester. monitorJob starts a BackgroundWorker whose loop calls
 * performCheck every 50 ms until a verdict or the Ttl deadline. It then stores the JobStatus keyed
 * by job name. The client polls ListaEsitiJobs and calls removeJobFromList once it has read an
 * outcome.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Collections;
using System.Net.Sockets;
using EscPosManager.Entities;
using System.Threading;
using System.Runtime.InteropServices.ComTypes;
using EscPosManager.Logic;
using System.ComponentModel;
using System.IO;

namespace EscPosManager
{
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("D72D9C25-5A9F-438B-8F26-E0F3B5A9A23C"), ComVisible(true), ComSourceInterfaces(typeof(EscPosManager.Entities.Interfaces.IManager))]
    public class Manager : EscPosManager.Entities.Interfaces.IManager
    {
        private object isDebug = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\Software\\SELVARIO\\DUE\\Options", "LoggerDebug", "0");
        PrinterTester tester = new PrinterTester();
        /// <summary>
        /// Results live only as long as this instance, so the client must read them from the same
        /// Manager that started the monitoring.
        /// </summary>
        SortedList listaEsitiJobs = new SortedList();
        private readonly object locklist = new object();
        public SortedList ListaEsitiJobs
        {
            set { listaEsitiJobs = value; }
            get { return listaEsitiJobs; }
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
        /// Starts the worker and returns at once. The verdict arrives later in ListaEsitiJobs, or
        /// not at all if the deadline passes first.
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
        /// Ttl is in seconds, and zero or negative means the loop runs until a verdict. Example:
        /// Ttl 3 sets the deadline three seconds after start and checks it after each 50 ms pause,
        /// so one more performCheck may begin just before it passes. Exceptions end the worker
        /// silently without recording anything.
        /// </summary>
        protected void bg_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                BackgroundWorker bg = (BackgroundWorker)sender;
                JobPolicy policy = (JobPolicy)(e.Argument);
                try
                {
                    Log("*** NUOVO JOB *** -> JobName: " + policy.JobName + ", printer: " + policy.Printer.Name);
                }
                catch (Exception)
                { }
                int ttl = policy.Ttl;
                DateTime now = DateTime.Now;
                DateTime end = (ttl > 0 ? now.AddSeconds(ttl) : now);
                
                while (true)
                {
                    JobStatus esito = tester.performCheck(e.Argument);
                    if (esito != null)
                    {
                        // Printed true or any ErrorCode above -1 counts as final.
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
                        Thread.Sleep(50);
                    }
                    catch (Exception er)
                    {
                    }
                    // The deadline is enforced only for a positive Ttl.
                    if (ttl > 0)
                    {
                        if (DateTime.Now.CompareTo(end) > 0)
                        {
                            break;
                        }
                    }
                }
            }
            catch(Exception ex)
            {

            }
        }

        /// <summary>
        /// Replaces any earlier outcome for the same job name. A null JobName makes SortedList
        /// throw, and bg_DoWork's catch then drops the result.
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
        /// Returns true only if the job had an entry that was removed.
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

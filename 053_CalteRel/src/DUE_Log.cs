/*
 * Appends timestamped messages to one fixed log file. The database and XML code log through
 * savelog.
 */
using System;
using System.Data.OleDb;
using System.Windows.Forms;
using System.IO;
using System.Security.Cryptography;


namespace CalteRel
{
    class DUE_Log
    {
        //path del file di log
        private const string _pathLog = @"C:\SELVARIO\BackuperLog.log";
      
        /// <summary>
        /// Salva il messaggio di log
        /// </summary>
        /// <param name="msgLog">Messaggio da scrivere nel log</param>
        public static void savelog(string msgLog)
        {
            try
            {
                // Each call opens, appends to and closes the file, so entries from separate calls
                // never interleave inside one write. Any failure, such as a missing folder, is
                // written only to the console, so savelog never throws.
                using (StreamWriter w = File.AppendText(_pathLog))
                {
                    w.Write("Log Entry : ");
                    w.Write("{0} {1}", DateTime.Now.ToLongTimeString(),
                        DateTime.Now.ToLongDateString());
                    w.WriteLine("  :{0}", msgLog);
                    w.WriteLine("-------------------------------");
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("Throw exception: {0}", e);
            }

        }

    }
}

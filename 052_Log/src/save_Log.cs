using System;
using System.IO;

namespace Log
{
    public class save_Log
    {
        /// <summary>
        /// Percorso relativo al file di log.
        /// </summary>
        public static string _pathLog = Path.Combine(Directory.GetCurrentDirectory(), "FatturaPa.log");

        /// <summary>
        /// Scrivere la stringa nel file di log.
        /// </summary>
        /// <param name="msgLog">Messaggio da scrivere.</param>
        private static void savelog(string msgLog)
        {
            try
            {
                using (StreamWriter w = File.AppendText(_pathLog))
                {
                    w.Write("Log Entry : ");
                    w.Write("{0} {1}", DateTime.Now.ToLongTimeString(),
                        DateTime.Now.ToLongDateString());
                    w.WriteLine("  :{0}", msgLog);
                    w.WriteLine("-------------------------------");
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Throw exception: {0}", ex);
            }
        }

        /// <summary>
        /// Scrivere la stringa nel file log al path specificato.
        /// </summary>
        /// <param name="msgLog">Messaggio da scrivere.</param>
        /// <param name="_pathLog">Percorso al file di log da usare.</param>
        private static void savelog(string msgLog, string _pathLog)
        {
            try
            {
                using (StreamWriter w = File.AppendText(_pathLog))
                {
                    w.Write("Log Entry : ");
                    w.Write("{0} {1}", DateTime.Now.ToLongTimeString(),
                        DateTime.Now.ToLongDateString());
                    w.WriteLine("  :{0}", msgLog);
                    w.WriteLine("-------------------------------");
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Throw exception: {0}", ex);
            }
        }

        /// <summary>
        /// Salva lo start del metodo corrente.
        /// </summary>
        public static void saveStartLog()
        {
            System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace();
            int distanceFromCaller = 1;
            System.Diagnostics.StackFrame sf = st.GetFrame(distanceFromCaller);
            string namemethod = sf.GetMethod().Name;
            savelog(String.Format("Start {0}", namemethod));
        }

        /// <summary>
        /// Salva lo start del metodo passato come parametro.
        /// </summary>
        /// <param name="nameMethod">Nome del metodo da loggare.</param>
        public static void saveStartLog(string nameMethod)
        {
            savelog(String.Format("Start {0}", nameMethod));
        }

        /// <summary>
        /// Salva l'end di un metodo appena concluso.
        /// </summary>
        public static void saveEndLog()
        {
            System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace();
            int distanceFromCaller = 1;
            System.Diagnostics.StackFrame sf = st.GetFrame(distanceFromCaller);
            string namemethod = sf.GetMethod().Name;
            savelog(String.Format("End {0}", namemethod));
        }

        /// <summary>
        /// Salva l'end di un metodo appena concluso.
        /// </summary>
        /// <param name="nameMethod">Nome del metodo da loggare.</param>
        public static void saveEndLog(string nameMethod)
        {
            savelog(String.Format("End {0}", nameMethod));
        }

        /// <summary>
        /// Salva nel log l'errore avvenuto nel metodo chiamante.
        /// </summary>
        /// <param name="exception">Errore ed eventuali descrizioni.</param>
        public static void saveErrorLog(string exception)
        {
            System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace();
            int distanceFromCaller = 1;
            System.Diagnostics.StackFrame sf = st.GetFrame(distanceFromCaller);
            string namemethod = sf.GetMethod().Name;
            savelog(String.Format("Errore in {1} \n\r{0}", exception, namemethod));
        }

        /// <summary>
        /// Salva nel log passando in ingresso il metodo ed l'errore.
        /// </summary>
        /// <param name="nameMethod">Nome del metodo da loggare.</param>
        /// <param name="exception">Errore ed eventuali descrizioni.</param>
        public static void saveErrorLog(string exception, string nameMethod)
        {
            savelog(String.Format("Errore in {1} \n\r{0}", exception, nameMethod));
        }
    }
}

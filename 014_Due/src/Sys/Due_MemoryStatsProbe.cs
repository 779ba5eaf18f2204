using System;
using System.Collections;
using System.Diagnostics;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Rappresenta una sonda che misura le statistiche di memoria
    /// </summary>
    /// <remarks>
    /// <para>Il valore del probe viene restituito in MB (considere 1MB=1024KB)</para>
    /// <para>I parametri della sonda sono vuoti (non necessita nessun parametro)</para>
    /// </remarks>
    public class Due_MemoryStatsProbe : Due_TimerBaseProbe
    {
        /// <summary>
        /// Costruttore parametrico della classe <see cref="Due_MemoryStatsProbe"/>
        /// </summary>
        /// <param name="id">L'id della sonda</param>
        /// <param name="parameters">I parametri</param>
        /// <param name="interval">L'intervallo di misurazione</param>
        public Due_MemoryStatsProbe(string id, Hashtable parameters, TimeSpan interval)
            : base(id, parameters, interval)
        {

        }

        protected override Due_ProbeResult OnExecute(Hashtable parameters)
        {
            try
            {
                string privateMemorySizeInMBStr = Due_MathUtils.FromBytesToMegaBytesStr(Process.GetCurrentProcess().PrivateMemorySize64);
                return new Due_ProbeResult(privateMemorySizeInMBStr,privateMemorySizeInMBStr,true);
            }
            catch (Exception exc)
            {
                _log.Error("OnExecute", exc);
                return new Due_ProbeResult("N/A", "N/A", false);
            }
        }


        static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_MemoryStatsProbe));        
    }
}

using log4net;

namespace Due.Sys
{
    /// <remarks>
    /// <para>
    /// Questo manager permette di tenere traccia del consumo di memoria di una determinata procedura
    /// attraverso il logger 'MemoryTracking'
    /// </para>
    /// </remarks>
    public class Due_MemoryTrackingManager:Due_UnifiedViewModelBaseManager,Due_IEnabled
    {
        private ILog _log = LogManager.GetLogger("MemoryTracking");

        /// <param name="context"></param>
        /// <param name="description"></param>
        /// <returns>Se null, il tracking è disabilitato. Se diverso da null è il tracking che è stato registrato sul log.</returns>
        public Due_MemoryTrace Trace(string context, string description)
        {
            if (!Enabled)
            {
                return null;
            }
            Due_MemoryTrace trace=new Due_MemoryTrace(context, description);
            _log.Debug(trace);
            return trace;
        }

        public bool Enabled 
        {
            get { return this.GetAbsoluteSetting("Enabled", false); }
            set
            {
                if (this.GetAbsoluteSetting("Enabled", false) == value) { return; }
                this.SetAbsoluteSetting("Enabled", value);
                this.OnPropertyChanged("Enabled");
            }
        }
    }

    /// <summary>
    /// Handler per la gestione del manager 
    /// </summary>
    public static class Due_MemoryTrackingManagerHandler
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_MemoryTrackingManagerHandler));

        private static Due_MemoryTrackingManager _lazyMemoryTrackingManager = null;

        public static Due_MemoryTrackingManager MemoryTrackingManager
        {
            get
            {
                if (_lazyMemoryTrackingManager == null)
                {
                    _lazyMemoryTrackingManager = Due_ManagersPool.GetManager<Due_MemoryTrackingManager>();
                }
                return _lazyMemoryTrackingManager;
            }
        }

        public static bool SafeTraceMemory(string context, string description)
        {
            try
            {
                var mgr=MemoryTrackingManager;
                if (mgr==null)
                {
                    return false;
                }
                mgr.Trace(context, description);
                return true;
            }
            catch (System.Exception exc)
            {
                _log.Error("SafeTraceMemory", exc);
                return false;
            }
        }
    }
}

using Due.Events;

namespace Due.Sys
{
    /// <summary>
    /// Strumento di analisi, diagnosi e impostazione di un oggetto o di una routine di un sistema
    /// </summary>
    public interface Due_IProbe : Due_ICommand<System.Collections.Hashtable>, Due_IHasId<string>
    {
        /// <summary>
        /// Segnala l'esecuzione della probe.
        /// </summary>
        event System.EventHandler<Due_EventArgs> Executing;
        /// <summary>
        /// Segnala l'avvenuta esecuzione della probe.
        /// </summary>
        event System.EventHandler<Due_ProbeResult> Executed;
    }
}

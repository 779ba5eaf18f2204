using System;

namespace Due.Sys
{
    /// <summary>
    /// Chiede ai watchdogs di partire
    /// </summary>
    public delegate void Due_AskWatchdogStart(object sender, System.EventArgs args);
    /// <summary>
    /// Chiede ai watchdogs di terminare
    /// </summary>
    public delegate void Due_AskWatchdogStop(object sender, System.EventArgs args);

    #region Diagnostics

    public enum Due_DiagnosysResult
    {
        /// <summary>
        /// Test di diagnosi andato a buon fine.
        /// Il sistema è diagnosticamente pulito.
        /// </summary>
        Succeeded,
        /// <summary>
        /// Test di diagnosi fallito.
        /// Il sistema è malato.
        /// </summary>
        Failed,
        /// <summary>
        /// Non è stato possibile eseguire il test di diagnosi.
        /// </summary>
        NotExecuted
    }

    #endregion
}

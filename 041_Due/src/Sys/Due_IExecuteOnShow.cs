namespace Due.Sys
{
    /// <summary>
    /// Chiede di eseguire
    /// </summary>
    public interface Due_IExecuteOnShow
    {
        /// <summary>
        /// Esegue l'oggetto secondo modalità previste dall'implementatore
        /// </summary>
        /// <param name="args">Gli argomenti da passare</param>
        /// <returns>Il valore di ritorno dell'algoritmo previsto dall'implementatore</returns>
        object Execute(object[] args);
    }
}

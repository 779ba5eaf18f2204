namespace Due.Sys
{
    /// <summary>
    /// Interfaccia di base per tutti i commit di Utils.
    /// 
    /// Un commit permette di:
    /// - soddisfare le modifiche effettuate all'oggetto che lo implementa
    /// - notificare la situazione eseguendo il commit effettivo del lavoro svolto su una determinata parte di un sistema
    /// 
    /// Vengono usati per esempio all'interno degli oggetti di tipo ITransaction
    /// </summary>
    public interface Due_ICommit
    {
        /// <summary>
        /// Chiede all'oggetto che implementa l'interfaccia di notificare la situazione rispetto alla sua situazione attuale.
        /// Per esempio nel caso che l'oggetto sia un ITransaction:
        ///     - rinvia in maniera asincrona le modifiche sul database
        ///     - rende effettive le modifiche eseguite fin qui
        ///     - ...
        /// </summary>
        void Commit();
    }

    /// <summary>
    /// Idem per la <see cref="Due_ICommit"/> 
    /// Aggiunge la peculiarità che il metodo di Commit restituisce un valore di tipo <typeparamref name="CommitReturnType"/>
    /// </summary>
    /// <typeparam name="CommitReturnType">Il tipo di ritorno di Commit</typeparam>
    public interface Due_ICommit<CommitReturnType>
    {
        /// <summary>
        /// Idem per il Commit() di <see cref="Due_ICommit"/>. Ritorna un oggetto di tipo <typeparamref name="CommitReturnType"/>
        /// </summary>
        /// <returns>Un oggetto di tipo <typeparamref name="CommitReturnType"/></returns>
        CommitReturnType Commit();
    }

    /// <summary>
    /// Idem per la <see cref="Due_ICommit{CommitType}"/> 
    /// Aggiunge la peculiarità che il metodo di Commit riceve un parametro di tipo <typeparamref name="ContextType"/>.
    /// Restituisce un oggetto di tipo <typeparamref name="CommitReturnType"/>
    /// </summary>
    /// <typeparam name="ContextType">Il tipo del parametro di ingresso di Commit</typeparam>
    /// <typeparam name="CommitReturnType">Il tipo di ritorno di Commit</typeparam>
    public interface Due_ICommit<ContextType, CommitReturnType>
    {
        /// <summary>
        /// Idem per il Commit() di <see cref="Due_ICommit"/>. Riceve in ingresso un parametro di tipo <typeparamref name="ContextType"/>, ritorna un oggetto di tipo <typeparamref name="CommitReturnType"/>
        /// </summary>
        /// <param name="context">Il parametro di ingresso di Commit</param>
        /// <returns>Un oggetto di tipo <typeparamref name="CommitReturnType"/></returns>
        CommitReturnType Commit(ContextType context);
    }

}

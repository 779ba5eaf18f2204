namespace Due.Sys
{
    /// <summary>
    /// Interfaccia di base per tutti i comandi di Utils.
    /// Un comando porta da uno stato iniziale a uno finale in un sistema.
    /// 
    /// Le commands possono essere assimilate a un nastro trasportatore. In ingresso viene messa un'insieme di parametri (se il type non è void),
    /// in uscita viene raccolto un oggetto di tipo <typeparamref name="ReturnType"/> (se il tipo non è void).
    /// 
    /// Vengono usate all'interno di esecutori di comandi come per esempio la Undo library.
    /// </summary>
    public interface Due_ICommand
    {
        /// <summary>
        /// Esegue il comando secondo le modalità definite dall'implementatore.
        /// </summary>
        void Execute();
    }
    public interface Due_ICommand<ParamType>
    {
        /// <summary>
        /// Esegue il comando passando il parametro <paramref name="parameters"/> al metodo Execute. Può essere uno o più parametri impacchettati sotto forma di List, Hashtable, array.
        /// </summary>
        /// <param name="parameters">Il parametro o i parametri raccolti in un unico oggetto che verranno trattati dal metodo Execute. Il tipo
        /// di parametri è lasciato a libera scelta di chi implementa l'interfaccia</param>
        void Execute(ParamType parameters);
    }
    public interface Due_ICommand<ParamType, ReturnType>
    {
        /// <summary>
        /// Esegue il comando passando il parametro <paramref name="parameters"/> al metodo Execute. Può essere uno o più parametri impacchettati sotto forma di List, Hashtable, array. Ritorna un oggetto di tipo <typeparamref name="ReturnType"/>
        /// </summary>
        /// <param name="parameters">Il parametro o i parametri raccolti in un unico oggetto che verranno trattati dal metodo Execute. Il tipo
        /// di parametri è lasciato a libera scelta di chi implementa l'interfaccia</param>
        /// <returns>Un oggetto di tipo <typeparamref name="ReturnType"/></returns>
        ReturnType Execute(ParamType parameters);
    }
}

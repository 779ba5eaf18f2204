using Due.Diagnostics;
using Due.Events;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Interfaccia per poter inizializzare
    /// </summary>
    public interface Due_IInitialize
    {
        void Initialize();
    }

    /// <summary>
    /// Interfaccia per poter inizializzare
    /// </summary>
    public interface Due_IInitialize<ParamType>
    {
        void Initialize(ParamType initializationData);
    }


    /// <summary>
    /// Interfaccia per poter inizializzare
    /// </summary>
    public interface Due_IInitialize<ParamType, ReturnType>
    {
        /// <summary>
        /// Inizializza l'oggetto con il parametro <paramref name="initializationData"/> e ritorna un oggetto di tipo <typeparamref name="ReturnType"/>
        /// </summary>
        /// <param name="initializationData"></param>
        /// <returns></returns>
        ReturnType Initialize(ParamType initializationData);
    }

    /// <summary>
    /// Provider di una proprietà di tipo <typeparamref name="T"/>
    /// </summary>
    /// <typeparam name="T">Il tipo obbligatoriamente estensione del tipo <see cref="Due_IBaseManager"/></typeparam>
    public interface Due_IManagerProxy<T> where T : Due_IBaseManager
    {
        T DrivenManager { get; }
    }

    /// <summary>
    /// Ha membri pubblici che rendono disponibile la startup di un componente qualsiasi
    /// </summary>
    public interface Due_IReset
    {
        /// <summary>
        /// Reset
        /// </summary>
        void Reset();
    }

    /// <summary>
    /// Ha membri pubblici che rendono disponibile la startup di un componente qualsiasi
    /// </summary>
    public interface Due_IStartable
    {
        /// <summary>
        /// Avvio
        /// </summary>
        void Start();
    }

    /// <summary>
    /// Ha membri pubblici che rendono disponibile la startup di un componente qualsiasi
    /// </summary>
    public interface Due_IStartable<ArgType>
    {
        /// <summary>
        /// Avvio
        /// </summary>
        void Start(ArgType parameter);
    }

    /// <summary>
    /// Ha membri pubblici che rendono disponibile il blocco del component qualsiasi
    /// </summary>
    public interface Due_IStoppable
    {
        /// <summary>
        /// Fermata
        /// </summary>
        void Stop();
    }

    /// <summary>
    /// Interfaccia che astrae una transazione
    /// </summary>
    public interface Due_ITransaction : Due_ICommit
    {
        void Begin();

        void Rollback();

    }

    public interface Due_ITransaction<BeginArgumentType, CommitReturnType> : Due_ICommit<CommitReturnType>
    {
        void Begin(BeginArgumentType val);

        void Rollback();

    }


}

namespace Due.Sys
{
    /// <summary>
    /// Interfaccia di base per i builder.
    /// 
    /// Ha come compito principale quello di costruire un oggetto di tipo <typeparamref name="ReturnType"/>.
    /// </summary>
    /// <typeparam name="ReturnType">Il tipo di ritorno del builder</typeparam>
    public interface Due_IBuilder<ReturnType>
    {
        /// <summary>
        /// Esegue le operazioni necessarie alla costruzione [generazione] di un oggetto di tipo <typeparamref name="ReturnType"/>, definito come tipo di ritorno di questo builder
        /// </summary>
        void Start();
        /// <summary>
        /// Restituisce l'oggetto di tipo <typeparamref name="ReturnType"/> frutto delle operazioni di costruzione eseguite dal builder.
        /// </summary>
        /// <returns></returns>
        ReturnType End();
    }
}

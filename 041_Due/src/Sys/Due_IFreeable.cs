namespace Due.Sys
{
    /// <summary>
    /// Interfaccia per oggetti liberabili
    /// </summary>
    public interface Due_IFreeable
    {
        /// <summary>
        /// Chiamare questo metodo quando è necessario liberare l'oggetto liberabile
        /// </summary>
        void SafeFree();
    }
}

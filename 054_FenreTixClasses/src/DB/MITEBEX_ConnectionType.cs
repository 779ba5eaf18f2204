namespace FenreTix.Classes.DB {
    /// <summary>
    /// Enumerates the DB connection types natively supported
    /// </summary>
    public enum MITEBEX_ConnectionType
    {
        /// <summary>
        /// The connection manager used will be a SQLClient type connection
        /// </summary>
        SqlClient = 0,
        /// <summary>
        /// The connection manager used will be an oleDB type connection
        /// </summary>
        OleDB
    }
}

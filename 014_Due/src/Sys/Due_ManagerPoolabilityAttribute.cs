namespace Due.Sys
{
    /// <summary>
    /// Attributo che controlla se un determinato manager possa essere aggiunto nel pool o meno
    /// </summary>
    public class Due_ManagerPoolabilityAttribute : System.Attribute
    {
        /// <summary>
        /// Verifica se un determinato manager possa essere aggiunto al pool
        /// </summary>
        public bool IsPoolable { get; private set; }

        /// <summary>
        /// Costruttore
        /// </summary>
        /// <param name="isPoolable">Valore per <see cref="IsPoolable"/></param>
        public Due_ManagerPoolabilityAttribute(bool isPoolable)
        {
            IsPoolable = isPoolable;
        }
    }
}

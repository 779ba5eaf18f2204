namespace CalvaViaUploader.Entities
{
    /// <summary>
    /// Rappresenta una associazione tra le chiavi del gestionale a quelle di PrestaShop.
    /// </summary>
    public class AssociationKey
    {
        /// <summary>
        /// Chiave presente nel programma gestionale.
        /// </summary>
        public int LocalKey;

        /// <summary>
        /// Chiave remota presente nel PrestaShop.
        /// </summary>
        public int RemoteKey;

        /// <summary>
        /// Entità corrispondente alla chiave
        /// </summary>
        public string Entity;
    }
}

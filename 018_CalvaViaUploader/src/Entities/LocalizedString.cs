namespace CalvaViaUploader.Entities
{
    public class LocalizedString
    {
        /// <summary>
        /// Codice lingua del valore localizzato.
        /// </summary>
        public string language_code;

        /// <summary>
        /// Valore localizzato.
        /// </summary>
        public string localized_string;
    }
}

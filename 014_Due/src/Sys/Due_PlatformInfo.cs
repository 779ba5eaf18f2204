namespace Due.Sys
{
    /// <summary>
    /// Descrive alcune informazioni generali sulla piattaforma in uso
    /// </summary>
    public class Due_PlatformInfo
    {
        /// <summary>
        /// Restituisce la lingue utilizzata dalla piattaforma
        /// </summary>
        /// <remarks>
        /// E' codificata in accordo allo schema ISO (ad esempio it-IT)
        /// </remarks>
        public string OSNativeLanguageCode
        {
            get;
            set;
        }

        public string OSLanguageCode { get; set; }

        /// <summary>
        /// Restituisce l'architettura della cpu utilizzata (ad esempio x86, x64)
        /// </summary>
        public string CPUArchitecture { get; set; }
    }
}

namespace FenreTix.Classes.Utils
{
    /// <summary>
    /// Codes of the standard system messages.
    /// </summary>
    public static class SystemMessages
    {
        public enum StandardMessages : long
        {
            EccezioneRiservata_NodoDuplicato_02 = 1990,
            EccezioneRiservata_XPathNonSupportataMancaParentesi = 1991,
            EccezioneRiservata_XPathNonSupportataMancaApiceAttributo = 1992,
            EccezioneRiservata_XPathNonSupportataAttributo = 1993
        }
    }
}

namespace FenreTix.Classes.Security
{
    public interface MITEBEX_IHasEncryptionKey
    {
        MITEBEX_CryptoKey GetEncryptionKey();
    }

    public interface MITEBEX_IHasDecryptionKey
    {
        MITEBEX_CryptoKey GetDecryptionKey();
    }
}

/*
 * Runs the shared encryption round-trip self-test against a newly created RSA provider.
 */
namespace FenreTix.Classes.Security
{
    public class MITEBEX_RsaEncryptionTestHandler : MITEBEX_EncryptionTestHandler
    {
        protected override MITEBEX_EncryptionProvider GetEncryptionProvider()
        {
            return MITEBEX_EncryptionProvider.GetNewProviderInstance<MITEBEX_RSAEncryptionProvider>();
        }
    }
}

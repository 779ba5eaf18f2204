/*
 * Runs the shared encryption round-trip self-test against a newly created Rijndael provider.
 */
namespace FenreTix.Classes.Security
{
    public class MITEBEX_RijndaelEncryptionTestHandler : MITEBEX_EncryptionTestHandler
    {
        protected override MITEBEX_EncryptionProvider GetEncryptionProvider()
        {
            return MITEBEX_EncryptionProvider.GetNewProviderInstance<MITEBEX_RijndaelEncryptionProvider>();
        }
    }
}

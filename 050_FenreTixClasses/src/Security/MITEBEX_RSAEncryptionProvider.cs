/*
 * RSA back end for MITEBEX_EncryptionProvider. Each handler request builds a new
 * RSACryptoServiceProvider and loads the key from the CryptoKey's native XML form, so whether the
 * handler can decrypt depends on that XML holding the private parameters. Key pairs come from
 * MITEBEX_RSAKeys.
 */
using System;
using System.Security.Cryptography;
using System.Web;


namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_RSAEncryptionProvider : MITEBEX_EncryptionProvider
    {
        private string _codeString = "RSA";

        internal RSACryptoServiceProvider GetRsaProvider()
        {
            RSACryptoServiceProvider prov;
            // Inside a web request the CSP uses the machine key store; outside one it uses the
            // default, per-user store.
            if (HttpContext.Current == null)
            {
                prov = new RSACryptoServiceProvider();
            }
            else
            {
                prov = new RSACryptoServiceProvider(new CspParameters() { Flags = CspProviderFlags.UseMachineKeyStore });
            }

            return prov;
        }

        public MITEBEX_RSAEncryptionProvider() {}

        protected override object GetEncryptionHandler(MITEBEX_CryptoKey encryptionKey)
        {
            RSACryptoServiceProvider prov = GetRsaProvider();
            // FromXmlString expects an RSAKeyValue document, so the CryptoKey's root element is
            // passed as outer XML.
            prov.FromXmlString(encryptionKey.ToNativeXmlDom().DocumentElement.OuterXml);
            return prov;
        }

        protected override object GetDecryptionHandler(MITEBEX_CryptoKey decryptionKey)
        {
            RSACryptoServiceProvider prov = GetRsaProvider();
            prov.FromXmlString(decryptionKey.ToNativeXmlDom().DocumentElement.OuterXml);
            return prov;
        }

        public override MITEBEX_EncryptionDecryptionKeyPair GetNewRandomKeyPair()
        {
            return new MITEBEX_RSAKeys(this);
        }

        public override string CodeString
        {
            get { return _codeString; }
            set { _codeString = value; }
        }
    }
}

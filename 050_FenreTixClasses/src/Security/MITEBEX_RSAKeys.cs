/*
 * Holds an RSA key pair as two MITEBEX_CryptoKey objects: Setup takes an RSA object from the
 * provider, exports its private parameters as XML, and loads them into the decryption key. The
 * encryption key is then derived by copying only Modulus and Exponent. Setting an encryption key
 * alone clears the decryption key, so the object holds either a full pair or a public key only.
 * The ParameterKey_* properties supply the element names used to index key parameters.
 */
using System.Security.Cryptography;
using System.Xml;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public class MITEBEX_RSAKeys : MITEBEX_EncryptionDecryptionKeyPair
    {
        internal MITEBEX_RSAKeys(MITEBEX_RSAEncryptionProvider p): base(p)
        {
        }
        /// <summary>
        /// Converts the RSA object's private-key XML (ToXmlString(true)) into a key object, then
        /// hands it to the public overload so the matching encryption key is derived.
        /// </summary>
        private void SetDecryptionKey(RSACryptoServiceProvider rsa)
        {
            XmlDocument tempDoc = new XmlDocument();
            tempDoc.LoadXml(rsa.ToXmlString(true));
            _decryptionKey = new MITEBEX_CryptoKey();
            _decryptionKey.FromNativeXmlDom(tempDoc);
            // Re-passes the same key so the public overload builds the encryption key; the
            // assignment above is overwritten with the same value.
            SetDecryptionKey(_decryptionKey);
        }
        public override void SetDecryptionKey(MITEBEX_CryptoKey val)
        {
            if(val == null)
            {
                _decryptionKey = null;
                _encryptionKey = null;
                return;
            }
            _decryptionKey = val;

            _encryptionKey = new MITEBEX_CryptoKey();
            // Only the two public parameters are copied, so the encryption key never carries P, Q,
            // D or the other private values.
            _encryptionKey[ParameterKey_Modulus] = _decryptionKey[ParameterKey_Modulus];
            _encryptionKey[ParameterKey_Exponent] = _decryptionKey[ParameterKey_Exponent];
        }
        public override void SetEncryptionKey(MITEBEX_CryptoKey val)
        {
            if(val == null)
            {
                _encryptionKey = null;
            }
            else
            {
                _encryptionKey = val;
            }
            // Cleared in both branches, so an older private key is never left paired with a new or
            // absent public key.
            _decryptionKey = null;
        }

        public override void Setup()
        {
            // The cast expects the provider given to the constructor; the using block disposes the
            // RSA object once its parameters have been copied out.
            using (RSACryptoServiceProvider rsa = ((MITEBEX_RSAEncryptionProvider)EncryptionDecryptionProvider).GetRsaProvider())
            {
                SetDecryptionKey(rsa);
            }
        }
        /// <summary>
        /// These names match the element names in the .NET RSA XML key format, whose root element
        /// is RSAKeyValue.
        /// </summary>
        public static string ParameterKey_Modulus
        {
            get { return "Modulus"; }
        }
        public static string ParameterKey_Exponent
        {
            get { return "Exponent"; }
        }
        public static string ParameterKey_P
        {
            get { return "P"; }
        }
        public static string ParameterKey_Q
        {
            get { return "Q"; }
        }
        public static string ParameterKey_DP
        {
            get { return "DP"; }
        }
        public static string ParameterKey_DQ
        {
            get { return "DQ"; }
        }
        public static string ParameterKey_InverseQ
        {
            get { return "InverseQ"; }
        }
        public static string ParameterKey_D
        {
            get { return "D"; }
        }
        public static string ParameterKey_RSAKeyValue
        {
            get { return "RSAKeyValue"; }
        }
    }
}

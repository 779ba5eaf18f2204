/*
 * Rijndael key pair in which one MITEBEX_CryptoKey serves as both the encryption key and the
 * decryption key, generated at random when the pair is built.
 */
using System;
using System.Security.Cryptography;


namespace FenreTix.Classes.Security
{
    public class MITEBEX_RijndaelKeys : MITEBEX_EncryptionDecryptionKeyPair
    {
        internal MITEBEX_RijndaelKeys(MITEBEX_RijndaelEncryptionProvider p) : base(p) {}

        public override void SetDecryptionKey(MITEBEX_CryptoKey val)
        {
            // Both fields always point to the same object or are both null, and SetEncryptionKey
            // routes here too.
            if (val == null) { _decryptionKey = null;  _encryptionKey = null; return; }
            _decryptionKey = val;
            _encryptionKey = val;
        }

        public override void SetEncryptionKey(MITEBEX_CryptoKey val)
        {
            SetDecryptionKey(val);
        }

        public override void Setup()
        {
            RijndaelManaged rmgr = new RijndaelManaged();
            rmgr.GenerateKey();
            rmgr.GenerateIV();

            MITEBEX_CryptoKey cryptoKey = new MITEBEX_CryptoKey();
            // With RijndaelManaged defaults, the 32-byte key encodes to 44 base64 characters and
            // the 16-byte IV to 24.
            cryptoKey[ParameterKey_Key] = Convert.ToBase64String(rmgr.Key);
            cryptoKey[ParameterKey_IV] = Convert.ToBase64String(rmgr.IV);
            SetDecryptionKey(cryptoKey);
        }

        public static string ParameterKey_Key
        {
            get { return "key"; }
        }

        public static string ParameterKey_IV
        {
            get { return "iv"; }
        }
    }
}

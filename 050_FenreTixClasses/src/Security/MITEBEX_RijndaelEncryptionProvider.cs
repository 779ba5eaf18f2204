/*
 * Symmetric Rijndael back end. The same MITEBEX_CryptoKey, holding a base64 key and IV under the
 * names defined by MITEBEX_RijndaelKeys, configures both the encryption handler and the decryption
 * handler.
 */
using System;
using System.Security.Cryptography;
using FenreTix.Classes.Utils;


namespace FenreTix.Classes.Security
{
    public class MITEBEX_RijndaelEncryptionProvider : MITEBEX_EncryptionProvider
    {
        private string _codeString = "Rijndael";
        protected override object GetEncryptionHandler(MITEBEX_CryptoKey encryptionKey)
        {
            if (encryptionKey == null) throw new MITEBEX_ArgumentNullException(725, "encryptionKey", "Cannot generate an encryption handler with a null encryption key");
            // Each call returns a new RijndaelManaged object, so handlers never share key state.
            RijndaelManaged handler = new RijndaelManaged();
            string keyStr = encryptionKey[MITEBEX_RijndaelKeys.ParameterKey_Key]; 
            if (string.IsNullOrEmpty(keyStr)) throw new MITEBEX_Exception(726, "Cannot initialize the Rijndael encryption handler without a valid base 64 key String.");
            // The decoded key must be a valid Rijndael size, such as 16, 24 or 32 bytes, or the
            // Key setter throws. Invalid base64 throws a FormatException before that.
            handler.Key = Convert.FromBase64String(keyStr);
            string ivStr = encryptionKey[MITEBEX_RijndaelKeys.ParameterKey_IV]; 
            if (string.IsNullOrEmpty(ivStr)) throw new MITEBEX_Exception(727, "Cannot initialize the Rijndael encryption handler without a valid base 64 IV String.");
            handler.IV = Convert.FromBase64String(ivStr);
            return handler;
        }

        protected override object GetDecryptionHandler(MITEBEX_CryptoKey decryptionKey)
        {
            // Because the algorithm is symmetric, decrypting needs exactly the key and IV that
            // were used to encrypt.
            return GetEncryptionHandler(decryptionKey);
        }

        public override MITEBEX_EncryptionDecryptionKeyPair GetNewRandomKeyPair()
        {
            return new MITEBEX_RijndaelKeys(this);
        }

        public override string CodeString
        {
            get { return _codeString; }
            set { _codeString = value; }
        }
    }
}

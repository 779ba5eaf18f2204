using System;
using System.Security.Cryptography;
using System.Text;
using Due.Sys;

namespace Due.Crypto
{
    /// <summary>
    /// Provides RC2 based encryption and decryption of strings.
    /// </summary>
    public class Due_CryptographyManager : Due_BaseManager, IDisposable
    {
        /// <summary>
        /// Provides the default byte-wise key for encrytion and decryption routines
        /// </summary>
        public static readonly byte[] CRYPTO_KEY = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00 };

        /// <summary>
        /// The crypto const.
        /// </summary>
        public const string CRYPTO_CONST = "&%$%1$#£";
        private RC2CryptoServiceProvider _lazyProvider;

        /// <summary>
        /// Returns the default managed cryptography service provider
        /// </summary>
        public RC2CryptoServiceProvider Provider
        {
            get
            {
                if (_lazyProvider == null)
                {
                    _lazyProvider = new RC2CryptoServiceProvider();
                }
                return _lazyProvider;
            }
        }




        /// <summary>
        /// Decrypt the supplied input by using the specified key. In general encryption was made by using
        /// Due_CryptographyManager.CRYPTO_KEY, the default one
        /// </summary>
        /// <param name="dText">The message to decrypt</param>
        /// <param name="key">The key to use</param>
        /// <returns>The decrypted text</returns>
        public virtual string Decrypt(string dText, byte[] key)
        {
            if (dText == null)
                return null;
            if (key == null)
                return null;

            string sDecrMessage;
            byte[] btDataToDecrypt = new byte[dText.Length / 2];
            if (dText.Length > 0)
            {
                for (int i = 0; i <= (dText.Length / 2) - 1; i++)
                {
                    string st = dText.Substring(2 * i, 2);
                    btDataToDecrypt[i] = Convert.ToByte(st, 16);
                }
            }
            byte[] result;
            using (RC2CryptoServiceProvider myRc2 = new RC2CryptoServiceProvider())
            {
                myRc2.Key = key;
                myRc2.IV = new byte[8];
                using (ICryptoTransform decryptor = myRc2.CreateDecryptor())
                {
                    result = decryptor.TransformFinalBlock(
                    btDataToDecrypt, 0, btDataToDecrypt.Length);
                }
            }
            sDecrMessage = System.Text.Encoding.Default.GetString(result, 0, result.Length);
            if (sDecrMessage.Length - CRYPTO_CONST.Length < 4 && sDecrMessage.EndsWith(CRYPTO_CONST, StringComparison.Ordinal))
            {
                int idx = sDecrMessage.Length - CRYPTO_CONST.Length;
                if (idx >= 0)
                    sDecrMessage = sDecrMessage.Substring(0, sDecrMessage.Length - CRYPTO_CONST.Length);
            }

            return sDecrMessage;

        }

        /// <summary>
        /// Encrypt the supplied input by using the specified key. In general encryption should be done
        /// by using Due_CryptographyManager.CRYPTO_KEY, the default one to be synch with the Decrypt message
        /// </summary>
        /// <param name="eText">The message to be encrypted</param>
        /// <param name="Key">The key to use for encryption</param>
        /// <returns>The encryted text</returns>
        public virtual string Encrypt(string eText, byte[] Key)
        {
            if (eText == null)
                return null;
            if (Key == null)
                return null;

            if (eText.Length < 4)
                eText += CRYPTO_CONST;

            string encrMessage;
            byte[] btDataToEncrypt = null;

            btDataToEncrypt = System.Text.Encoding.Default.GetBytes(eText);

            byte[] result;
            using (RC2CryptoServiceProvider myRc2 = new RC2CryptoServiceProvider())
            {
                myRc2.Key = Key;
                myRc2.IV = new byte[8];
                using (ICryptoTransform encryptor = myRc2.CreateEncryptor())
                {
                    result = encryptor.TransformFinalBlock
                      (btDataToEncrypt, 0, btDataToEncrypt.Length);
                }
            }
            encrMessage = "";
            long i;
            for (i = 0; i <= (result.Length - 1); i++)
            {
                encrMessage = encrMessage +
                            Convert.ToString(result[i], 16).ToUpper().PadLeft(2, '0');
            }

            return encrMessage;

        }

        #region IDisposable Members

        /// <summary>
        /// Disposes this manager
        /// </summary>
        public void Dispose()
        {
            if (_lazyProvider != null)
            {
                _lazyProvider.Dispose();
            }
        }

        #endregion IDisposable Members
    }
}

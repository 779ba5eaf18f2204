using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using FenreTix.Classes.Utils;

namespace Due.Crypto
{
    /// <summary>
    /// Class to contain static method for cryptographic related to the MD5 algorithm.
    /// </summary>
    public static class Due_Md5Utils
    {
        /// <summary>
        /// string to HashMD5
        /// </summary>
        /// <param name="input">Input string</param>
        /// <returns>MD5 hash</returns>
        public static string Md5Hash(string input)
        {
            byte[] hash = Md5HashBytes(input);
            return HashToString(hash);
        }

        /// <summary>
        /// bites to HashMD5
        /// </summary>
        /// <param name="input">Input string</param>
        /// <returns>MD5 hash</returns>
        public static string Md5Hash(byte[] input)
        {
            byte[] hash = Md5HashBytes(input);
            return HashToString(hash);
        }

        /// <summary>
        /// Computes an MD5 hash
        /// </summary>
        /// <param name="input">String to hash</param>
        /// <returns>Byte array containing the hash of the supplied string</returns>
        public static byte[] Md5HashBytes(string input)
        {
            return Md5HashBytes(Encoding.Default.GetBytes(input));
        }

        /// <summary>
        /// Computes an MD5 hash
        /// </summary>
        /// <param name="input">The input bytes to hash</param>
        /// <returns>Byte array containing the hash of the supplied string</returns>
        public static byte[] Md5HashBytes(byte[] input)
        {
            using (MD5 md5 = GetNewMD5())
            {
                byte[] hash = md5.ComputeHash(input);
                return hash;
            }
        }

        /// <summary>
        /// Verfies a hash against a string.
        /// </summary>
        /// <param name="clear_text">Clear text string</param>
        /// <param name="hash">The MD5 signature</param>
        /// <returns>True if success or false if not</returns>
        public static bool VerifyMd5Hash(string clear_text, string hash)
        {
            // Hash the input.
            string hash_of_clear_text = Md5Hash(clear_text);

            // Create a StringComparer an compare the hashes.
            return CompareHash(hash, hash_of_clear_text);
        }

        /// <summary>
        /// Verfies a hash against a bytes
        /// </summary>
        /// <param name="content">Bytes containing clear text</param>
        /// <param name="hash">The MD5 signature</param>
        /// <returns>True if success or false if not</returns>
        public static bool VerifyMd5Hash(byte[] content, string hash)
        {
            // Hash the input.
            string hash_of_clear_text = Md5Hash(content);

            // Create a StringComparer an compare the hashes.
            return CompareHash(hash, hash_of_clear_text);
        }

        /// <summary>
        /// Computes the MD5 hash of the process of the supplied file and returns as string
        /// </summary>
        /// <param name="filePath">Input file</param>
        /// <returns>MD5 hash of the file content, as string.</returns>
        public static string Md5HashForFile(string filePath)
        {
            // Create a new instance of the MD5CryptoServiceProvider object.
            using (MD5 md5Hasher = GetNewMD5())
            {
                using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
                {

                    // Compute the hash of the fileStream.
                    byte[] hash = md5Hasher.ComputeHash(fs);
                    // Convert the byte array to hexadecimal string
                    return HashToString(hash);
                }
            }
        }

        private static bool CompareHash(string hash, string hash_of_clear_text)
        {
            StringComparer stringComparer = StringComparer.OrdinalIgnoreCase;

            if (0 != stringComparer.Compare(hash_of_clear_text, hash))
            {
                return false;
            }

            return true;
        }


        private static string HashToString(byte[] data)
        {
            // Create a new Stringbuilder to collect the bytes
            // and create a string.
            StringBuilder sBuilder = new StringBuilder();

            // Loop through each byte of the hashed data 
            // and format each one as a hexadecimal string.
            foreach (byte b in data)
            {
                sBuilder.Append(b.ToString("x2"));
            }

            // Return the hexadecimal string.
            return sBuilder.ToString();
        }

        /// <summary>
        /// Returns a new configured md5 provider
        /// </summary>
        /// <returns>Md5 provider</returns>
        private static MD5 GetNewMD5()
        {
            return MD5.Create();
        }

    }
}

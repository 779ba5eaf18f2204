using System;

namespace Due.Utils
{
    public static class Due_ByteUtils
    {
        /// <summary>
        /// Converte ogni intero in un byte tramite cast.
        /// </summary>
        public static byte[] ToBytes(int[] src)
        {
            if (src == null)
                throw new ArgumentNullException("src");

            var bytes = new byte[src.Length];
            for (int i = 0; i < src.Length; i++)
            {
                bytes[i] = (byte)src[i];
            }

            return bytes;
        }
    }
}

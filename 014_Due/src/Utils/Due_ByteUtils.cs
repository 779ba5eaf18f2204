/*
 * Copies ints into a byte array of the same length. In an unchecked context each cast keeps the
 * low 8 bits, so 300 becomes 44 and -1 becomes 255.
 */
using System;

namespace Due.Utils
{
    public static class Due_ByteUtils
    {
        public static byte[] ToBytes(int[] src)
        {
            if (src == null)
                throw new ArgumentNullException("src");

            byte[] retVal = new byte[src.Length];

            for (int i = 0; i < src.Length; i++)
            {
                retVal[i] = (byte)src[i];
            }

            return retVal;
        }
    }
}

/*
 * Treats boxed flag-enum values as bit sets and combines them with bitwise operators. Every method
 * first rejects a null argument with ArgumentNullException and operands of different runtime types
 * with a plain Exception, then unboxes both to int. Unboxing to int succeeds only for an int or an
 * enum whose underlying type is int; any other value throws InvalidCastException. The set
 * operations return a boxed int rather than the enum type, so callers must cast the result back.
 */
using System;
using System.Windows.Forms;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_EnumFlagsSetHelper
    {



        #region Insieme

        public static object Or(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            // Or and Union are the same operation and keep the bits set in either operand, e.g.
            // 0b0101 | 0b0011 = 0b0111.
            return (int)A | (int)B;
        }

        public static object Union(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            return (int)A | (int)B;
        }

        public static object And(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            // And and Intersection keep only the bits set in both operands, e.g. 0b0101 & 0b0011 =
            // 0b0001.
            return (int)A & (int)B;
        }

        public static object Intersection(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            return (int)A & (int)B;
        }

        public static object Xor(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            // Keeps the bits set in exactly one operand, e.g. 0b0101 ^ 0b0011 = 0b0110.
            return (int)A ^ (int)B;
        }

        public static object Diff(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            // Setting B's bits and then flipping them clears them, which equals A & ~B. With A =
            // 0b0101 and B = 0b0011: (0b0101 | 0b0011) = 0b0111, and 0b0111 ^ 0b0011 = 0b0100.
            return ((int)A | (int)B) ^ (int)B;
        }

        public static bool IsAInB(object A, object B)
        {
            if ((A == null) || (B == null))
            {
                throw new ArgumentNullException();
            }

            if (A.GetType() != B.GetType())
            {
                throw new Exception("Different set types");
            }

            // True when every bit of A is also set in B, so A = 0 is contained in any B. For
            // example, 0b0001 in 0b0011 is true, while 0b0101 in 0b0011 is false.
            return ((int)A & (int)B) == (int)A;
        }
        #endregion
    }
}

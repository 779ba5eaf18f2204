/*
 * MITEBEX_Decibel wraps one sound level in decibels and gives it decibel arithmetic. Adding levels
 * converts each to a power ratio 10^(L/10), sums the ratios and converts back with 10·log10;
 * subtracting takes the difference of the ratios instead. The operators, the static helpers on
 * double and MITEBEX_Decibel arrays, and the list-based CalculateDecibelSum all go through
 * GetDecibelSum_FromDoubleToDouble or GetDecibelDiff_FromDoubleToDouble. The "Incremental"
 * variants return running totals, so element i holds the combined level of readings 0 to i.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Math
{
    /// <summary>
    /// MITEBEX_Decibel class
    /// </summary>
    public class MITEBEX_Decibel
    {
        #region MEMBERS
        //This is the 'hidden' field behind the property 'Value'
        private double val = 0;
        #endregion

        #region CONSTRUCTORS
        /// <summary>
        /// MITEBEX_Decibel constructor
        /// </summary>
        public MITEBEX_Decibel()
        {
        }
        /// <summary>
        /// MITEBEX_Decibel constructor
        /// </summary>
        public MITEBEX_Decibel(double v)
        {
            // Any double is accepted with no range check, including negative values and
            // infinities.
            this.val = v;
        }
        #endregion

        #region PROPERTIES
        /// <summary>
        /// MITEBEX_Decibel Value
        /// Gets or sets the decibel value
        /// </summary>
        public double Value
        {
            // Value reads and writes val directly, so instances are mutable and a change through
            // Value is seen by every holder of the same reference.
            get { return this.val; }
            set { this.val = value; }
        }
        #endregion

        #region OPERATORS
        /// <summary>
        /// Adds 2 decibels.
        /// i.e.
        /// L1Total = 10 log(10^(0.1 L1) + 10^(0.1 L2)).
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static MITEBEX_Decibel operator +(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            // These null checks call the overloaded ==, which tests with ReferenceEquals, so they
            // do not recurse; a null operand yields 0.0 dB instead of an exception.
            if((l1 == null) || (l2 == null))
                return new MITEBEX_Decibel(0.0);

            // Example: 60 dB + 60 dB gives 10·log10(10^6 + 10^6) = 10·log10(2·10^6) ≈ 63.01 dB,
            // not 120 dB.
            return new MITEBEX_Decibel(GetDecibelSum_FromDoubleToDouble(l1.Value, l2.Value));
        }

        /// <summary>
        /// Subtracts 2 decibels.
        /// i.e.
        /// L1Total = 10 log(10^(0.1 L1) - 10^(0.1 L2)).
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static MITEBEX_Decibel operator -(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            if ((l1 == null) || (l2 == null))
                return new MITEBEX_Decibel(0.0);

            // GetDecibelDiff_FromDoubleToDouble throws when l1 is not greater than l2, so this
            // operator can throw for non-null operands.
            return new MITEBEX_Decibel(GetDecibelDiff_FromDoubleToDouble(l1.Value, l2.Value));
        }

        /// <summary>
        /// &lt; comparison MITEBEX_Decibel objects
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static bool operator <(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            if ((l1 == null) || (l2 == null))
                return false;

            return l1.Value < l2.Value;
        }

        /// <summary>
        /// &gt; comparison MITEBEX_Decibel objects
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static bool operator >(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            if ((l1 == null) || (l2 == null))
                return false;

            return l1.Value > l2.Value;
        }

        /// <summary>
        /// == comparison MITEBEX_Decibel objects
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static bool operator ==(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            // ReferenceEquals is used so that the overloaded == is not called again; it also
            // returns true when both sides are null.
            if (object.ReferenceEquals(l1, l2))
                return true;

            if ((object.ReferenceEquals(l1, null)) || (object.ReferenceEquals(l2, null)))
                return false;

            // The levels are compared as exact doubles, so values that differ only by rounding are
            // unequal.
            return l1.Value == l2.Value;
        }
        /// <summary>
        /// Equals
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;

            // The as cast yields null for objects of other types, so Equals then returns false.
            MITEBEX_Decibel d = obj as MITEBEX_Decibel;
            return (d != null) && (this.val == d.Value);
        }
        /// <summary>
        /// != comparison MITEBEX_Decibel objects
        /// </summary>
        /// <param name="l1">MITEBEX_Decibel object for L1</param>
        /// <param name="l2">MITEBEX_Decibel object for L2</param>
        /// <returns></returns>
        public static bool operator !=(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            // Defined as the negation of == so that both operators agree, null cases included.
            return !(l1 == l2);
        }
        /// <summary>
        /// Converts an MITEBEX_Decibel into a double
        /// </summary>
        /// <param name="d">MITEBEX_Decibel</param>
        /// <returns></returns>
        public static implicit operator double(MITEBEX_Decibel d)
        {
            // A null instance converts to 0.0, which the static helpers rely on when they cast
            // elements to double.
            if(d == null)
                return 0.0;

            return d.Value;
        }
        /// <summary>
        /// Implicitly converts a double into an MITEBEX_Decibel
        /// </summary>
        /// <param name="d"></param>
        /// <returns></returns>
        public static implicit operator MITEBEX_Decibel(double d)
        {
            // This conversion lets plain doubles be used where an MITEBEX_Decibel is expected, as in
            // the running sum of GetDecibelSum_FromDecibelToDouble.
            return new MITEBEX_Decibel(d);
        }
        #endregion

        #region PUBLIC STATIC FUNCTION
        /// <summary>
        /// Static function to calculare INCREMENTAL decibel sums, entirely in double:
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="values">Decibel value to be added</param>
        /// <returns>double[]</returns>
        public static double[] GetIncrementalDecibelSum_FromDoubleToDouble(double[] values)
        {
            if (values == null)
                throw new MITEBEX_ArgumentException(791, "The values array cannot be null !");

            // An empty array is rejected because res[0] must be seeded from the first reading.
            if (values.Length == 0)
                throw new MITEBEX_ArgumentException(792, "The values array cannot be empty !");

            double[] res = new double[values.Length];

            // The first running total is just the first reading.
            res[0] = values[0];
            // Each step combines the current reading with the previous total. Example: [60, 60,
            // 60] gives [60, 63.01, 64.77], since three 60 dB readings give 3·10^6 in power, which
            // is about 64.77 dB.
            for (int i1 = 1; i1 < values.Length; i1++)
                res[i1] = GetDecibelSum_FromDoubleToDouble(values[i1], res[i1 - 1]);

            return res;
        }
        /// <summary>
        /// Static function to calculare decibel sums, entirely in double:
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="values">Decibel value to be added</param>
        /// <returns>double</returns>
        public static double GetDecibelSum_FromDoubleToDouble(double[] values)
        {
            if (values == null)
                throw new MITEBEX_ArgumentException(793, "The values array cannot be null !");
            
            if (values.Length == 0)
                throw new MITEBEX_ArgumentException(794, "The values array cannot be empty !");
            
            // cumulativeValue holds the sum of power ratios 10^(L/10), not decibels.
            double cumulativeValue = 0;
            foreach (double val in values)
            {
                double currentVal = (double)val;
                // Example: 70 dB adds 10^7 and 60 dB adds 10^6.
                cumulativeValue += System.Math.Pow(10, currentVal / 10.0);
            }

            // Dividing Math.Log by Math.Log(10) gives log10 by change of base. For [70, 60],
            // 10·log10(1.1·10^7) ≈ 70.41 dB.
            return 10 * System.Math.Log(cumulativeValue) / System.Math.Log(10);
        }

        /// <summary>
        /// Static function to calculare decibel values, entirely in double:
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="l1">Decibel value to be added</param>
        /// <param name="l2">Decibel value to be added</param>
        /// <returns>double</returns>
        public static double GetDecibelSum_FromDoubleToDouble(double l1, double l2)
        {
            // Example: l1 = 80 and l2 = 70 give 10^8 + 10^7 = 1.1·10^8, which is about 80.41 dB.
            double val = System.Math.Pow(10, l1 / 10.0) + System.Math.Pow(10, l2 / 10.0);
            return 10 * System.Math.Log(val) / System.Math.Log(10);
        }

        /// <summary>
        /// Static function to calculare decibel differences, entirely in double:
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="l1">Decibel value to subtract from</param>
        /// <param name="l2">Decibel value to be subtracted</param>
        /// <returns>double</returns>
        public static double GetDecibelDiff_FromDoubleToDouble(double l1, double l2)
        {
            // Equal or reversed levels would leave a power difference of zero or below, and its
            // logarithm would not be a finite number.
            if ((l1 <= l2))
                throw new MITEBEX_ArgumentException(795, "l2 must be smaller than l1!");

            // Example: l1 = 63.01 and l2 = 60 give about 2·10^6 − 10^6 = 10^6, which is 60 dB.
            // Removing a source from a combined level recovers the other source.
            return 10 * System.Math.Log(System.Math.Pow(10, l1 / 10.0) - System.Math.Pow(10, l2 / 10.0)) / System.Math.Log(10);
        }

        /// <summary>
        /// Static function to calculare INCREMENTAL decibel sums, mixed from double and from MITEBEX_Decibels.
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="values">Decibel value to be added</param>
        /// <returns>double[]</returns>
        public static double[] GetIncrementalDecibelSum_FromDecibelToDouble(MITEBEX_Decibel[] values)
        {
            if (values == null)
                throw new MITEBEX_ArgumentException(796, "The values array cannot be null !");

            if(values.Length == 0)
                throw new MITEBEX_ArgumentException(797, "The values array cannot be empty !");

            double[] res = new double[values.Length];

            // The explicit cast uses the implicit conversion to double, while later elements are
            // read through Value.
            res[0] = (double)values[0];
            for (int i1 = 1; i1 < values.Length; i1++)
                res[i1] = GetDecibelSum_FromDoubleToDouble(values[i1].Value, res[i1 - 1]);

            return res;
        }

        /// <summary>
        /// Static function to calculare decibel sums, mixed from double and from MITEBEX_Decibels.
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="values">Decibel value to be added</param>
        /// <returns>double</returns>
        public static double GetDecibelSum_FromDecibelToDouble(MITEBEX_Decibel[] values)
        {
            if (values == null)
                throw new MITEBEX_ArgumentException(798, "The values array cannot be null !");

            if (values.Length == 0)
                throw new MITEBEX_ArgumentException(799, "The values array cannot be empty !");

            // Negative infinity is the identity for decibel addition, because 10^(−∞/10) = 0. The
            // first addition therefore returns the first reading unchanged.
            MITEBEX_Decibel cumulativeValue = new MITEBEX_Decibel(double.NegativeInfinity);

            foreach (MITEBEX_Decibel val in values)
            {
                // A null element converts to 0.0 here, so it adds a 0 dB term, which is a power
                // ratio of 1.
                double currentVal = (double)val;
                // Each step builds a new MITEBEX_Decibel through operator +, so the loop calls
                // GetDecibelSum_FromDoubleToDouble once per element.
                cumulativeValue += (MITEBEX_Decibel)currentVal;
            }

            return (double)cumulativeValue;
        }

        /// <summary>
        /// Static function to calculare MITEBEX_Decibel values, mixed from double and from MITEBEX_Decibels.
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="l1">Decibel value to be added</param>
        /// <param name="l2">Decibel value to be added</param>
        /// <returns>double</returns>
        public static double GetDecibelSum_FromDecibelToDouble(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            // Unlike operator +, which returns 0.0 dB for null, this method throws on null
            // operands.
            if (l1 == null)
                throw new MITEBEX_ArgumentException(800, "l1 cannot be null !");

            if (l2 == null)
                throw new MITEBEX_ArgumentException(801, "l2 cannot be null !");
            
            return (l1 + l2).Value;
        }

        /// <summary>
        /// Static function to calculare decibel differences, mixed from double and from MITEBEX_Decibels.
        /// it is used e.g. to find the pressure level as function of the distance
        /// </summary>
        /// <param name="l1">Decibel value to subtract from</param>
        /// <param name="l2">Decibel value to be subtracted</param>
        /// <returns>double</returns>
        public static double GetDecibelDiff_FromDecibelToDouble(MITEBEX_Decibel l1, MITEBEX_Decibel l2)
        {
            // The casts go through the implicit conversion, so the check is done on double values
            // before operator - runs.
            if((double)l1 <= (double)l2)
                throw new MITEBEX_ArgumentException(802, "l2 must be smaller than l1!");

            return (l1 - l2).Value;
        }

        /// <summary>
        /// Calculates the cumulative decibel sum at index currentlyProcessedIndex,
        /// creating the destination item if needed.
        /// </summary>
        /// <param name="srcValues"></param>
        /// <param name="dstValues"></param>
        /// <param name="currentlyProcessedIndex"></param>
        /// <returns></returns>
        public static double CalculateDecibelSum(List<double> srcValues, List<double> dstValues, int currentlyProcessedIndex)
        {
            #region Validation
            if (srcValues == null)
                throw new MITEBEX_ArgumentNullException(803, "srcValues cannot be null");

            if (srcValues.Count == 0)
                throw new MITEBEX_ArgumentException(804, "srcValues cannot be empty");

            if (dstValues == null)
                throw new MITEBEX_ArgumentNullException(805, "srcValues cannot be null");

            // Valid indices run from 0 to srcValues.Count − 1. Example: with 3 source values,
            // index 3 throws.
            if ((currentlyProcessedIndex < 0) || (currentlyProcessedIndex >= srcValues.Count))
                throw new IndexOutOfRangeException("currentlyProcessedIndex must be in the interval [0," + (srcValues.Count - 1) + "]");
            #endregion

            // Only one slot is appended, so callers must process indices in order from 0.
            // dstValues must already hold an entry for every earlier index.
            if (dstValues.Count <= currentlyProcessedIndex)
                dstValues.Add(0.0);

            double currentItem = srcValues[currentlyProcessedIndex];
            // Index 0 copies the source value. Later indices add the source value to the previous
            // running total in dstValues. Example: sources [60, 60] give dst [60, 63.01].
            double val = (currentlyProcessedIndex == 0) ? currentItem : MITEBEX_Decibel.GetDecibelSum_FromDoubleToDouble(currentItem, dstValues[currentlyProcessedIndex - 1]);
            // The total is stored before returning, so the next index can read it as its previous
            // total.
            dstValues[currentlyProcessedIndex] = val;
            return val;
        }

        #endregion

        #region PUBLIC FUNCTIONS
        /// <summary>
        /// Overrides GetHashCode
        /// </summary>
        /// <returns></returns>
        public override int GetHashCode()
        {
            // The hash comes from the same field that Equals compares, so equal instances give
            // equal hashes.
            return this.val.GetHashCode();
        }
        /// <summary>
        /// Overrides ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The double is formatted with the current culture's default formatting, with "dB"
            // appended and no separator.
            return Value + "dB";   
        }
        #endregion
    }
}

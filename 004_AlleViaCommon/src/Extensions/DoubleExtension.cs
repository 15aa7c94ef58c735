using System;
using System.Globalization;

namespace AlleVia.Common.Extensions
{
    /// <summary>
    /// Static class defining some extensions for double type
    /// </summary>
    public static class DoubleExtension
    {
        /// <summary>
        /// Return a string representation of this double.
        /// </summary>
        public static string ToStringEx(this double value)
        {
            // Infinities get symbols; every other value, NaN included, uses invariant culture, so
            // the decimal separator is always ".".
            if (double.IsPositiveInfinity(value))
                return "∞";
            else if(double.IsNegativeInfinity(value))
                return "-∞";
            else
                return value.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Test if this double is nearly equal to another one.
        /// </summary>
        public static bool NearlyEquals(this double value1, double value2, double relativeError = 1e-5)
        {
            double absValue1 = Math.Abs(value1);
            double absValue2 = Math.Abs(value2);
            double difference = Math.Abs(value1-value2);
            // With a zero operand a relative test is meaningless, so the absolute difference is
            // compared with relativeError squared (1e-10 by default). Otherwise the difference is
            // divided by the sum of magnitudes: 1.0 against 1.00001 gives about 5e-6, which
            // passes.
            if ((value1 * value2) == 0)
                return difference < (relativeError*relativeError);
            else
                return ((difference / (absValue1 + absValue2)) < relativeError);
        }
    }
}

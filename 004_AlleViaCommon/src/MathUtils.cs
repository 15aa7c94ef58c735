using System;
using System.Collections.Generic;

namespace AlleVia.Common
{
    /// <remarks>Will be removed in new big version, if not explicitely stated otherwise by someone.</remarks>
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public static class MathUtils
    {
        public const float PI = (float)Math.PI;
        public const float TWO_PI = (float)(2.0 * Math.PI);
        public const float HALF_PI = (float)(0.5 * Math.PI);
        public const float QUARTER_PI = (float)(0.25 * Math.PI);
        public const float HALF_PI_DEG = (float)(0.5 * 180);
        public const float PI_DEG = (float)(180);
        public const float TWO_PI_DEG = (float)(2.0 * 180);
        public const float QUARTER_PI_DEG = (float)(0.25 * 180);
        public const float RADIANS_PER_DEGREE = (float)(((2.0 * Math.PI) / 360.0));
        public const float DEGREES_PER_RADIAN = (float)(360.0 / (2.0 * Math.PI));
        public const float EPSILON = 0.00001f;
        public const int VALID_DIGITS = 4;
        public const int ROUND_DIGITS = 6;

        /// <summary>
        /// Rounds th value, choosing automatically the right number of
        /// valid digits from a Value
        /// </summary>
        public static Double SmartRound(Double value)
        {
            return SmartRound(value, ROUND_DIGITS);
        }
        /// <summary>
        /// Rounds th value, choosing automatically the right number of
        /// valid digits from a Value
        /// </summary>
        public static Double SmartRound(Double value, Int32 digits)
        {
            // Worked example with digits 6: for 123.456789 the count is 3, leaving 3 decimals, so
            // the result is 123.457.
            Int32 decimals = DecimalCount(value);
            decimals = (digits - decimals);

            // Math.Round accepts only 0 to 15 decimals and throws outside that range. For 12345678
            // with 6 digits the result is -2, clamped to 0, so the integer part is never rounded
            // away.
            if (decimals < 0) { decimals = 0; }
            if (decimals > 15) { decimals = 15; }

            return Math.Round(value, decimals);
        }
        /// <summary>
        /// Counts the digits before the decimal point of a value
        /// </summary>
        public static Int32 DecimalCount(Double dbl)
        {
            Int32 cnt = 0;
            dbl = Math.Abs(dbl);

            if (dbl >= 1)
            {
                // Each step drops one digit before the point: 123.4 becomes 12.34, then 1.234,
                // then 0.1234, giving a count of 3.
                while (dbl >= 1)
                {
                    dbl *= 0.1;
                    cnt++;
                }
            }
            else
            {
                // Zero counts as one digit.
                if (dbl * 10 == 0)
                {
                    return 1;
                }
                while (dbl < 0.1)
                {
                    dbl *= 10;
                    cnt--;
                }
            }
            return cnt;
        }

        public static String RoundedValue(Single val)
        {
            return SmartRound(val, VALID_DIGITS).ToString();
        }

        public static String RoundedValue(Double val)
        {
            return SmartRound(val, VALID_DIGITS).ToString();
        }

        /// <summary>
        /// Returns the cross-sectional area (mm²) of the wire
        /// </summary>
        /// <param name="awg">AWG wire gauge</param>
        public static double AWGToCSA(string awg)
        {
            // Numeric gauges use the formula, with the diameter rounded to 4 decimals. For AWG 10,
            // d is about 2.588 mm and the area is about 5.26 mm².
            try
            {
                //Repeated zeros name the 2/0, 3/0 and 4/0 gauges, not gauge 0
                string trimmed = awg.Trim();
                if (trimmed == "00" || trimmed == "000" || trimmed == "0000")
                    throw new FormatException();

                //Convert to numeric format
                double A = double.Parse(awg);

                //Find wire diameter in milimeters
                double d = Math.Round(10000 * (8.251444 * Math.Exp(-0.11594 * A))) / 10000;

                //Return cross sectional area in square millimeters
                return d * d * Math.PI / 4;
            }
            catch (Exception)
            {
                // Strings that double.Parse rejects, and repeated zeros, get here, such as "2/0" or "OOO". The
                // letter O is accepted for zero. An unknown gauge returns 0 instead of throwing.
                awg = awg.Trim();
                switch (awg)
                {
                    case "00":
                    case "OO":
                    case "2/0":
                    case "2/O":
                        return 67.4;    //0.0000674 m²

                    case "000":
                    case "OOO":
                    case "3/0":
                    case "3/O":
                        return 85;      //0.000085 m²

                    case "0000":
                    case "OOOO":
                    case "4/0":
                    case "4/O":
                        return 107;     //0.000107 m²

                    default:
                        return 0;
                }
            }
        }

        /// <summary>
        /// Returns the AWG wire number corresponding to the given area
        /// </summary>
        public static string CSAToAWG(double csaM)
        {
            //Diameter in m
            double diameterM = 2 * Math.Sqrt(csaM / Math.PI);

            //Area in mm2
            double csaMM = csaM * 1000000;

            //Rough approximations to avoid expensive log
            if (csaMM > 107)    //csa of 4/0
                return "4/0";
            // The input is in m², but these limits are in mm² and are checked against csaMM from
            // the largest gauge down.
            if (csaMM > 85)     //csa of 3/0
                return "3/0";
            if (csaMM > 67.4)   //csa of 2/0
                return "2/0";
            if (csaMM > 53.5)   //csa of 1/0
                return "1/0";
            if (csaMM > 42.4)   //csa of 1
                return "1";
            //Determine AWG
            double result = 10 * (18.2 - 8.62 * Math.Log(diameterM * 1000));
            // The log formula covers areas up to 42.4 mm². For a 2 mm diameter (about 3.1416e-6
            // m²) the result is 12.225, and Ceiling turns it into "13", the next thinner gauge.
            return Math.Ceiling((result / 10)).ToString();
        }

        /// <summary>Yields values for int incementing by one from min to max. </summary>
        /// <returns>A sequence of successive int values.</returns>
        [Obsolete("Use System.Linq.Enumerable.Range() instead.")]
        public static IEnumerable<int> GetRangeValues(int minValue, int maxValue)
        {
            // Both bounds are inclusive, so 5 to 7 yields 5, 6, 7. If minValue is greater than
            // maxValue, nothing is yielded. Values are produced lazily as the sequence is
            // enumerated.
            for (int i = minValue; i <= maxValue; ++i)
                yield return i;
        }
    }
}

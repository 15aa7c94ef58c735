using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace AlleVia.Common.Extensions
{
    public static class StringExtension
    {
        /// <summary>
        /// Prefixes the encoded bytes with their byte count as a 4-byte BitConverter int in machine
        /// byte order. For example, "abc" in UTF-8 gives 7 bytes: the count 3, then the three
        /// characters. Returns null for null input.
        /// </summary>
        public static byte[] ToByteArrayWithLength32(this string inputString, Encoding encoding)
        {
            if (null == inputString) return null;
            List<byte> result = new List<byte>();
            result.AddRange(BitConverter.GetBytes(encoding.GetByteCount(inputString)));
            result.AddRange(encoding.GetBytes(inputString));
            return result.ToArray();
        }

        /// <summary>
        /// Throws the if null or empty.
        /// </summary>
        /// <param name="inputString">The input string.</param>
        /// <param name="parameterName">Name of the parameter.</param>
        /// <exception cref="System.ArgumentException">Cannot be null or empty.;<paramref name="parameterName"/></exception>
        public static void ThrowIfNullOrEmpty(this String inputString, string parameterName)
        {
            if (IsNullOrEmpty(inputString))
                throw new ArgumentException("Cannot be null or empty.", parameterName);
        }

        /// <summary>
        /// Throw an ArgumentException if input string is empty or null.
        /// </summary>
        /// <param name="inputString">String to evaluate if whitespaces.</param>
        /// <param name="parameterName">Name of the parameter to throw this exception related. Set to null to avoid ArgumentNullException.</param>
        public static void ThrowIfNullOrWhitespace(this String inputString, string parameterName = null)
        {
            if (IsNullOrWhitespace(inputString))
                throw new ArgumentException("Parameter cannot be null, empty or consists only of white-space characters.", parameterName ?? String.Empty);
        }

        /// <summary>
        /// Shortener for String.IsNullOrWhitespace().
        /// </summary>
        /// <param name="inputString">String to evaluate if null, empty or whitespace.</param>
        /// <returns>True if input string is null, empty or whitespace, false otherwise.</returns>
        public static bool IsNullOrWhitespace(this String inputString)
        {
            return String.IsNullOrWhiteSpace(inputString);
        }
        /// <summary>
        /// Shortener for String.IsNullOrEmpty().
        /// </summary>
        /// <param name="inputString">String to evaluate if null or empty.</param>
        /// <returns>True if input string is null or empty, false otherwise.</returns>
        public static bool IsNullOrEmpty(this String inputString)
        {
            return String.IsNullOrEmpty(inputString);
        }

        /// <summary>
        /// Compares two strings using case-insensitive InvariantCulture comparing.
        /// </summary>
        /// <param name="firstString">First string.</param>
        /// <param name="secondString">Second string.</param>
        /// <returns>True if strings are weak-equal; false otherwise.</returns>
        public static bool WeakCompareTo(this String firstString, String secondString)
        {
            return String.Compare(firstString, secondString, true, CultureInfo.InvariantCulture) == 0;
        }

        /// <summary>
        /// Converts string to boolean value in null-safe mode. <br /> 
        /// Uses boolean.Parse() and valueof(int)==0||1.
        /// </summary>
        /// <returns>Boolean value if input string can be parsed. NULL otherwise.</returns>
        public static bool? ToBool(this String inputString)
        {
            bool? result;
            int outResult = -1;
            if (int.TryParse(inputString, out outResult))
            {
                if (outResult == 0 || outResult == 1) return (outResult == 1);
            }
            try
            {
                result = bool.Parse(inputString);
            }
            catch { result = null; }
            return result;
        }
    }
}

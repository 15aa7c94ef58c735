/*
 * Turns bytes, byte arrays and ints, nullable or not, into uppercase hex text with no prefix.
 * Every overload ends in the int conversion, which builds digits by repeated division by 16.
 * Padding only left-fills with zeros, to 2 characters per byte or 8 per int. Nullable inputs
 * without a value give null.
 */
using System.Linq;

namespace AlleVia.Common.Extensions
{
    public static class HexStringExtension
    {
        public const char PADDING_CHAR = '0';

        public static string ToHexString(this byte? inputByte, bool padding)
        {
            if (inputByte.HasValue)
                return inputByte.Value.ToHexString(padding);
            else
                return null;
        }

        public static string ToHexString(this byte? inputByte)
        {
            return inputByte.ToHexString(false);
        }

        public static string ToHexString(this byte inputByte, bool padding)
        {
            // A byte widens to a non-negative int, so the int conversion yields one or two digits,
            // e.g. 10 gives "A", padded "0A".
            string numberString = ((int)inputByte).ToHexString();
            if (padding)
                numberString = numberString.PadLeft(2, PADDING_CHAR);
            return numberString;
        }

        public static string ToHexString(this byte inputByte)
        {
            return inputByte.ToHexString(false);
        }

        public static string ToHexString(this byte[] bytes)
        {
            return bytes.ToHexString(false);
        }

        public static string ToHexString(this byte[] bytes, bool padding)
        {
            if (bytes == null)
                return null;
            string result = "";
            // Each byte's digits are appended in array order, so unpadded {0x0A, 0xFF} gives "AFF"
            // and padded gives "0AFF"; an empty array gives an empty string.
            bytes.ToList().ForEach(
                oneByte => result += oneByte.ToHexString(padding));
            return result;
        }

        private static string[] CONVERSION_TABLE = { "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F" };

        public static string ToHexString(this int? inputNumber, bool padding)
        {
            if (inputNumber.HasValue)
                return inputNumber.Value.ToHexString(padding);
            else
                return null;
        }

        public static string ToHexString(this int? inputNumber)
        {
            return inputNumber.ToHexString(false);
        }

        public static string ToHexString(this int inputNumber, bool padding)
        {
            string result = inputNumber.ToHexString();
            if (padding)
                result = result.PadLeft(8, PADDING_CHAR);
            return result;
        }

        public static string ToHexString(this int inputNumber)
        {
            // Zero is returned here because the loop below would not run and would leave an empty
            // string.
            if (inputNumber == 0)
                return "0";
            string result = "";
            // Casting to uint makes negative numbers print as their 32-bit two's complement, so -1
            // gives FFFFFFFF.
            uint value = (uint)inputNumber;
            while (value != 0)
            {
                int mod16 = (int)(value % 16);
                // Each remainder is the lowest digit still left, so it is prepended: for 255 the
                // first pass gives "F", the second "FF".
                result = result.Insert(0, CONVERSION_TABLE[mod16]);
                value /= 16;
            }
            return result;
        }
    }
}

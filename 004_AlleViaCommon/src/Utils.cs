/*
 * Groups unrelated static helpers: email checks by regular expression, OS and pointer-size checks,
 * culture-invariant number text, bit and time formatting, DPI ratios, and a generic wrapper over
 * the non-generic Enum calls.
 */
namespace AlleVia.Common
{
    using System;
    using System.Dynamic;
    using System.Windows.Forms;
    using System.Runtime.Remoting;
    using System.Reflection;
    using System.Text.RegularExpressions;
    using Microsoft.Win32;
    using System.Collections;

    using System.Collections.Generic;
    using ExpressionValue = System.Collections.Generic.KeyValuePair<System.Linq.Expressions.ExpressionType, string>;
    using System.Linq.Expressions;
    using System.Drawing;


    public class Utils
    {
        const string EMAIL_REGEX = @"^(?!\.)(""([^""\r\\]|\\[""\r\\])*""|([-a-z0-9!#$%&'*+/=?^_`{|}~]|(?<!\.)\.)*)(?<!\.)@[a-z0-9][\w\.-]*[a-z0-9]\.[a-z][a-z\.]*[a-z]$";
        
        private static Regex emailValidator;
      
        public static bool IsEmailAddressValid(string email)
	    {
            if (string.IsNullOrEmpty(email))
                return false;

            // Built once on first use and kept for later calls.
            if (emailValidator == null)
            {
                emailValidator = new Regex(EMAIL_REGEX, RegexOptions.IgnoreCase);
            }

            // Lowercasing plus IgnoreCase lets mixed-case addresses match the lowercase character
            // classes.
            return emailValidator.IsMatch(email.ToLower());
        }

        /// <summary>
        /// Return true if new version of Windows is installed (Vista or higher)
        /// </summary>
        public static bool VistaPresent
        {
            get  {  return Environment.OSVersion.Version.Major >= 6;   }
        }

        /// <summary>
        /// If PtrSize is 4 bytes Platform is 32bit, PtrSize is 8 bytes Platform is 64bit
        /// </summary>
        public static PlatformType Platform
        {
            // IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one; that byte count becomes
            // the enum value.
            get { return (PlatformType)IntPtr.Size; }
        }

        /// <summary>
        /// Converts numeric to engineering string double precisionform.
        /// </summary>
        /// <param name="val">Value to convert.</param>
        /// <returns>String representation of val.</returns>
        public static string Real2Str(double val)
        {
            return val.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Convert a float number to a string with protection against different DEC/HEX separator
        /// </summary>
        /// <param name="val"> Float to convert </param>
        /// <returns> string input </returns>
        public static string Real2Str(float val)
        {
            // The round-trip R format gives text that parses back to the same float, and the
            // invariant culture always writes '.' as decimal point.
            return val.ToString("R9", System.Globalization.CultureInfo.InvariantCulture);
        }

        public static void SwapValues(ref double A, ref double B)
        {
            double Temp = A;
            A = B;
            B = Temp;
        }

        public static int HIWORD(int n)
        {
            // Shifts the top 16 bits down and masks them: 0x12345678 gives 0x1234, and -1 gives
            // 0xFFFF.
            return (n >> 16) & 0xffff;
        }  

        public static string GetTimeFormatted(TimeSpan timespan)
        {
            
            // Under a minute only whole seconds appear, rounded from TotalSeconds, so 59.6 s gives
            // "60s".
            if (timespan.Days == 0 && timespan.Hours == 0 && timespan.Minutes == 0)
                return Math.Round(timespan.TotalSeconds).ToString() + 's';
            if (timespan.Days == 0 && timespan.Hours == 0)
                return string.Format("{0}m:{1}s", timespan.Minutes, timespan.Seconds);
            if (timespan.Days == 0)
                return string.Format("{0}h:{1}m:{2}s", timespan.Hours, timespan.Minutes, timespan.Seconds);

            // One day, 2 h, 0 m, 5 s gives "1d:2h:0m:5s"; zero middle units still print.
            return string.Format("{0}d:{1}h:{2}m:{3}s", timespan.Days, timespan.Hours, timespan.Minutes, timespan.Seconds);
        }

        static public void GetDPIRatio(Control c, out double x, out double y)
        {
            // 96 DPI is the base scale, so a 120 DPI screen yields 1.25.
            x = System.Drawing.Graphics.FromHwnd(c.Handle).DpiX / 96.0;
            y = System.Drawing.Graphics.FromHwnd(c.Handle).DpiY / 96.0;
        }

        public static bool TestFlag(int content, int val)
        {
            // True when any bit of val is set, not all; val 0 always gives false.
            return ((content & val) != 0);
        }
    }

    /// <summary>
    /// T is unconstrained, so a non-enum T only fails when these methods run.
    /// </summary>
    public static class Enum<T>
    {
        private static Type _type = typeof(T);

        public static bool IsDefined(object value)
        {
            return Enum.IsDefined(_type, value);
        }

        public static T Parse(string value)
        {
            return (T)Enum.Parse(_type, value);
        }

        /// <summary>
        /// Any exception from Parse means failure, and result keeps its old value.
        /// </summary>
        public static bool TryParse(string value, ref T result)
        {
            try
            {
                result = Parse(value);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static IEnumerable<T> GetValues()
        {
            foreach (T item in Enum.GetValues(_type))
            {
                yield return item;
            }
        }
    }
}

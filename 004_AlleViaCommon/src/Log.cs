/*
 * Log sends each call to Trace.Instance at a fixed TraceEventType level. Errors wraps a formatted
 * message in an exception and throws it. ControlUtils reports whether the code is running at
 * design time.
 */
using System;

namespace AlleVia.Common
{
    /// <summary>
    /// Short-hand logging onto the library's Trace singleton.
    /// </summary>
    public static class Log
    {
        public static void Write(string format, params object[] args) => Trace.Instance.TraceEvent(TraceEventType.Information, format, args);

        /// <summary>
        /// Logs the exception's full ToString, including its stack trace, at Error level.
        /// </summary>
        public static void Write(Exception e) => Trace.Instance.TraceEvent(TraceEventType.Error, e.ToString());

        public static void WriteVerbose(string text) => Trace.Instance.TraceEvent(TraceEventType.Verbose, text);

        public static void Warn(string text) => Trace.Instance.TraceEvent(TraceEventType.Warning, text);

        public static void Error(string text) => Trace.Instance.TraceEvent(TraceEventType.Error, text);

        public static void Fail(string format, params object[] args) => Trace.Instance.TraceEvent(TraceEventType.Critical, format, args);
    }

    public static class Errors
    {
        /// <summary>
        /// Both methods always throw and never return normally.
        /// </summary>
        public static void Argument(string format, params object[] args) => throw new ArgumentException(string.Format(format, args));

        public static void InvalidResource(string format, params object[] args) => throw new System.IO.InvalidDataException(string.Format(format, args));
    }

    public static class ControlUtils
    {
        /// <summary>
        /// Counts as design time either when LicenseManager reports Designtime or when the current
        /// process is named devenv.
        /// </summary>
        public static bool IsInDesigner() =>
            System.ComponentModel.LicenseManager.UsageMode == System.ComponentModel.LicenseUsageMode.Designtime
            || System.Diagnostics.Process.GetCurrentProcess().ProcessName == "devenv";
    }
}

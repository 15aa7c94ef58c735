namespace AlleVia.Common
{
    using System.Collections.Generic;
    using System.Linq;

    public abstract partial class TraceListener<TTraceInfo>
    {
        /// <summary>
        /// data[0] is the activity info (or null); any further elements are infos, each a
        /// TTraceInfo or a sequence of them. Without further elements infos stays as given.
        /// </summary>
        public static void ParseTraceData(object[] data, ref TTraceInfo? activity, ref IEnumerable<TTraceInfo> infos)
        {
            if (data == null || data.Length == 0)
                return;
            activity = data[0] as TTraceInfo?;
            if (data.Length > 1)
                infos = data.Skip(1).SelectMany(d => d is IEnumerable<TTraceInfo> e ? e : d is TTraceInfo i ? new[] { i } : Enumerable.Empty<TTraceInfo>()).ToList();
        }
    }
}

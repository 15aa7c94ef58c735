/*
 * Adapts the untyped TraceFilter.ShouldTrace to a typed overload: the data array is parsed into an
 * optional activity record and a sequence of TTraceInfo, which derived filters then judge.
 */
namespace AlleVia.Common
{
    using System.Diagnostics;
    using System.Collections.Generic;
    using System.Linq;

    public abstract class TraceFilter<TTraceInfo> : TraceFilter
        where TTraceInfo : struct
    {
        public abstract bool ShouldTrace(TraceEventCache cache, string source, System.Diagnostics.TraceEventType eventType, TTraceInfo? activityInfo, IEnumerable<TTraceInfo> infos);

        public override bool ShouldTrace(TraceEventCache cache, string source, System.Diagnostics.TraceEventType eventType, int id, string formatOrMessage, object[] args, object data1, object[] data)
        {
            TTraceInfo? activityInfo = null;
            // Starts empty rather than null, so the typed overload gets a sequence even when
            // parsing leaves it untouched.
            IEnumerable<TTraceInfo> infos = Enumerable.Empty<TTraceInfo>();
            TraceListener<TTraceInfo>.ParseTraceData(data, ref activityInfo, ref infos);

            return ShouldTrace(cache, source, eventType, activityInfo, infos);
        }
    }
}

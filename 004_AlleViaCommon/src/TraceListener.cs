/*
 * Routes untyped TraceData calls into a typed TraceInfo overload; by default each parsed record
 * becomes one WriteLine of time, activity, event type and record text.
 */
namespace AlleVia.Common
{
    using System;
    using System.Diagnostics;
    using System.Collections;
    using System.Collections.Generic;

    public abstract partial class TraceListener<TTraceInfo> : TraceListener
        where TTraceInfo : struct
    {
        /// <summary>
        /// Sealed, so derived listeners change behaviour by overriding TraceInfo instead.
        /// </summary>
        public sealed override void TraceData(TraceEventCache eventCache, string source, System.Diagnostics.TraceEventType eventType, int id, params object[] data)
        {
            TTraceInfo? activityInfo = null;
            IEnumerable<TTraceInfo> infos = null;
            ParseTraceData(data, ref activityInfo, ref infos);

            TraceInfo(eventCache, source, activityInfo, eventType, infos);
        }

        public virtual void TraceInfo(TraceEventCache eventCache, string source, TTraceInfo? activityInfo, System.Diagnostics.TraceEventType eventType, IEnumerable<TTraceInfo> infos)
        {
            // infos starts null in TraceData; if parsing leaves it null, nothing is written.
            if (infos == null)
                return;

            foreach (TTraceInfo info in infos)
                WriteLine(eventCache.DateTime.ToString() + " " + activityInfo.ToString() + " " + eventType.ToString() + " " + info.ToString());
        }
    }
}

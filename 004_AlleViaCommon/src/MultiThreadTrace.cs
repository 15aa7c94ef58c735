/*
 * Sends trace events and nested activities to a set of listeners from many threads. TraceActivity
 * tags a running action with an ActivityId on Trace.CorrelationManager and keeps that activity's
 * info in a concurrent dictionary, which CurrentActivityInfo reads back for every event sent.
 * Listener changes are queued under a write lock and applied the next time GetActiveListeners
 * runs, so each TraceEvent works on a copied array. Trace and LangTrace are concrete subclasses
 * whose info structs build plain or key-looked-up messages.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Collections.Generic;
using System.Collections.Concurrent;

namespace AlleVia.Common {
    public abstract class MultiThreadTrace<TInstance, TTraceInfo> : Singleton<TInstance> where TInstance : class where TTraceInfo : struct {
        private string sourceName;

        /// <summary>
        /// Maps an ActivityId to the info of the activity running under it; an entry lives only
        /// while TraceActivity runs for that id.
        /// </summary>
        private ConcurrentDictionary<Guid, TTraceInfo> _actInfoByGuid = new ConcurrentDictionary<Guid, TTraceInfo>();

        List<TraceListener<TTraceInfo>> listeners = new List<TraceListener<TTraceInfo>>();
        ReaderWriterLockSlim listenerLocker = new ReaderWriterLockSlim();
        /// <summary>
        /// Pending listener changes, guarded by listenerLocker because Queue is not thread-safe.
        /// </summary>
        Queue<TraceListener<TTraceInfo>> listenersToRegister = new Queue<TraceListener<TTraceInfo>>();
        Queue<TraceListener<TTraceInfo>> listenersToUnregister = new Queue<TraceListener<TTraceInfo>>();

        public MultiThreadTrace(string sourceName) {
            SourceName = sourceName;
        }
        protected MultiThreadTrace() : this(Process.GetCurrentProcess().ProcessName) { }

        public string SourceName {
            get { return sourceName; }
            private set { sourceName = value; }
        }

        /// <summary>
        /// Null when no info is stored for the current ActivityId, as outside any TraceActivity
        /// call.
        /// </summary>
        public TTraceInfo? CurrentActivityInfo {
            get {
                TTraceInfo info;
                return _actInfoByGuid.TryGetValue(System.Diagnostics.Trace.CorrelationManager.ActivityId, out info) ? (TTraceInfo?)info : null;
            }
        }

        protected void TraceActivity(Action activity, TTraceInfo info) {
            TraceActivity(Guid.NewGuid(), activity, info);
        }

        /// <summary>
        /// Nested calls with the same activityId keep working: the outer info is remembered and put
        /// back, so outer A then inner A leaves A mapped to the outer info once the inner call
        /// ends.
        /// </summary>
        protected void TraceActivity(Guid activityId, Action activity, TTraceInfo info) {
            const System.Diagnostics.TraceEventType activityStartEventType = System.Diagnostics.TraceEventType.Start;
            const System.Diagnostics.TraceEventType activityStopEventType = System.Diagnostics.TraceEventType.Stop;

            // The Start event is sent before ActivityId switches, so listeners see the enclosing
            // activity's info or null, not this one's; the Stop event below is likewise sent after
            // restoring.
            TraceEvent(activityStartEventType, info);
            Guid rollbackGuid = System.Diagnostics.Trace.CorrelationManager.ActivityId;
            System.Diagnostics.Trace.CorrelationManager.ActivityId = activityId;
            TTraceInfo previousInfo;
            bool hadPreviousInfo = _actInfoByGuid.TryGetValue(activityId, out previousInfo);
            _actInfoByGuid[activityId] = info;

            try {
                activity();
            }
            finally {
                // Runs even if activity throws, so the caller's ActivityId and the dictionary are
                // restored and Stop is still traced before the exception propagates.
                System.Diagnostics.Trace.CorrelationManager.ActivityId = rollbackGuid;
                if (hadPreviousInfo)
                    _actInfoByGuid[activityId] = previousInfo;
                else {
                    TTraceInfo removedInfo;
                    _actInfoByGuid.TryRemove(activityId, out removedInfo);
                }

                TraceEvent(activityStopEventType, info);
            }
        }

        /// <summary>
        /// Each listener gets its own new TraceEventCache and the same infos array.
        /// </summary>
        protected void TraceEvent(System.Diagnostics.TraceEventType eventType, params TTraceInfo[] infos) {
            foreach (var listener in GetActiveListeners())
                listener.TraceInfo(new System.Diagnostics.TraceEventCache(), SourceName, CurrentActivityInfo, eventType, infos);
        }

        public TraceListener<TTraceInfo>[] GetActiveListeners() {
            // Upgradeable mode lets this thread enter the write lock in ProcessListenerQueues
            // without dropping its read; only one thread may hold upgradeable mode at a time, so
            // pending changes are applied once.
            listenerLocker.EnterUpgradeableReadLock();
            try {
                if (listenersToRegister.Count > 0 || listenersToUnregister.Count > 0)
                    ProcessListenerQueues();
                // A copy, so listeners can change while callers iterate.
                return listeners.ToArray();
            }
            finally {
                listenerLocker.ExitUpgradeableReadLock();
            }
        }
        void ProcessListenerQueues() {
            listenerLocker.EnterWriteLock();
            try {
                // Removals run before additions: a listener registered and unregistered in the
                // same batch is first removed while absent, then added, so it ends up registered.
                // List.Remove drops only the first match of a duplicate.
                while (listenersToUnregister.Count > 0)
                    listeners.Remove(listenersToUnregister.Dequeue());
                while (listenersToRegister.Count > 0)
                    listeners.Add(listenersToRegister.Dequeue());
            }
            finally {
                listenerLocker.ExitWriteLock();
            }
        }

        /// <summary>
        /// Takes effect only at the next GetActiveListeners call.
        /// </summary>
        public void RegisterListener(TraceListener<TTraceInfo> listener) {
            listenerLocker.EnterWriteLock();
            try {
                listenersToRegister.Enqueue(listener);
            }
            finally {
                listenerLocker.ExitWriteLock();
            }
        }
        public void UnregisterListener(TraceListener<TTraceInfo> listener) {
            listenerLocker.EnterWriteLock();
            try {
                listenersToUnregister.Enqueue(listener);
            }
            finally {
                listenerLocker.ExitWriteLock();
            }
        }

        public class TraceEventCache : System.Diagnostics.TraceEventCache {
            public TraceEventCache(DateTime originDateTime) {
                OriginDateTime = originDateTime;
            }

            private DateTime dateTime;
            public DateTime OriginDateTime {
                get { return dateTime; }
                private set { dateTime = value; }
            }
        }
    }

    public class Trace : MultiThreadTrace<Trace, Trace.TraceInfo> {
        protected Trace() { }

        public void TraceEvent(TraceEventType eventType, string message) {
            // The cast converts by numeric value, so this TraceEventType's members must share
            // values with System.Diagnostics.TraceEventType.
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { messageOrFormat = message });
        }

        /// <summary>
        /// Even with no extra arguments, args is an empty array rather than null, so the text still
        /// goes through string.Format and its braces must be valid.
        /// </summary>
        public void TraceEvent(TraceEventType eventType, string format, params object[] args) {
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { messageOrFormat = format, args = args });
        }

        public void TraceActivity(Action activity, string message) {
            TraceActivity(activity, new TraceInfo { messageOrFormat = message });
        }

        public void TraceActivity(Guid activityId, Action activity, string message) {
            TraceActivity(activityId, activity, new TraceInfo { messageOrFormat = message });
        }

        public struct TraceInfo {
            public string messageOrFormat;
            public object[] args;

            public override string ToString() {
                // Without args the message is returned as is, braces included; with args, a
                // malformed format makes string.Format throw.
                return args == null ? messageOrFormat : string.Format(messageOrFormat, args);
            }
        }

    }

    /// <summary>
    /// Same tracing as Trace, but each message is a key in a language namespace plus a default
    /// text.
    /// </summary>
    public class LangTrace : MultiThreadTrace<LangTrace, LangTrace.TraceInfo> {
        protected LangTrace() { }

        public void TraceEvent(TraceEventType eventType, string langNS, string key, string defaultMessage) {
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultMessage });
        }

        public void TraceEvent(TraceEventType eventType, string langNS, string key, string defaultFormat, params object[] args) {
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultFormat, args = args });
        }

        public void TraceEvent(TraceEventType eventType, Exception detail, string langNS, string key, string defaultMessage) {
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultMessage, detail = detail });
        }

        public void TraceEvent(TraceEventType eventType, Exception detail, string langNS, string key, string defaultFormat, params object[] args) {
            TraceEvent((System.Diagnostics.TraceEventType)eventType, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultFormat, args = args, detail = detail });
        }

        public void TraceActivity(Action activity, string langNS, string key, string defaultMessage) {
            TraceActivity(activity, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultMessage });
        }

        public void TraceActivity(Guid activityId, Action activity, string langNS, string key, string defaultMessage) {
            TraceActivity(activityId, activity, new TraceInfo { langNS = langNS, key = key, defaultMessageOrFormat = defaultMessage });
        }

        public struct TraceInfo {
            public string langNS;
            public string key;
            public string defaultMessageOrFormat;
            public object[] args;
            public Exception detail;

            public override string ToString() {
                // Formatting applies to the text LRS.Instance returns for langNS, key and the
                // default, so that text must match args.
                var message = LRS.Instance[langNS, key, defaultMessageOrFormat];
                return args == null ? message : string.Format(message, args);
            }
        }
    }
}

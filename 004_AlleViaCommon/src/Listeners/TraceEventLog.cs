/*
 * Forwards trace records from the LangTrace singleton into the Windows Event Log. The constructor
 * makes sure an event source exists, builds a filter from a level and an optional activity key,
 * and hands that filter to a private listener, which it subscribes to and registers with
 * LangTrace. The listener raises its event only when its Filter accepts a call, and the handler
 * then writes one event-log entry per TraceInfo unless Enabled is false. UnregisterListener and
 * RegisterListener detach and reattach that same listener.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace AlleVia.Common.Listeners
{
    using TraceEventType = System.Diagnostics.TraceEventType;
    public class TraceEventLog
    {
        private TraceEventLogListener _listener;
        private TraceEventLogFilter _filter;
        private string _sourceName;
        private bool _enabled=true;
        /// <summary>
        /// An empty source name falls back to "Application". A missing source is created with a log
        /// of the same name before anything is written.
        /// </summary>
        public TraceEventLog(string sourceName, TraceEventType Level=TraceEventType.Verbose, string ActivityKey="")
        {
            _sourceName=sourceName!=""?sourceName:"Application";
            if (!EventLog.SourceExists(this._sourceName))
            {
                EventLog.CreateEventSource(this._sourceName, this._sourceName);
            }
        	_filter=new TraceEventLogFilter(Level, ActivityKey);
            _listener = new TraceEventLogListener(_filter);
            // The handler is attached before registration, so the first forwarded record already
            // has a receiver.
            _listener.OnLogRecieved += new TraceEventLogListener.LogRecieved(LogRecieved);
            Singleton<LangTrace>.Instance.RegisterListener(_listener);
        }

        /// <summary>
        /// Turning this off only stops the writing; the listener stays registered and filtering
        /// still runs.
        /// </summary>
        public bool Enabled
        {
            get { return this._enabled; }
            set { this._enabled = value; }
        }

        public void UnregisterListener()
        {
            Singleton<LangTrace>.Instance.UnregisterListener(this._listener);
        }

        public void RegisterListener()
        {
            Singleton<LangTrace>.Instance.RegisterListener(this._listener);
        }

        /// <summary>
        /// Writes each TraceInfo as a separate entry shaped like "&lt;time&gt; { key } -
        /// &lt;info&gt;", followed by a Details block when detail is set. The key is "General" when
        /// no activity is present.
        /// </summary>
        private void LogRecieved(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos)
        {
            if (!_enabled) return;
            foreach(LangTrace.TraceInfo ti in infos)
            {
                string activityKey=activityInfo.HasValue?activityInfo.Value.key:"General";
                string message = "";
                message += eventCache.DateTime.ToString() + " { " + activityKey + " } - ";
                message += ti.ToString();
                message += ti.detail != null ? Environment.NewLine + Environment.NewLine + "Details: " + ti.detail.ToString() : "";

                // Critical and Error map to Error, Warning to Warning, and Information and Verbose
                // to Information; any other type, such as Start or Stop, is written as Error.
                EventLogEntryType entryType=EventLogEntryType.Error;
                switch (eventType)
                {
                    case TraceEventType.Critical:
                        entryType = EventLogEntryType.Error;
                        break;
                    case TraceEventType.Error:
                        entryType = EventLogEntryType.Error;
                        break;
                    case TraceEventType.Warning:
                        entryType = EventLogEntryType.Warning;
                        break;
                    case TraceEventType.Information:
                        entryType = EventLogEntryType.Information;
                        break;
                    case TraceEventType.Verbose:
                        entryType = EventLogEntryType.Information;
                        break;
                    default:
                        entryType = EventLogEntryType.Error;
                        break;
                }

                EventLog.WriteEntry(_sourceName, message, entryType);
            }
        }

        private class TraceEventLogListener : TraceListener<LangTrace.TraceInfo>
        {
            public delegate void LogRecieved(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos);
            public event LogRecieved OnLogRecieved;

            internal TraceEventLogListener(TraceEventLogFilter filter)
            {
                this.Filter=filter;
            }

            public override void TraceInfo(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos)
            {
                // Without a subscriber nothing is evaluated or forwarded.
                if (OnLogRecieved==null) return;
                // The activity info is passed to the filter as the single element of the data
                // array.
                if (Filter.ShouldTrace(eventCache, source, eventType, 0, "", null, null, new object[]{activityInfo}))
                {
                    OnLogRecieved(eventCache, source, activityInfo, eventType, infos);
                }
            }
            #region old stuff
            /// <summary>
            /// Plain text tracing is rejected; only the structured TraceInfo path is supported.
            /// </summary>
            public override void Write(string message)
            {
                throw new NotSupportedException();
            }

            public override void WriteLine(string message)
            {
                throw new NotSupportedException();
            }
            #endregion
        }

        private class TraceEventLogFilter : TraceFilter<LangTrace.TraceInfo>
        {
            internal TraceEventLogFilter(TraceEventType EventType, string activityKey)
            {
                this.eventType=EventType;
                this.activityKey=activityKey;
            }

            internal TraceEventType eventType{get;set;}
            internal string activityKey {get;set;}

            /// <summary>
            /// With a non-empty activity key, a record passes only when its activity key is the
            /// same. The level test compares enum values: Critical=1, Error=2, Warning=4,
            /// Information=8 and Verbose=16, so a Warning filter passes Critical, Error and
            /// Warning, and a Verbose filter passes all five.
            /// </summary>
            public override bool ShouldTrace(TraceEventCache cache, string source, TraceEventType eventType, LangTrace.TraceInfo? activityInfo, IEnumerable<LangTrace.TraceInfo> infos)
            {
                if (this.activityKey != "")
                {
                    if (!activityInfo.HasValue) return false;
                    if (this.activityKey != activityInfo.Value.key) return false;
                }

                if ((int)this.eventType >= (int)eventType)
                {
                    return true;
                }

                return false;
            }
        }
    }
}

/*
 * Writes trace records from the LangTrace singleton into a plain text file. The constructor opens
 * the file and builds a filter and a listener. It subscribes LogTraced to the listener's event and
 * registers the listener with LangTrace. The listener passes only records the filter accepts on to
 * LogTraced, which formats each info into one line and writes it while holding a lock.
 * CloseAndUnregister closes the writer and then removes the listener.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace AlleVia.Common.Listeners
{
    public class TracePlainFileLog
    {
        TraceFileLogListener _listener;
        TraceFileLogFilter _filter;
        private System.Threading.ReaderWriterLockSlim rwl = new System.Threading.ReaderWriterLockSlim();

        public TracePlainFileLog(string FileName, TraceEventType Level = TraceEventType.Critical, 
            string ActivityKey = "", bool LogTime = true, bool LogDetails = true, 
            bool Append = false, bool IncludeTimeInFileName = false)
        {
            // Enabled stays false until the end of the constructor, so records that arrive between
            // registering the listener and that last line are dropped by LogTraced.
            Enabled = false;
            
            FilePath = FileName;
            this.ActivityKey = ActivityKey;
            this.Level = Level;
            this.LogTime = LogTime;
            this.LogDetails = LogDetails;
            BufferReleaseTime = BufferReleaseTime;
            _originalFilePath = FileName;
            // The current time is put into the file name, with colons replaced by dots and slashes
            // and backslashes by dashes, because those characters cannot appear in a file name.
            if (IncludeTimeInFileName)
            {
                _filePath = Path.Combine(Path.GetDirectoryName(FileName), String.Format("{0} [{1}].{2}",
                    Path.GetFileNameWithoutExtension(FileName),
                    DateTime.Now.ToString().Replace(':', '.').Replace('\\', '-').Replace('/', '-'),
                    Path.GetExtension(FileName)));
            }
            else
            {
                _filePath = FileName;
            }
            // With Append false an existing file is overwritten. AutoFlush makes each line reach
            // the file as soon as it is written.
            _writer = new StreamWriter(_filePath, Append);
            _writer.AutoFlush = true;
            _filter = new TraceFileLogFilter(this.Level, this.ActivityKey);
            _listener = new TraceFileLogListener(_filter);
            _listener.OnLogRecieved += LogTraced;
            Singleton<LangTrace>.Instance.RegisterListener(_listener);
            Enabled = true;
        }

        /// <summary>
        /// Builds each line as an optional time plus two spaces, then "[EventType]", then "{ key }"
        /// when an activity is given, then the info text, then " [detail]" when a detail exists and
        /// LogDetails is on. For example, with LogTime off, a Warning in activity "db" becomes
        /// "[Warning]  { db }  text".
        /// </summary>
        void LogTraced(TraceEventCache eventCache,
                                   string source,
                                   LangTrace.TraceInfo? activityInfo,
                                   System.Diagnostics.TraceEventType eventType,
                                   IEnumerable<LangTrace.TraceInfo> infos)
        {
            if (!Enabled) return;
            string logMessage;
            foreach (LangTrace.TraceInfo info in infos)
            {
                logMessage = "";
                logMessage += (LogTime) ? eventCache.DateTime.ToString() + "  " : "";
                logMessage += "[" + eventType.ToString() + "]  ";
                logMessage += activityInfo.HasValue ? "{ " + activityInfo.Value.key + " }  " : "";
                logMessage += info.ToString() ;
                logMessage += (info.detail != null && LogDetails) ? " [" + info.detail.ToString() + "]": "";
                
                // The rwl object is used as a plain monitor so that concurrent trace calls write
                // whole lines one at a time. gotLock ensures Exit runs only when Enter actually
                // took the lock.
                bool gotLock = false;
                try
                {
                    System.Threading.Monitor.Enter(rwl, ref gotLock);
                    _writer.WriteLine(logMessage);

                }
                finally
                {
                    if (gotLock) System.Threading.Monitor.Exit(rwl);
                }

            }
        }

        string _originalFilePath;
        StreamWriter _writer;
        /// <summary>
        /// Errors while closing the writer are swallowed. The result is true only if unregistering
        /// the listener does not throw.
        /// </summary>
        public bool CloseAndUnregister()
        {
            try
            {
                if (_writer != null)
                {
                    _writer.Close();
                    _writer.Dispose();
                    _writer = null;
                }
            }
            catch (Exception)
            {}
            try
            {
                Singleton<LangTrace>.Instance.UnregisterListener(_listener);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool Enabled
        {
            get;
            set;
        }

        public bool LogTime
        {
            get;
            set;
        }

        public bool LogDetails
        {
            get;
            set;
        }

        public int FileSize
        {
            get;
            private set;
        }

        string _filePath;
        public string FilePath
        {
            get
            {
                return _filePath;
            }
            private set
            {
                _filePath = value;
            }
        }

        public int BufferReleaseTime
        {
            get;
            private set;
        }

        public string ActivityKey
        {
            get;
            private set;
        }

        public TraceEventType Level
        {
            get;
            set;
        }

        public int MaxBufferSize
        {
            get;
            private set;
        }

        #region .Nested Types.

        /// <summary>
        /// Forwards a record only when LogTraced (or another handler) is subscribed and the filter
        /// accepts it. Write and WriteLine throw NotSupportedException, so only structured
        /// TraceInfo calls are handled.
        /// </summary>
        private class TraceFileLogListener : TraceListener<LangTrace.TraceInfo>
        {
            internal TraceFileLogListener(TraceFileLogFilter filter){
                this.Filter = filter;
            }
            public override void TraceInfo(TraceEventCache eventCache,
                                             string source,
                                             LangTrace.TraceInfo? activityInfo,
                                             System.Diagnostics.TraceEventType eventType,
                                             IEnumerable<LangTrace.TraceInfo> infos)
            {
                if (OnLogRecieved == null) return;
                if (Filter.ShouldTrace(eventCache, source, eventType, 0, "", null, null, new object[] { activityInfo })) {

                    OnLogRecieved(eventCache, source, activityInfo, eventType, infos);
                }
            }

            public override void Write(string message)
            {
                throw new NotSupportedException();
            }

            public override void WriteLine(string message)
            {
                throw new NotSupportedException();
            }

            public delegate void LogRecieved(TraceEventCache eventCache,
                                        string source,
                                        LangTrace.TraceInfo? activityInfo,
                                        System.Diagnostics.TraceEventType eventType,
                                        IEnumerable<LangTrace.TraceInfo> infos);
            
            public event LogRecieved OnLogRecieved;
        }

        private class TraceFileLogFilter: TraceFilter<LangTrace.TraceInfo>
        {
            internal TraceEventType eventType
            {
                get;
                set;
            }
            internal string activityKey
            {
                get;
                set;
            }

            internal TraceFileLogFilter(TraceEventType EventType, string activityKey)
            {
                eventType = EventType;
                this.activityKey = activityKey;
            }
            /// <summary>
            /// When activityKey is non-empty, a record must carry an activity with exactly that
            /// key. After that, the record passes when the configured level's numeric value is at
            /// least the event's. For example, with level Warning (4), Error (2) passes and
            /// Information (8) is rejected. The default level, Critical (1), lets only Critical
            /// through.
            /// </summary>
            public override bool ShouldTrace(TraceEventCache cache,
                                  string source,
                                  System.Diagnostics.TraceEventType eventType,
                                  LangTrace.TraceInfo? activityInfo,
                                  IEnumerable<LangTrace.TraceInfo> infos)
            {
                if (activityKey != "")
                {
                    if (!activityInfo.HasValue) return false;
                    if (activityKey != activityInfo.Value.key) return false;
                }
                return (int)this.eventType >= (int)eventType;
            }
        }
        #endregion
    }
}

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Diagnostics;
using System.Xml.Linq;
using System.Dynamic;
using System.Threading.Tasks;
using System.Threading;
using System.Timers;

namespace AlleVia.Common.Listeners
{
    using TraceEventType = System.Diagnostics.TraceEventType;
    /// <summary>
    /// A file logger
    /// Important! Do not forget to dispose TraceFileLog when logging is no longer required
    /// </summary>
    public class TraceFileLog : IDisposable
    {
        /// <summary>
        /// Forwards trace events that pass the filter to the owning TraceFileLog. Plain text writes
        /// are rejected.
        /// </summary>
        class TraceFileLogListener : TraceListener<LangTrace.TraceInfo>
        {
            public delegate void LogRecieved(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos);
            public event LogRecieved OnLogRecieved;

            internal TraceFileLogListener(TraceFileLogFilter filter)
            {
                Filter = filter;
            }

            public override void TraceInfo(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos)
            {
                // With no subscriber the filter is not even evaluated.
                if (OnLogRecieved == null)
                    return;


                // activityInfo is passed as the data array so the base filter can parse it back
                // out.
                if (Filter.ShouldTrace(eventCache, source, eventType, 0, "", null, null, new object[] { activityInfo }))
                {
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
        }

        class TraceFileLogFilter : TraceFilter<LangTrace.TraceInfo>
        {
            internal TraceEventType eventType { get; set; }
            internal string activityKey { get; set; }

            internal TraceFileLogFilter(TraceEventType EventType, string activityKey)
            {
                eventType = EventType;
                this.activityKey = activityKey;
            }

            public override bool ShouldTrace(TraceEventCache cache, string source, TraceEventType eventType, LangTrace.TraceInfo? activityInfo, IEnumerable<LangTrace.TraceInfo> infos)
            {
                // An empty key means any activity passes; a non-empty key also rejects events with
                // no activity.
                if (activityKey != "")
                {
                    if (!activityInfo.HasValue) return false;
                    if (activityKey != activityInfo.Value.key) return false;
                }

                // Lower TraceEventType values are more severe, so this passes the configured level
                // and everything more severe.
                return this.eventType >= eventType;
            }
        }

        public delegate void BufferOverflow(List<XElement> Buffer);

        /// <summary>
        /// Double buffering: producers append to readBuffer, and the writer drains writeBuffer
        /// after the two are swapped.
        /// </summary>
        private List<XElement> readBuffer;
        private List<XElement> writeBuffer;
        private System.Timers.Timer bufferReleaser;

        private TraceFileLogListener _listener;
        private TraceFileLogFilter _filter;


        private string _filePath;
        private string _originalFilePath;

        private BufferOverflow _overflowHandler;
        public event BufferOverflow OnBufferOverflow
        {
            add
            {
                _overflowHandler = (BufferOverflow)Delegate.Combine(_overflowHandler,value);
            }
            remove
            {
                _overflowHandler = (BufferOverflow)Delegate.Remove(_overflowHandler,value);
            }
        }

        private ReaderWriterLockSlim rwl = new ReaderWriterLockSlim();
        private object logBufferLocker = new object();



        /// <summary>
        /// Create and initializes a new instance of TraceFileLog
        /// </summary>
        /// <param name="FileName"> A path to the log file (including file name) </param>
        /// <param name="Level"> Level of activities whith wich logger has to work with </param>
        /// <param name="ActivityKey"> KeyWord of the activity with wich the logger has to work with (correct way - Use only Level or ActivityKey to catch needed info. Do not use both of them) </param>
        /// <param name="LogTime"> Determines whether info must be logged with time of the activity </param>
        /// <param name="LogDetails"> Determines whether info must be logged with details of the activity or not </param>
        /// <param name="BufferReleaseTime"> Determines when is time to write buffer to file </param>
        /// <param name="MaximumBufferSize"> Determines maximum buffer size. If maximum size is reached the logger is disabled and OnBufferOverflow is raised</param>
        /// <param name="MaxFileSize"> Determines maximum size of the file. If maximum size is reached new file with incremented postfix will be created</param>
        public TraceFileLog(string FileName, TraceEventType Level = TraceEventType.Critical, string ActivityKey = "", bool LogTime = true, bool LogDetails = true, int BufferReleaseTime = 500, int MaximumBufferSize = 500000, int MaxFileSize = Int32.MaxValue)
        {
            // Enabled stays false until the listener and timer are wired, so early events are
            // dropped.
            Enabled = false;
            FilePath = FileName;
            this.ActivityKey = ActivityKey;
            this.Level = Level;
            this.LogTime = LogTime;
            this.LogDetails = LogDetails;
            this.BufferReleaseTime = BufferReleaseTime;
            this.MaxBufferSize = MaximumBufferSize;
            this.FileSize = MaxFileSize;

            _originalFilePath = FileName;
            readBuffer = new List<XElement>();
            writeBuffer = new List<XElement>();

            _filter = new TraceFileLogFilter(this.Level, this.ActivityKey);
            _listener = new TraceFileLogListener(_filter);
            _listener.OnLogRecieved += LogTraced;

            Singleton<LangTrace>.Instance.RegisterListener(_listener);

            bufferReleaser = new System.Timers.Timer(BufferReleaseTime);
            bufferReleaser.Elapsed += ReleaseBuffer;

            Enabled = true;
            bufferReleaser.Enabled = true;
        }

        public void manageFilePath()
        {          

            // Int32.MaxValue means no size limit, and no rollover happens.
            if (FileSize == Int32.MaxValue)
                return;

            try
            {
                
                // FileSize is in megabytes. The int product overflows once FileSize reaches 2048.
                if (new FileInfo(_filePath).Length >= FileSize * 1024 * 1024)
                {
                    
                    // The first rollover goes from the base name to "_1"; later ones parse the
                    // trailing number and increment it, for example log_3.txt becomes log_4.txt.
                    if (Path.GetFileNameWithoutExtension(_originalFilePath) == Path.GetFileNameWithoutExtension(_filePath))
                    {
                        
                        _filePath = Path.Combine(Path.GetDirectoryName(_originalFilePath), Path.GetFileNameWithoutExtension(_originalFilePath) + "_1" + new FileInfo(_filePath).Extension);         
                        // Recurses until it reaches a file below the limit. Any failure, such as
                        // the file not existing yet, ends the check silently and keeps the current
                        // path.
                        manageFilePath();
                    }
                    else
                    {
                      
                        string fileName = Path.GetFileNameWithoutExtension(_filePath);


                        string num = "";
                        for (int i = fileName.Length - 1; i > 0; i--)
                        {
                            if (fileName[i] == '_')
                                break;

                            num = fileName[i] + num;
                        }
                        int n = Int32.Parse(num) + 1;
                        _filePath = Path.Combine(Path.GetDirectoryName(_originalFilePath), Path.GetFileNameWithoutExtension(_originalFilePath) + "_" + n.ToString() + new FileInfo(_originalFilePath).Extension);
                        manageFilePath();
                    }
                          
                     
                   
                }
            }
            catch
            { }
            
        }

        private void ReleaseBuffer(object sender, ElapsedEventArgs e)
        {
            // Skips the swap while a previous batch is still being written, so writeBuffer is
            // never replaced mid-write.
            if (readBuffer.Count == 0)
                return;

            if (writeBuffer.Count != 0)
                return;

            ReleaseBuffer(true);
        }


        private void LogTraced(TraceEventCache eventCache, string source, LangTrace.TraceInfo? activityInfo, TraceEventType eventType, IEnumerable<LangTrace.TraceInfo> infos)
        {
            if (!Enabled)
                return;

            foreach (LangTrace.TraceInfo trace in infos)
            {
                string msg = "";
                // Entry layout: optional time, then [type], then {activity key or General}, then
                // the trace text.
                msg += LogTime ? eventCache.DateTime.ToString() + "  " : "";
                msg += "[" + eventType.ToString() + "]  ";
                msg += (activityInfo != null) ? "{ " + activityInfo.Value.key + " }  " : "{ General }  ";
                try
                {
                    msg += trace.ToString();
                }
                catch
                { }


                

                string details = (trace.detail != null && LogDetails) ? trace.detail.ToString() : "";

                
                // Each record gets a fresh Guid so entries can be told apart in the file.
                WriteToBuffer(new XElement("Exception",
                                new XAttribute("Guid", Guid.NewGuid().ToString()),
                                new XElement("msg", msg),
                                new XElement("details", details)));
               
            }
        }

        /// <summary>
        /// Unsubscribes from the trace manager and releases a buffer.
        /// </summary>
        /// <returns> Operation result </returns>
        public bool UnregisterTraceFileLog()
        {
            try
            {
                Singleton<LangTrace>.Instance.UnregisterListener(_listener);
                // Flushes synchronously so remaining entries reach the file before returning.
                ReleaseBuffer(false);
                return true;
            }
            catch
            {
                return false;
            }
        }

        private void WriteBufferToFile()
        {
            try
            {
                // Appends to the file; rollover is checked only after the write, so one batch may
                // push the file past the limit.
                using (StreamWriter log = new StreamWriter(FilePath, true))
                {
                    foreach (XElement record in writeBuffer)
                    {
                        log.WriteLine(record.ToString());
                    }
                }
                // Clearing comes after rollover so a failed write keeps the records.
                manageFilePath();
                writeBuffer.Clear();
            }
            catch (Exception)
            {
                // On failure the records go back into readBuffer to retry on the next release. If
                // the logger is disabled, WriteToBuffer drops them.
                foreach (XElement record in writeBuffer)
                    WriteToBuffer(record);
                writeBuffer.Clear();
            }
        }

        private void WriteToBuffer(XElement record)
        {
            if (!Enabled)
                return;
            
            // only writing threads- which come from tracelistener
            rwl.EnterWriteLock();
            readBuffer.Add(record);
            rwl.ExitWriteLock();


            // The logger disables itself at the limit. Without an overflow handler, the exception
            // is thrown on the tracing thread.
            if (readBuffer.Count >= MaxBufferSize)
            {
                
                Enabled = false;
                if (_overflowHandler != null)
                    _overflowHandler(readBuffer);
                else
                    throw new OverflowException("Maximum count of buffer reached. It may cause by nonaccessible log file. TraceFileLog is now disabled.");
                
            }

        }


        /// <summary>
        /// Holds current logger state.
        /// If set to false no info will be logged, but buffer will be released with transavible speed with last entries logged.
        /// </summary>
        public bool Enabled { get; set; }

        /// <summary>
        /// Holds flag that determines whether time must be logged.
        /// </summary>
        public bool LogTime { get; set; }

        /// <summary>
        /// Holds flag that determines whether details will be logged.
        /// </summary>
        public bool LogDetails { get; set; }

        /// <summary>
        /// Maximum file size. If reached than new file with incremented postfix will be created
        /// </summary>
        public int FileSize { get; private set; }

        /// <summary>
        /// File path for current logger.
        /// </summary>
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

        /// <summary>
        /// Specifies when is time to write the buffer to file.
        /// </summary>
        public int BufferReleaseTime { get; private set; }

        /// <summary>
        /// Holds keyword of the activity that must be logged.
        /// </summary>
        public string ActivityKey { get; private set; }

        /// <summary>
        /// Holds level of activities that must be logged.
        /// </summary>
        public TraceEventType Level { get; set; }

        /// <summary>
        /// Specifies maximum size of the buffer. If reached the logger is disabled and OnBufferOverflow is raised
        /// </summary>
        public int MaxBufferSize { get; private set; }
        
        public void Dispose()
        {
            // Unregisters the listener, stops the timer and performs a synchronous final flush.
            Singleton<LangTrace>.Instance.UnregisterListener(_listener);
            bufferReleaser.Stop();
            ReleaseBuffer(false);
            bufferReleaser.Dispose();
        }

        private void ReleaseBuffer(bool async = true)
        {
            List<XElement> tmp;

            lock (logBufferLocker)
            {
            // A batch still waiting from an earlier release is written before the swap replaces it.
            if (writeBuffer.Count != 0)
                WriteBufferToFile();

            try
            {
                rwl.EnterWriteLock();
                // Swaps the lists under the write lock so no producer can append during the
                // exchange.
                tmp = writeBuffer;

                writeBuffer = readBuffer;
                readBuffer = tmp;
            }
            catch
            {
                rwl.ExitWriteLock();
                return;

            }
            rwl.ExitWriteLock();


            // The timer path writes on a task so the timer thread is not blocked; Dispose and
            // unregister write inline.
            if (async)
            {
                Task t = new Task(() => { lock (logBufferLocker) WriteBufferToFile(); });
                t.Start();
            }
            else 
                WriteBufferToFile();
            }
        }
    }
}

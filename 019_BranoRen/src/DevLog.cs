/*
 * Writes timestamped diagnostic entries to one log file per process, through a single DevLog
 * instance and static state. Callers pair StartLog with EndLog: StartLog adds a reference, EndLog
 * removes one, and at zero Reset closes the file and clears its path and the on/off flag. The next
 * WriteLog then asks GetLogFileWriter to open the file again in append mode, in the folder given
 * to SetLogFolder. If no folder is set, no writer opens, and logging stays off until the next
 * reset.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Security.Principal;

namespace BranoRen
{
    public sealed class DevLog
    {
        private DevLog()
        {
        }

        /// <summary>
        /// The finalizer also runs Reset, closing the shared writer when the instance is collected.
        /// </summary>
        ~DevLog()
        {
            Reset();
        }

        private static volatile DevLog _instance = null;
        private static Object syncObj = new Object();
        private static StreamWriter LogFileWriter = null;
        /// <summary>
        /// -1 means not yet decided, 0 means off because no writer opened, and 1 means on; WriteLog
        /// decides on its first call after each Reset.
        /// </summary>
        private static int iDevLogFlag = -1;
        /// <summary>
        /// Raised by every GetInstance and lowered by EndLog through ResetInstance.
        /// </summary>
        private static int iRefCount = 0;
        /// <summary>
        /// Full path of the log file, empty when none; GetLogFileWriter builds a path and opens a
        /// file only while this is empty.
        /// </summary>
        private static string sLogFilePath = "";
        private static string sLogFolderPath = "";

        /// <summary>
        /// Double-checked locking creates the one instance, and the count rises on every call,
        /// including calls that find the instance already made.
        /// </summary>
        public static DevLog GetInstance()
        {
            iRefCount++;

            if (_instance == null)
            {
                lock (syncObj)
                {
                    if (_instance == null)
                    {
                        _instance = new DevLog();
                    }
                }
            }

            return _instance;
        }

        /// <summary>
        /// When the last outstanding StartLog is matched, closes the file so later logging starts
        /// afresh.
        /// </summary>
        private void ResetInstance()
        {
            iRefCount--;
            if (iRefCount == 0)
            {
                Reset();
            }
        }

        /// <summary>
        /// sLogFolderPath is kept, so the next open uses the same folder.
        /// </summary>
        private static void Reset()
        {
            if (LogFileWriter != null)
            {
                LogFileWriter.Close();
                LogFileWriter = null;
            }
            iDevLogFlag = -1;
            iRefCount = 0;
            sLogFilePath = "";
        }

        public static DevLog StartLog(string sMethodName)
        {
            DevLog devLog = GetInstance();
            if (sMethodName.Equals(""))
            {
                sMethodName = "Unknown";
            }
            devLog.WriteLog("{0}{1}{2}{3}", "************* ", "Started logging for the method ", sMethodName, " *************\r\n\r\n");
            return devLog;
        }

        public void EndLog(string sMethodName)
        {
            if (sMethodName.Equals(""))
            {
                sMethodName = "Unknown";
            }
            WriteLog("{0}{1}{2}{3}", "************* ", "Completed logging for the method ", sMethodName, " *************\r\n\r\n");
            ResetInstance();
        }

        /// <summary>
        /// Writes only when the flag is 1; with 0 it returns at once and nothing is formatted.
        /// </summary>
        public void WriteLog(string sFormat, params object[] args)
        {
            if (-1 == iDevLogFlag)
            {
                GetDevLogFlag();
            }
            if (0 == iDevLogFlag)
            {
               return;
            }
            else if (1 == iDevLogFlag)
            {              
                WriteFormattedString(sFormat, args);
            }  
        }

        /// <summary>
        /// Reopens the writer if a reset closed it. Each entry is two blank lines, a header with
        /// the current Windows account name and local time, then the formatted message, flushed per
        /// entry. Time fields are unpadded: 9:05:07.042 prints as (9:5:7:42). Exceptions are
        /// swallowed and, if a writer exists, noted in the file.
        /// </summary>
        private static void WriteFormattedString(string sFormat, params object[] args)
        {
            try
            {
                lock (syncObj)
                {
                    if (LogFileWriter == null)
                    {
                        GetLogFileWriter();
                        if (LogFileWriter == null)
                        {
                            throw new InvalidOperationException("LogFileWriter was not obtained");
                        }
                    }
                    WindowsIdentity identity = WindowsIdentity.GetCurrent();
                    LogFileWriter.WriteLine();
                    LogFileWriter.WriteLine();
                    DateTime currentTime = DateTime.Now;
                    LogFileWriter.Write("{0} {1}/{2}/{3} ({4}:{5}:{6}:{7}) ",identity.Name,
                                        currentTime.Month,currentTime.Day,currentTime.Year,
                                        currentTime.Hour,currentTime.Minute,currentTime.Second,
                                        currentTime.Millisecond);
                    LogFileWriter.Write(sFormat, args);
                    LogFileWriter.Flush();
                }
            }
            catch (Exception e)
            {
                if (LogFileWriter != null)
                {
                    LogFileWriter.WriteLine("Logging generated an exception :{0}", e.Message);
                }
            }
        }

        private static void GetDevLogFlag()
        {
            GetLogFileWriter();
            if (LogFileWriter == null)
            {
                iDevLogFlag = 0;
            }
            else
            {
                iDevLogFlag = 1;
            }
        }

        /// <summary>
        /// If the open fails, the path stays set and the writer null, so no new attempt is made
        /// until Reset clears the path.
        /// </summary>
        private static void GetLogFileWriter()
        {
            try
            {
                lock (syncObj)
                {
                    if (sLogFilePath.Equals(""))
                    {
                        string sPath = "";
                        string sFileName = "";
                        sLogFilePath = ReadLogFolderPathFromLogInfoFile();
                        sPath = sLogFilePath;
                        if (!sLogFilePath.Equals(""))
                        {
                            // Adds a backslash only when the folder lacks a trailing one: "Logs"
                            // and "Logs\" both give "Logs\BranoRenLog_1234.txt" for process 1234.
                            // The process id keeps separate processes in separate files.
                            if ((sPath.LastIndexOf('\\') + 1) != sPath.Length)
                            {
                                sFileName = "\\BranoRenLog_";
                                sFileName += Process.GetCurrentProcess().Id;
                                sFileName += ".txt";
                            }
                            else
                            {
                                sFileName = "BranoRenLog_";
                                sFileName += Process.GetCurrentProcess().Id;
                                sFileName += ".txt";
                            }
                            sLogFilePath += sFileName;
                            // AppendText keeps earlier entries and creates the file if missing.
                            LogFileWriter = File.AppendText(sLogFilePath);
                        }
                    }
                }
            }
            catch (Exception)
            {
                LogFileWriter = null;
            }
        }

        /// <summary>
        /// Takes effect at the next file open, which happens only while no file path is set.
        /// </summary>
        public static void SetLogFolder(string strFolder)
        {
            sLogFolderPath = strFolder;
        }

        private static string ReadLogFolderPathFromLogInfoFile()
        {
            return sLogFolderPath;
        }
    }
}

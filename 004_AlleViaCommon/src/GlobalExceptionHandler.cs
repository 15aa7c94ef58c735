/*
 * Installs process-wide handlers that pass an unhandled exception to BeforeExit subscribers and
 * then kill the process. Attach sets Windows Forms to throw unhandled UI exceptions rather than
 * catch them, and subscribes to Application.ThreadException and to the app domain's
 * UnhandledException. In the app-domain path, the handler first reads the native exception record
 * when one is available. It adds the faulting address, the module that contains it and, for access
 * violations, the attempted operation to the exception's Data before notifying. Attach and Detach
 * share a lock and a flag, so the handlers are added or removed at most once.
 */
using System;
using System.Diagnostics;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;

namespace AlleVia.Common
{
    public static class GlobalExceptionHandler
    {
        /// <remarks>throwed exceptions from delegate methods will not be cached</remarks>
        public delegate void OnBeforeExitHandler(Exception e);

        /// <summary>
        /// Raised with the exception just before the process kills itself; in the app-domain path
        /// it may be null when the thrown object is not an Exception.
        /// </summary>
        public static event OnBeforeExitHandler BeforeExit;

        #region HandleProcessCorruptedStateExceptions ExceptionInformation
        #region enums
        /// <summary>
        /// Windows exeption codes (Winbase.h)
        /// </summary>
        public enum ExceptionCode : uint
        {
            EXCEPTION_ACCESS_VIOLATION = 0xC0000005,
        }
        #endregion

        #region structures
        /// <summary>
        /// Exception details.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct EXCEPTION_POINTERS
        {
            /// <summary>
            /// The domain handler reads this pointer as an EXCEPTION_RECORD.
            /// </summary>
            public IntPtr ExceptionRecord;
            public IntPtr ContextRecord;
        }

        /// <summary>
        /// Field order and sizes must match the native record, because Marshal.PtrToStructure
        /// copies the fields in sequence; the 15 slots hold the exception parameters.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct EXCEPTION_RECORD
        {
            public UInt32 ExceptionCode;
            public UInt32 ExceptionFlags;
            public IntPtr ExceptionRecord;
            public IntPtr ExceptionAddress;
            public UInt32 NumberParameters;
            /// <summary>
            /// For access violations, the domain handler reads slot 0 as the kind of access and
            /// slot 1 as the address accessed.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15, ArraySubType = UnmanagedType.SysInt)]
            public IntPtr[] ExceptionInformation;
        }
        #endregion
        #endregion

        #region MEMORY_BASIC_INFORMATION
        /// <summary>
        /// VirtualQuery fills this struct, and its AllocationBase is then passed to
        /// GetModuleFileName as the module handle.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct MEMORY_BASIC_INFORMATION
        {
            public IntPtr BaseAddress;
            public IntPtr AllocationBase;
            public UInt32 AllocationProtect;
            public IntPtr RegionSize;
            public UInt32 State;
            public UInt32 Protect;
            public UInt32 Type;
        }
        #endregion

        #region Attach / Detach
        /// <summary>
        /// Guarded by locker, and true while the handlers are subscribed.
        /// </summary>
        static bool init;
        static object locker = new object();

        /// <summary>
        /// Attaches global exception handler of an application. Application exits afterwards, because if there's an unhandled exception,
        /// the program may not work properly. Please, no: Empty <code>catch {}</code>
        /// </summary>
        [SecurityPermission(SecurityAction.Demand, Flags=SecurityPermissionFlag.ControlAppDomain)]
        public static void Attach()
        {
            lock (locker)
            {
                // Repeat calls return early, so a handler is never subscribed twice.
                if (init) return;

                // Must be called before the first window is created, because Windows Forms throws
                // if the mode is changed after that.
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException);
                Application.ThreadException += Application_ThreadException;
                AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;

                init = true;
            }
        }

        [DllImport("kernel32.dll", SetLastError = true)]
        internal static extern UInt32 GetModuleFileName(IntPtr hModule,
           System.Text.StringBuilder lpFilename, int nSize);
        /// <summary>
        /// Returns zero when the address cannot be queried; the module name then stays
        /// &lt;unknown&gt;.
        /// </summary>
        [DllImport("kernel32.dll")]
        internal static extern int VirtualQuery(IntPtr lpAddress,
           ref MEMORY_BASIC_INFORMATION lpBuffer, int dwLength);

        static void Application_ThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            OnBeforeExitHandler handler = BeforeExit;
            if (handler != null) handler(e.Exception);
            // Kill ends the process at once, so no later code or finalizer runs.
            Process.GetCurrentProcess().Kill();

        }
        /// <summary>
        /// Lets this method handle corrupted-state exceptions, such as access violations, that the
        /// runtime otherwise keeps from managed handlers.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        [System.Security.SecurityCritical]
        static void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // Null when the thrown object is not an Exception; the Data calls below then fail
            // inside the try, and subscribers receive null.
            Exception ex = e.ExceptionObject as Exception;

            // The native inspection is best effort: if any step fails, the exception keeps only
            // the Data entries added so far, but notification and exit still happen.
            try
            {
                // Zero when no native exception is being dispatched, in which case no details are
                // added.
                IntPtr ptr = Marshal.GetExceptionPointers();
                if (ptr != IntPtr.Zero)
                {
                    EXCEPTION_POINTERS poiners = (EXCEPTION_POINTERS)
                       Marshal.PtrToStructure(ptr, typeof(EXCEPTION_POINTERS));

                    EXCEPTION_RECORD record = (EXCEPTION_RECORD)
                       Marshal.PtrToStructure(poiners.ExceptionRecord, typeof(EXCEPTION_RECORD));

                    System.Text.StringBuilder FileName = new System.Text.StringBuilder("<unknown>");
                    // Reserves room for the module path, and the placeholder text stays when
                    // VirtualQuery fails.
                    FileName.EnsureCapacity(1024);
                    MEMORY_BASIC_INFORMATION mbi = new MEMORY_BASIC_INFORMATION();
                    if (VirtualQuery(record.ExceptionAddress, ref mbi,
                       Marshal.SizeOf(mbi)) != 0)
                    {
                        GetModuleFileName(mbi.AllocationBase,
                           FileName, FileName.Capacity);
                    }

                    // Written in hexadecimal, so an address of 255 is stored as 0xFF.
                    ex.Data.Add("Exception address", String.Format("0x{0:X}", record.ExceptionAddress.ToInt64()));
                    ex.Data.Add("Faulting module", FileName.ToString());
                    if ((ExceptionCode)record.ExceptionCode == ExceptionCode.EXCEPTION_ACCESS_VIOLATION)
                    {
                        string operation = "<unknown>";
                        // Slot 0 selects the text: 0 is a read, 1 a write, 8 a DEP violation, and
                        // any other value keeps <unknown>.
                        switch (record.ExceptionInformation[0].ToInt64())
                        {
                            case 0: operation = "Reading from inaccessible address."; break;
                            case 1: operation = "Writting at inaccessible address."; break;
                            case 8: operation = "Data execution prevention (DEP) violation."; break;
                        }
                        ex.Data.Add("Operation", operation);
                        ex.Data.Add("Operation address", String.Format("0x{0:X}", record.ExceptionInformation[1].ToInt64()));
                    }
                }
            }
            catch
            {
            }

            // Copies the delegate first, so a subscriber that removes itself between the null
            // check and the call cannot cause a null call.
            OnBeforeExitHandler handler = BeforeExit;
            if (handler != null) handler(ex);
            Process.GetCurrentProcess().Kill();
        }

        /// <summary>
        /// Does nothing unless the handlers are subscribed; a later Attach subscribes them again.
        /// </summary>
        public static void Detach()
        {
            lock (locker)
            {
                if (!init) return;

                Application.ThreadException -= Application_ThreadException;
                AppDomain.CurrentDomain.UnhandledException -= CurrentDomain_UnhandledException;

                init = false;
            }
        }
        #endregion
    }
}

/*
 * Tells whether another process already runs with the same hash and lets that instance be
 * signalled. TryAcquireFirstInstanceLock must run first: it opens a named mutex, whose creation
 * tells the first instance from later ones, and a named memory-mapped file one pointer wide. The
 * first instance stores its window handle there; a later one reads it back under the mutex and
 * flashes that window's taskbar button.
 */
using System;
using System.Runtime.InteropServices;
using System.IO.MemoryMappedFiles;
using System.Threading;

using AlleVia.Common.Windows;

namespace AlleVia.Common.Threading
{
    /// <summary>
    ///     A helper class for a single instance application. Uses a mutex and memory mapped file.
    /// </summary>
    public sealed class InstanceLockEx : IDisposable
    {
        private MemoryMappedFile memoryMappedFile = null;
        private string memoryMappedFileHash;

        private Mutex locker = null;
        private string mutexHash;

        public bool IsFirstInstance { get; private set; } = false;

        public InstanceLockEx(string hash)
        {
            mutexHash = "mutex" + hash;
            memoryMappedFileHash = "mmf" + hash;
        }

        private bool TryRestoreExistingInstanceHandle(out IntPtr handle)
        {
            handle = IntPtr.Zero;

            if (memoryMappedFile == null)
                return false;

            try
            {
                // Guards the read against a concurrent write from another process.
                locker.WaitOne();

                using (var accessor = memoryMappedFile.CreateViewAccessor(0, IntPtr.Size, MemoryMappedFileAccess.Read))
                    accessor.Read(0, out handle);
                return true;
            }
            catch
            {
                return false;
            }
            finally
            {
                locker.ReleaseMutex();
            }
        }

        public bool TryStoreInstanceHandle(IntPtr handle)
        {
            if (memoryMappedFile == null)
                return false;

            try
            {
                locker.WaitOne();

                using (var accessor = memoryMappedFile.CreateViewAccessor(0, IntPtr.Size,
                    MemoryMappedFileAccess.Write))
                    accessor.Write(0, ref handle);
                return true;
            }
            catch
            {
                return false;
            }
            finally
            {
                locker.ReleaseMutex();
            }
        }

        public bool TryAcquireFirstInstanceLock()
        {
            bool result;

            // Not initially owned; result is true only if this call created the mutex, so
            // ownership is held only during the short waits in the handle methods.
            locker = new Mutex(false, mutexHash, out result);

            // If the file cannot be opened it stays null and both handle methods return false, but
            // the lock result still stands.
            try
            { memoryMappedFile = MemoryMappedFile.CreateOrOpen(memoryMappedFileHash, IntPtr.Size); }
            catch
            { }

            return (IsFirstInstance = result);
        }

        public bool TryFlashExistingInstanceInTaskbar()
        {
            if (IsFirstInstance)
                return false;

            IntPtr handle;
            if (TryRestoreExistingInstanceHandle(out handle)) {
                var info = new PInvoke.FLASHWINFO() {
                    hwnd = handle,
                    dwFlags = PInvoke.FLASHW_FLAGS.TRAY | PInvoke.FLASHW_FLAGS.TIMERNOFG,
                    uCount = UInt32.MaxValue, // until flashing is stopped
                    dwTimeout = 0 // use default cursor blink rate
                };
                // Win32 requires cbSize to hold the structure's size.
                info.cbSize = Convert.ToUInt32(Marshal.SizeOf(info));
                PInvoke.FlashWindowEx(ref info);
            }
            // Returns false whether or not the window was flashed.
            return false;
        }

        public void Dispose()
        {
            // The null checks cover a Dispose without a prior TryAcquireFirstInstanceLock call.
            if (locker != null)
                locker.Close();
            if (memoryMappedFile != null)
                memoryMappedFile.Dispose();
        }
    }
}

/*
 * Declares user32's FlashWindowEx together with the FLASHWINFO structure and flag values it takes,
 * for flashing a window's caption or taskbar button.
 */
using System;
using System.Runtime.InteropServices;

namespace AlleVia.Common.Windows
{
    /// <summary>
    /// Windows API calls the library makes (user32).
    /// </summary>
    public static class PInvoke
    {
        [Flags]
        public enum FLASHW_FLAGS : uint
        {
            STOP = 0,
            CAPTION = 1,
            TRAY = 2,
            ALL = CAPTION | TRAY,
            TIMER = 4,
            /// <summary>
            /// TIMERNOFG combines TIMER (4) with the 8 bit and flashes until the window comes to
            /// the foreground.
            /// </summary>
            TIMERNOFG = 12
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct FLASHWINFO
        {
            /// <summary>
            /// Set this to Marshal.SizeOf(typeof(FLASHWINFO)) before the call; Sequential layout
            /// keeps the fields in Win32 order.
            /// </summary>
            public uint cbSize;
            public IntPtr hwnd;
            public FLASHW_FLAGS dwFlags;
            public uint uCount;
            public uint dwTimeout;
        }

        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool FlashWindowEx(ref FLASHWINFO pwfi);
    }
}

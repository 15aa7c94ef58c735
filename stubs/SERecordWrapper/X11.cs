// Part of the SERecordWrapper.exe stand-in: finds a top-level X window by its title (STW records a window by name).
using System;
using System.Drawing;
using System.Runtime.InteropServices;

/// <summary>
/// Finds a window for STW by walking the X window tree depth-first from the default root, taking
/// the first window whose name equals the title exactly, and returns its size with its origin
/// translated to root coordinates.
/// </summary>
static class X11
{
    [DllImport("libX11")] static extern IntPtr XOpenDisplay(IntPtr name);
    [DllImport("libX11")] static extern int XCloseDisplay(IntPtr display);
    [DllImport("libX11")] static extern IntPtr XDefaultRootWindow(IntPtr display);
    [DllImport("libX11")] static extern int XQueryTree(IntPtr display, IntPtr w, out IntPtr root, out IntPtr parent, out IntPtr children, out int count);
    [DllImport("libX11")] static extern int XFetchName(IntPtr display, IntPtr w, out IntPtr name);
    [DllImport("libX11")] static extern int XFree(IntPtr data);
    [DllImport("libX11")] static extern int XGetGeometry(IntPtr display, IntPtr w, out IntPtr root, out int x, out int y, out int width, out int height, out int border, out int depth);
    [DllImport("libX11")] static extern bool XTranslateCoordinates(IntPtr display, IntPtr src, IntPtr dest, int x, int y, out int rx, out int ry, out IntPtr child);

    public static Rectangle WindowBounds(string title)
    {
        IntPtr display = XOpenDisplay(IntPtr.Zero);
        try
        {
            IntPtr root = XDefaultRootWindow(display);
            IntPtr w = Find(display, root, title);
            if (w == IntPtr.Zero)
                throw new ArgumentException("No window named " + title);
            XGetGeometry(display, w, out root, out int x, out int y, out int width, out int height, out int border, out int depth);
            XTranslateCoordinates(display, w, root, 0, 0, out x, out y, out IntPtr child);
            return new Rectangle(x, y, width, height);
        }
        finally
        {
            XCloseDisplay(display);
        }
    }

    static IntPtr Find(IntPtr display, IntPtr w, string title)
    {
        if (XFetchName(display, w, out IntPtr name) != 0 && name != IntPtr.Zero)
        {
            string text = Marshal.PtrToStringAnsi(name);
            XFree(name);
            if (text == title)
                return w;
        }
        if (XQueryTree(display, w, out IntPtr root, out IntPtr parent, out IntPtr children, out int count) == 0)
            return IntPtr.Zero;
        IntPtr found = IntPtr.Zero;
        for (int i = 0; i < count && found == IntPtr.Zero; i++)
            found = Find(display, Marshal.ReadIntPtr(children, i * IntPtr.Size), title);
        if (children != IntPtr.Zero)
            XFree(children);
        return found;
    }
}

/*
 * Handler signature with in-out command flags and bitmap ID, plus a MenuItemText that must be
 * assigned and is marshaled as a BSTR.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEAddInEvents_OnCommandUpdateUIEventHandler([In] int nCmdID, [In, Out] ref int lCmdFlags, [MarshalAs(UnmanagedType.BStr)] out string MenuItemText, [In, Out] ref int nIDBitmap);
}

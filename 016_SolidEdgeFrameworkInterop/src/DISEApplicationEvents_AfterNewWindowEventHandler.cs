/*
 * Handler signature for AfterNewWindow. The window arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterNewWindowEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

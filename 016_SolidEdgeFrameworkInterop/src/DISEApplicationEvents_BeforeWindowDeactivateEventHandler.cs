/*
 * Handler signature for BeforeWindowDeactivate. The window arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeWindowDeactivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

/*
 * Handler signature for AfterWindowActivate. The window arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterWindowActivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

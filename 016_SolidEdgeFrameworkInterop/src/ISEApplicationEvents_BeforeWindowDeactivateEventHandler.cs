/*
 * Handler signature for window deactivation, receiving the window as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeWindowDeactivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

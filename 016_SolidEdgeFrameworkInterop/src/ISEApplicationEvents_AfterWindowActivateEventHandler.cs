/*
 * Handler signature for window activation, receiving the window as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterWindowActivateEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

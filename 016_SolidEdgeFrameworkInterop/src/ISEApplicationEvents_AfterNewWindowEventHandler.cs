/*
 * Handler signature for a newly created window, passed as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterNewWindowEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Its signature must match AfterNewWindow, DispId 8, in the events interface.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType((short)0x10)]
    public delegate void DISEApplicationEvents_AfterNewWindowEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theWindow);
}

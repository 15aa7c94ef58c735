/*
 * Handler signature for the command WindowProc. It receives the document and view as IDispatch
 * objects and must assign lResult before returning.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandWindowEvents_WindowProcEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object pUnkDoc, [In, MarshalAs(UnmanagedType.IDispatch)] object pUnkView, [In] int nMsg, [In] int wParam, [In] int lParam, out int lResult);
}

/*
 * Handler signature for the application WindowProc, with the handle, message and parameters passed
 * as ints.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationWindowEvents_WindowProcEventHandler([In] int hWnd, [In] int nMsg, [In] int wParam, [In] int lParam);
}

/*
 * Handler signature matching WindowProc, which receives the same four int arguments unchanged.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationWindowEvents_WindowProcEventHandler([In] int hWnd, [In] int nMsg, [In] int wParam, [In] int lParam);
}

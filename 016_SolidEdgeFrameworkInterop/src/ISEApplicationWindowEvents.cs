/*
 * COM event interface whose one callback forwards window-procedure arguments: a window handle, a
 * message number and two message parameters, each as a 32-bit int.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("25045F7B-965C-11D1-BA90-080036230602")]
    public interface ISEApplicationWindowEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WindowProc([In] int hWnd, [In] int nMsg, [In] int wParam, [In] int lParam);
    }
}

using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Takes no parameters, which matches BeforeQuit, DispId 15.
    /// </summary>
    [TypeLibType((short)0x10)]
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeQuitEventHandler();
}

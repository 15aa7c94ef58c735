using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// Takes no parameters, which matches Click, DispId 1, on the button events.
    /// </summary>
    [TypeLibType((short)0x10)]
    [ComVisible(false)]
    public delegate void DISECommandBarButtonEvents_ClickEventHandler();
}

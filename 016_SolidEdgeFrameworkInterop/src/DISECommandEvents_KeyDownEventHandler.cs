/*
 * Handler signature for KeyDown. KeyCode is passed by reference, so the handler can change it.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandEvents_KeyDownEventHandler(ref short KeyCode, short Shift);
}

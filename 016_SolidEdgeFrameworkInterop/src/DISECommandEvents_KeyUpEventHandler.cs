/*
 * Handler signature for KeyUp. KeyCode is passed by reference, so the handler can change it.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandEvents_KeyUpEventHandler(ref short KeyCode, short Shift);
}

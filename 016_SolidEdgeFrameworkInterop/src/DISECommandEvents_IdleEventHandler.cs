/*
 * Handler signature for Idle. pbMore is passed by reference, so the handler's value returns to the
 * caller.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandEvents_IdleEventHandler(int lCount, ref bool pbMore);
}

/*
 * Handler signature for BeforeQuit, which takes no arguments and returns nothing.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeQuitEventHandler();
}

/*
 * Handler signature for the button UpdateUI. It takes no arguments and returns nothing.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandBarButtonEvents_UpdateUIEventHandler();
}

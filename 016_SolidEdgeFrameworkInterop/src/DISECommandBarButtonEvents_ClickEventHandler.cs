/*
 * Handler signature for the button Click. It takes no arguments and is hidden from COM.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandBarButtonEvents_ClickEventHandler();
}

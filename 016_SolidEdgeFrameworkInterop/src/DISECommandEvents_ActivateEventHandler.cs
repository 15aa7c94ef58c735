/*
 * Handler signature for the command Activate event. It takes no arguments.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandEvents_ActivateEventHandler();
}

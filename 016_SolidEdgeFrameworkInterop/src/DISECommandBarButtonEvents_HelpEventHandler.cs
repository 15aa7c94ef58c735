/*
 * Handler signature for the button Help, with the frame window handle and help command passed as
 * ints.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISECommandBarButtonEvents_HelpEventHandler([In] int hFrameWnd, [In] int uHelpCommand);
}

/*
 * Handler signature that takes a frame window handle, a help command and a command ID, all as
 * input ints.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEAddInEvents_OnCommandHelpEventHandler([In] int hFrameWnd, [In] int uHelpCommand, [In] int nCmdID);
}

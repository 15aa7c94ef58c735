/*
 * Handler signature for the before-quit event, which takes no arguments.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeQuitEventHandler();
}

/*
 * Handler signature for the before-command event, which carries only the integer command
 * identifier.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeCommandRunEventHandler(int theCommandID);
}

/*
 * Handler signature for BeforeCommandRun. It receives the command ID as an int.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeCommandRunEventHandler(int theCommandID);
}

/*
 * Handler signature for AfterCommandRun. It receives the command ID as an int.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterCommandRunEventHandler(int theCommandID);
}

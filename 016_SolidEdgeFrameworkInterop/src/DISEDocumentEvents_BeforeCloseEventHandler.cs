/*
 * Handler signature for the document BeforeClose event. It takes no arguments.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEDocumentEvents_BeforeCloseEventHandler();
}

/*
 * Handler signature for the document BeforeSave event. It takes no arguments.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEDocumentEvents_BeforeSaveEventHandler();
}

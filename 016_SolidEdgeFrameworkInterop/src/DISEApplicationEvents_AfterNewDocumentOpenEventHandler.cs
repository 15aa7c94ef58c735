/*
 * Handler signature for AfterNewDocumentOpen. The document arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterNewDocumentOpenEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

/*
 * Handler signature for BeforeDocumentClose. The document arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeDocumentCloseEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

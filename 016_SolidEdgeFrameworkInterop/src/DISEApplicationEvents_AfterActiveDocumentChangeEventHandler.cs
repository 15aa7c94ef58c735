/*
 * Handler signature for AfterActiveDocumentChange. The document arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterActiveDocumentChangeEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

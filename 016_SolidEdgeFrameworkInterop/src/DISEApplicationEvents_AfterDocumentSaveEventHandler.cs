/*
 * Handler signature for AfterDocumentSave. The document arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterDocumentSaveEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

/*
 * Handler signature for BeforeDocumentSave. The document arrives as an IDispatch object.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeDocumentSaveEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

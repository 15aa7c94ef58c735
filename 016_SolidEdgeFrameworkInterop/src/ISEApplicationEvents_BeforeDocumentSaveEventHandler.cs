/*
 * Handler signature for the before-save event, receiving the document as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeDocumentSaveEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

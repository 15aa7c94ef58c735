/*
 * Handler signature for the before-close event, receiving the document as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeDocumentCloseEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

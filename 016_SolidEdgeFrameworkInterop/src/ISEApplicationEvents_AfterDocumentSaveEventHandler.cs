/*
 * Handler signature for the after-save event, receiving the saved document as an IDispatch COM
 * object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterDocumentSaveEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

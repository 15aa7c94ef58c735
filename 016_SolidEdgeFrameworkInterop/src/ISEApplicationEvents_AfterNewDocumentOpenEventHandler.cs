/*
 * Handler signature for opening a new document, which is passed as an IDispatch COM object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterNewDocumentOpenEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

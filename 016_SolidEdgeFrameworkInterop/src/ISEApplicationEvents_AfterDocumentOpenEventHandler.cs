/*
 * Handler signature for the document-opened event; the document arrives as an IDispatch COM
 * object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterDocumentOpenEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

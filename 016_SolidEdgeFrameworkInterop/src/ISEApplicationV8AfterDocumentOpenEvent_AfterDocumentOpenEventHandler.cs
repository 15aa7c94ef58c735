/*
 * Handler signature that pairs with the single-method document-opened event interface and takes
 * the document as IDispatch.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationV8AfterDocumentOpenEvent_AfterDocumentOpenEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

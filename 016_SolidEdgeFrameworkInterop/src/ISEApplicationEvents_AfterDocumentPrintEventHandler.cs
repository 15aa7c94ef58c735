/*
 * Handler signature for the after-print event: the document as IDispatch, a device-context handle
 * as an int, and two values passed by reference.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_AfterDocumentPrintEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double ModelToDC, [In] ref int Rect);
}

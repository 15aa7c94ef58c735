/*
 * Handler signature for the before-print event, with the same arguments as after-print: the
 * document as IDispatch, an int device-context handle and two by-reference values.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEApplicationEvents_BeforeDocumentPrintEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double ModelToDC, [In] ref int Rect);
}

/*
 * Handler signature for AfterDocumentPrint, mirroring the device-context handle and the
 * by-reference ModelToDC and Rect arrays.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_AfterDocumentPrintEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
}

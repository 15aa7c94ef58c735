/*
 * Handler signature for BeforeDocumentPrint, mirroring the device-context handle and the
 * by-reference ModelToDC and Rect arrays.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
    [ComVisible(false)]
    public delegate void DISEApplicationEvents_BeforeDocumentPrintEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument, [In] int hDC, [In] ref double[] ModelToDC, [In] ref int[] Rect);
}

/*
 * Handler signature for the after-recompute event, receiving the document as an IDispatch COM
 * object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEAssemblyRecomputeEvents_AfterRecomputeEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

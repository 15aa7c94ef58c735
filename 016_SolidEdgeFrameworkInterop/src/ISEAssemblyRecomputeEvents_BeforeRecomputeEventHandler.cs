/*
 * Handler signature for the before-recompute event, receiving the document as an IDispatch COM
 * object.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISEAssemblyRecomputeEvents_BeforeRecomputeEventHandler([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
}

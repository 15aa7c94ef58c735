/*
 * COM event interface with a single callback, raised after a document opens, that receives the
 * document as IDispatch.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because it is IUnknown-based, calls go through the vtable, so the GUID and the method order
    /// must match the COM definition.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, Guid("7CD4B08C-FD20-4DDE-8B3B-19D4DB129EDE")]
    public interface ISEApplicationV8AfterDocumentOpenEvent
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AfterDocumentOpen([In, MarshalAs(UnmanagedType.IDispatch)] object theDocument);
    }
}

/*
 * Binds a COM highlight-set interface: every member is forwarded to the COM object's vtable slot
 * at its declared position, and a failing HRESULT surfaces as an exception since no member uses
 * PreserveSig.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Interface type 1 is IUnknown-only, so reordering members shifts vtable slots and misroutes
    /// calls; DefaultMember makes Item the default member.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10), InterfaceType((short) 1), Guid("C2C04AD4-C764-11D2-BEC4-080036B4D502"), DefaultMember("Item")]
    public interface _IHighlightSetAuto
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddItem([MarshalAs(UnmanagedType.IDispatch), In] object Item);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddSelected();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveItem([MarshalAs(UnmanagedType.Struct), In] object Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Draw();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        [DispId(7)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Item([MarshalAs(UnmanagedType.Struct), In] object Index);
        [DispId(8)]
        int Color { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetTransform([In] ref double[] Matrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearTransform();
    }
}
